Partial Public Class KnowledgeCentreDatabaseAPI

#Region " INI File String "

    ''' <summary>
    ''' Reads a value from INI text such as an MFO file: the text after the first "=" of the key's
    ''' line in the [section], trimmed, with its case kept. Section and key names match in any case.
    ''' Gives "" when the text, the section or the key is missing.
    ''' </summary>
    Public Shared Function GetKey_A_FromSection_B_FromINIFileString_C(ByVal ReceivedKey As String, ByVal ReceivedSection As String, ByVal ReceivedINIFileString As String) As String
        Dim CurrentSection As String = Nothing

        If ReceivedKey = Nothing Or ReceivedSection = Nothing Or ReceivedINIFileString = Nothing Then Return ""

        For Each INILine As String In ReceivedINIFileString.Split(ControlChars.Cr, ControlChars.Lf)
            INILine = INILine.Trim
            If INILine.StartsWith("[") And INILine.EndsWith("]") And INILine.Length > 1 Then
                CurrentSection = INILine.Substring(1, INILine.Length - 2).Trim
            ElseIf String.Equals(CurrentSection, ReceivedSection.Trim, StringComparison.OrdinalIgnoreCase) And INILine.IndexOf("=") > 0 Then
                If String.Equals(INILine.Substring(0, INILine.IndexOf("=")).Trim, ReceivedKey.Trim, StringComparison.OrdinalIgnoreCase) Then
                    Return INILine.Substring(INILine.IndexOf("=") + 1).Trim
                End If
            End If
        Next

        Return ""
    End Function

#End Region

#Region " IMS Manifest File "

    ''' <summary>
    ''' Builds a SCORM 1.2 imsmanifest.xml for one SCO. See GetCompleteSCORMManifestFileString.
    ''' </summary>
    Public Shared Function GetCompleteSCORM12ManifestFileStringForSCOTitle_A_AndDescription_B_AndMasteryScore_C_AndLaunchPage_D_AndLaunchData_E_AndCustomModuleID_F(ByVal ReceivedSCOTitle As String, ByVal ReceivedSCODescription As String, ByVal ReceivedMasteryScore As Integer, ByVal ReceivedLaunchPage As String, ByVal ReceivedLaunchData As String, ByVal ReceivedCustomSCOIDString As String) As String
        Return GetCompleteSCORMManifestFileString(False, ReceivedSCOTitle, ReceivedSCODescription, ReceivedMasteryScore, ReceivedLaunchPage, ReceivedLaunchData, ReceivedCustomSCOIDString)
    End Function

    ''' <summary>
    ''' Builds a SCORM 2004 imsmanifest.xml for one SCO. See GetCompleteSCORMManifestFileString.
    ''' </summary>
    Public Shared Function GetCompleteSCORM2004ManifestFileStringForSCOTitle_A_AndDescription_B_AndMasteryScore_C_AndLaunchPage_D_AndLaunchData_E_AndCustomModuleID_F(ByVal ReceivedSCOTitle As String, ByVal ReceivedSCODescription As String, ByVal ReceivedMasteryScore As Integer, ByVal ReceivedLaunchPage As String, ByVal ReceivedLaunchData As String, ByVal ReceivedCustomSCOIDString As String) As String
        Return GetCompleteSCORMManifestFileString(True, ReceivedSCOTitle, ReceivedSCODescription, ReceivedMasteryScore, ReceivedLaunchPage, ReceivedLaunchData, ReceivedCustomSCOIDString)
    End Function

    ''' <summary>
    ''' The manifest holds one organization with one item for the SCO and one SCO resource whose
    ''' href is the launch page. The description goes into the resource's metadata; the mastery
    ''' score (-1 for none, else 0 to 100) and the launch data ("" for none) go into the item. The
    ''' module ID is the custom ID, or one built from the title as for the MFO file when it is "".
    ''' The form edits the result line by line, so the layout is fixed: lines joined by CRLF with no
    ''' break after the last; line 1 is the whole manifest start tag, starting with its identifier
    ''' "manifest-" and the module ID; the last four lines close the resource's metadata, the
    ''' resource, the resources and the manifest. Bad input gives "".
    ''' </summary>
    Private Shared Function GetCompleteSCORMManifestFileString(ByVal IsSCORM2004 As Boolean, ByVal ReceivedSCOTitle As String, ByVal ReceivedSCODescription As String, ByVal ReceivedMasteryScore As Integer, ByVal ReceivedLaunchPage As String, ByVal ReceivedLaunchData As String, ByVal ReceivedCustomSCOIDString As String) As String
        If ReceivedSCOTitle = Nothing Or ReceivedLaunchPage = Nothing Or ReceivedCustomSCOIDString Is Nothing Then Return ""
        If ReceivedMasteryScore < -1 Or ReceivedMasteryScore > 100 Then Return ""

        Dim ModuleID As String = GetModuleIDForSCOTitle_A_AndCustomModuleID_B(ReceivedSCOTitle, ReceivedCustomSCOIDString)
        If ModuleID = "" Then Return ""

        Dim SCOTitle As String = Security.SecurityElement.Escape(ReceivedSCOTitle)
        Dim LOMPrefix As String = IIf(IsSCORM2004, "lom:", "imsmd:")
        Dim LangStringStart As String = IIf(IsSCORM2004, "<lom:string language=""x-none"">", "<imsmd:langstring xml:lang=""x-none"">")
        Dim LangStringEnd As String = IIf(IsSCORM2004, "</lom:string>", "</imsmd:langstring>")
        Dim Tabs As Func(Of Integer, String) = Function(Depth) New String(ControlChars.Tab, Depth)
        Dim ManifestLines As New List(Of String)

        ManifestLines.Add("<?xml version=""1.0"" encoding=""UTF-8""?>")
        If IsSCORM2004 Then
            ManifestLines.Add("<manifest identifier=""manifest-" & ModuleID & """ version=""1.0"" xmlns=""http://www.imsglobal.org/xsd/imscp_v1p1"" xmlns:adlcp=""http://www.adlnet.org/xsd/adlcp_v1p3"" xmlns:adlseq=""http://www.adlnet.org/xsd/adlseq_v1p3"" xmlns:adlnav=""http://www.adlnet.org/xsd/adlnav_v1p3"" xmlns:imsss=""http://www.imsglobal.org/xsd/imsss"" xmlns:lom=""http://ltsc.ieee.org/xsd/LOM"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xsi:schemaLocation=""http://www.imsglobal.org/xsd/imscp_v1p1 imscp_v1p1.xsd http://www.adlnet.org/xsd/adlcp_v1p3 adlcp_v1p3.xsd http://www.adlnet.org/xsd/adlseq_v1p3 adlseq_v1p3.xsd http://www.adlnet.org/xsd/adlnav_v1p3 adlnav_v1p3.xsd http://www.imsglobal.org/xsd/imsss imsss_v1p0.xsd http://ltsc.ieee.org/xsd/LOM lom.xsd"">")
        Else
            ManifestLines.Add("<manifest identifier=""manifest-" & ModuleID & """ version=""1.0"" xmlns=""http://www.imsproject.org/xsd/imscp_rootv1p1p2"" xmlns:adlcp=""http://www.adlnet.org/xsd/adlcp_rootv1p2"" xmlns:imsmd=""http://www.imsglobal.org/xsd/imsmd_rootv1p2p1"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xsi:schemaLocation=""http://www.imsproject.org/xsd/imscp_rootv1p1p2 imscp_rootv1p1p2.xsd http://www.imsglobal.org/xsd/imsmd_rootv1p2p1 imsmd_rootv1p2p1.xsd http://www.adlnet.org/xsd/adlcp_rootv1p2 adlcp_rootv1p2.xsd"">")
        End If
        ManifestLines.Add(Tabs(1) & "<metadata>")
        ManifestLines.Add(Tabs(2) & "<schema>ADL SCORM</schema>")
        ManifestLines.Add(Tabs(2) & "<schemaversion>" & IIf(IsSCORM2004, "2004 4th Edition", "1.2") & "</schemaversion>")
        ManifestLines.Add(Tabs(1) & "</metadata>")
        ManifestLines.Add(Tabs(1) & "<organizations default=""organization-" & ModuleID & """>")
        ManifestLines.Add(Tabs(2) & "<organization identifier=""organization-" & ModuleID & """>")
        ManifestLines.Add(Tabs(3) & "<title>" & SCOTitle & "</title>")
        ManifestLines.Add(Tabs(3) & "<item identifier=""item-" & ModuleID & """ identifierref=""resource-" & ModuleID & """ isvisible=""true"">")
        ManifestLines.Add(Tabs(4) & "<title>" & SCOTitle & "</title>")
        If IsSCORM2004 Then
            If ReceivedLaunchData <> "" Then ManifestLines.Add(Tabs(4) & "<adlcp:dataFromLMS>" & Security.SecurityElement.Escape(ReceivedLaunchData) & "</adlcp:dataFromLMS>")
            If ReceivedMasteryScore <> -1 Then
                ManifestLines.Add(Tabs(4) & "<imsss:sequencing>")
                ManifestLines.Add(Tabs(5) & "<imsss:objectives>")
                ManifestLines.Add(Tabs(6) & "<imsss:primaryObjective objectiveID=""objective-" & ModuleID & """ satisfiedByMeasure=""true"">")
                ManifestLines.Add(Tabs(7) & "<imsss:minNormalizedMeasure>" & (ReceivedMasteryScore / 100).ToString(Globalization.CultureInfo.InvariantCulture) & "</imsss:minNormalizedMeasure>")
                ManifestLines.Add(Tabs(6) & "</imsss:primaryObjective>")
                ManifestLines.Add(Tabs(5) & "</imsss:objectives>")
                ManifestLines.Add(Tabs(4) & "</imsss:sequencing>")
            End If
        Else
            If ReceivedLaunchData <> "" Then ManifestLines.Add(Tabs(4) & "<adlcp:datafromlms>" & Security.SecurityElement.Escape(ReceivedLaunchData) & "</adlcp:datafromlms>")
            If ReceivedMasteryScore <> -1 Then ManifestLines.Add(Tabs(4) & "<adlcp:masteryscore>" & ReceivedMasteryScore.ToString & "</adlcp:masteryscore>")
        End If
        ManifestLines.Add(Tabs(3) & "</item>")
        ManifestLines.Add(Tabs(2) & "</organization>")
        ManifestLines.Add(Tabs(1) & "</organizations>")
        ManifestLines.Add(Tabs(1) & "<resources>")
        ManifestLines.Add(Tabs(2) & "<resource identifier=""resource-" & ModuleID & """ type=""webcontent"" " & IIf(IsSCORM2004, "adlcp:scormType", "adlcp:scormtype") & "=""sco"" href=""" & Security.SecurityElement.Escape(ReceivedLaunchPage) & """>")
        ManifestLines.Add(Tabs(3) & "<metadata>")
        ManifestLines.Add(Tabs(4) & "<" & LOMPrefix & "lom>")
        ManifestLines.Add(Tabs(5) & "<" & LOMPrefix & "general>")
        ManifestLines.Add(Tabs(6) & "<" & LOMPrefix & "title>" & LangStringStart & SCOTitle & LangStringEnd & "</" & LOMPrefix & "title>")
        If ReceivedSCODescription <> "" Then ManifestLines.Add(Tabs(6) & "<" & LOMPrefix & "description>" & LangStringStart & Security.SecurityElement.Escape(ReceivedSCODescription) & LangStringEnd & "</" & LOMPrefix & "description>")
        ManifestLines.Add(Tabs(5) & "</" & LOMPrefix & "general>")
        ManifestLines.Add(Tabs(4) & "</" & LOMPrefix & "lom>")
        ManifestLines.Add(Tabs(3) & "</metadata>")
        ManifestLines.Add(Tabs(2) & "</resource>")
        ManifestLines.Add(Tabs(1) & "</resources>")
        ManifestLines.Add("</manifest>")

        Return String.Join(ControlChars.CrLf, ManifestLines.ToArray())
    End Function

#End Region

End Class
