''' <summary>
''' The rules the form's Generate! rests on: the two manifest builders' fixed layout, the module ID
''' they share with the MFO builder, and the INI reader that reads the MFO back.
''' </summary>
Public Class ManifestBuilderTests

    ''' <summary>
    ''' Sends one set of arguments to either the SCORM 2004 or the SCORM 1.2 builder. Both take the
    ''' same six arguments in the same order, so each test can run its checks against both formats.
    ''' </summary>
    Private Shared Function BuildManifest(ByVal IsSCORM2004 As Boolean, ByVal Title As String, ByVal Description As String, ByVal MasteryScore As Integer, ByVal LaunchPage As String, ByVal LaunchData As String, ByVal CustomModuleID As String) As String
        If IsSCORM2004 Then
            Return KnowledgeCentreDatabaseAPI.GetCompleteSCORM2004ManifestFileStringForSCOTitle_A_AndDescription_B_AndMasteryScore_C_AndLaunchPage_D_AndLaunchData_E_AndCustomModuleID_F(Title, Description, MasteryScore, LaunchPage, LaunchData, CustomModuleID)
        End If
        Return KnowledgeCentreDatabaseAPI.GetCompleteSCORM12ManifestFileStringForSCOTitle_A_AndDescription_B_AndMasteryScore_C_AndLaunchPage_D_AndLaunchData_E_AndCustomModuleID_F(Title, Description, MasteryScore, LaunchPage, LaunchData, CustomModuleID)
    End Function

    ''' <summary>
    ''' Counts element nodes whose local name is manifest, so a prefixed manifest element would be
    ''' counted too. Reading the whole text also throws XmlException when the output is not
    ''' well-formed, so a count of 1 shows that the output parses and has a single root manifest
    ''' element.
    ''' </summary>
    Private Shared Function CountManifestElements(ByVal ManifestText As String) As Integer
        Dim ManifestElements As Integer = 0
        Using Reader As New Xml.XmlTextReader(New IO.StringReader(ManifestText))
            While Reader.Read()
                If Reader.NodeType = Xml.XmlNodeType.Element And Reader.LocalName = "manifest" Then ManifestElements += 1
            End While
        End Using
        Return ManifestElements
    End Function

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub KeepsTheLineLayoutTheFormSplicesInto(ByVal IsSCORM2004 As Boolean)
        ' The title holds an ampersand and angle brackets, the launch page holds an ampersand in
        ' its query, and the description holds a CRLF. In the expected identifier only letters and
        ' digits survive, so "Fire & Safety <Part 2>" becomes "FireSafetyPart2".
        Dim ManifestText As String = BuildManifest(IsSCORM2004, "Fire & Safety <Part 2>", "Line one" & vbCrLf & "Line two", 75, "page.html?a=1&b=2", "mode=review", "")
        ' Every layout check depends on this split, so the builders must separate lines with CRLF
        ' and not a bare LF.
        Dim Lines As String() = ManifestText.Split({vbCrLf}, StringSplitOptions.None)

        Assert.Equal("<?xml version=""1.0"" encoding=""UTF-8""?>", Lines(0))
        Assert.StartsWith("<manifest identifier=""manifest-FireSafetyPart2"" ", Lines(1))
        Assert.EndsWith(">", Lines(1))
        Assert.Contains(""" xsi:schemaLocation=""", Lines(1))
        Assert.DoesNotContain("c2lcp", ManifestText)
        ' Only the SCORM 1.2 root line ends with the adlcp_rootv1p2 schema location. For 2004 the
        ' comparison expects False.
        Assert.Equal(Not IsSCORM2004, Lines(1).EndsWith("http://www.adlnet.org/xsd/adlcp_rootv1p2 adlcp_rootv1p2.xsd"">"))
        ' The last four lines must be these closing tags, with one fewer tab of indent on each
        ' line.
        Assert.Equal({vbTab & vbTab & vbTab & "</metadata>", vbTab & vbTab & "</resource>", vbTab & "</resources>", "</manifest>"}, Lines.Skip(Lines.Length - 4).ToArray())
        Assert.Equal(1, CountManifestElements(ManifestText))
        Assert.Contains("<title>Fire &amp; Safety &lt;Part 2&gt;</title>", ManifestText)
        Assert.Contains("href=""page.html?a=1&amp;b=2""", ManifestText)
        ' The description's line break is written raw, not turned into an entity.
        Assert.Contains("Line one" & vbCrLf & "Line two", ManifestText)
    End Sub

    <Fact>
    Public Sub WritesTheMasteryScoreAndLaunchDataOnlyWhenGiven()
        Dim Scorm12 As String = BuildManifest(False, "Fire Safety", "", 75, "index.html", "mode=review", "")
        ' SCORM 1.2 writes the score as given (75), on the line straight after datafromlms,
        ' indented with four tabs.
        Assert.Contains("<adlcp:datafromlms>mode=review</adlcp:datafromlms>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "<adlcp:masteryscore>75</adlcp:masteryscore>", Scorm12)
        Dim Scorm2004 As String = BuildManifest(True, "Fire Safety", "", 75, "index.html", "mode=review", "")
        Assert.Contains("<adlcp:dataFromLMS>mode=review</adlcp:dataFromLMS>", Scorm2004)
        ' SCORM 2004 scales the score to a fraction, so 75 becomes 0.75 in minNormalizedMeasure.
        Assert.Contains("satisfiedByMeasure=""true"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<imsss:minNormalizedMeasure>0.75</imsss:minNormalizedMeasure>", Scorm2004)

        For Each IsSCORM2004 As Boolean In {False, True}
            ' A score of -1, empty launch data and an empty description each mean the matching
            ' element is left out, along with the whole sequencing block.
            Dim Plain As String = BuildManifest(IsSCORM2004, "Fire Safety", "", -1, "index.html", "", "")
            Assert.DoesNotContain("mastery", Plain.ToLower)
            Assert.DoesNotContain("imsss:sequencing", Plain)
            Assert.DoesNotContain("fromlms", Plain.ToLower)
            Assert.DoesNotContain("description", Plain)
        Next
    End Sub

    <Fact>
    Public Sub RefusesBadInput()
        ' Bad input returns an empty string rather than throwing. The cases are an empty title, an
        ' empty launch page, a score above 100, a score below -1, and a custom ID containing an
        ' underscore.
        Assert.Equal("", BuildManifest(False, "", "", -1, "index.html", "", ""))
        Assert.Equal("", BuildManifest(False, "Fire Safety", "", -1, "", "", ""))
        Assert.Equal("", BuildManifest(True, "Fire Safety", "", 101, "index.html", "", ""))
        Assert.Equal("", BuildManifest(False, "Fire Safety", "", -2, "index.html", "", ""))
        Assert.Equal("", BuildManifest(True, "Fire Safety", "", -1, "index.html", "", "My_Module"))
    End Sub

    <Fact>
    Public Sub SharesTheModuleIdWithTheMfoBuilder()
        ' Punctuation, spaces and digits make this title a test of how the ID is cut down.
        Dim LongTitle As String = "Workplace Fire Safety: Evacuation Procedures (2024)"
        Dim MFOText As String = KnowledgeCentreDatabaseAPI.GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E(LongTitle, -1, 800, 600, "")
        Dim ModuleID As String = KnowledgeCentreDatabaseAPI.GetKey_A_FromSection_B_FromINIFileString_C("ModuleID", "Module", MFOText)

        ' Letters and digits are kept and the result is cut at 30 characters: 9+4+6+10 letters
        ' plus "P" gives 30, so "2024" is never reached.
        Assert.Equal("WorkplaceFireSafetyEvacuationP", ModuleID)
        Assert.Contains("identifier=""manifest-" & ModuleID & """", BuildManifest(False, LongTitle, "", -1, "index.html", "", ""))
        ' A custom ID replaces the derived one, in the manifests and in the MFO alike.
        Assert.Contains("identifier=""manifest-Module01""", BuildManifest(True, LongTitle, "", -1, "index.html", "", "Module01"))
        Assert.Contains("ModuleID=Module01" & vbCrLf, KnowledgeCentreDatabaseAPI.GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E(LongTitle, -1, 800, 600, "Module01"))
    End Sub

    <Fact>
    Public Sub ReadsAKeyFromItsSectionOnly()
        ' The text holds the key first in another section, a value containing '=' with spaces
        ' around it, a lower-case key, and a duplicate key.
        Dim INIText As String = "[Other]" & vbCrLf & "ModuleID=Wrong" & vbCrLf & "[Module]" & vbCrLf & "Title = Fire = Safety " & vbCrLf & "moduleid=Mod01" & vbCrLf & "ModuleID=Second"

        ' Key names ignore case, the first match in the section wins, and the key in [Other] is
        ' never read.
        Assert.Equal("Mod01", KnowledgeCentreDatabaseAPI.GetKey_A_FromSection_B_FromINIFileString_C("ModuleID", "Module", INIText))
        ' Section names also ignore case. The value is taken after the first '=' and trimmed.
        Assert.Equal("Fire = Safety", KnowledgeCentreDatabaseAPI.GetKey_A_FromSection_B_FromINIFileString_C("Title", "module", INIText))
        ' A missing key, a missing section or empty text each give an empty string.
        Assert.Equal("", KnowledgeCentreDatabaseAPI.GetKey_A_FromSection_B_FromINIFileString_C("RunMode", "Module", INIText))
        Assert.Equal("", KnowledgeCentreDatabaseAPI.GetKey_A_FromSection_B_FromINIFileString_C("ModuleID", "Missing", INIText))
        Assert.Equal("", KnowledgeCentreDatabaseAPI.GetKey_A_FromSection_B_FromINIFileString_C("ModuleID", "Module", ""))
    End Sub

End Class
