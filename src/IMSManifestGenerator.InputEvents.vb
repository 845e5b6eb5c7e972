' Handles input on the manifest generator form: a helper that rewrites line breaks as CRLF pairs,
' the exit menu item, and the change handlers for the module type, title and launch page fields.
' Each of the three change handlers hides the generated-output tab control and empties both
' preview text boxes, so output built from earlier input does not stay on screen. The title and
' launch page handlers also ask CanTheGenerateButtonBeEnabled whether to show the generate button.
' The module type handler instead shows or hides the passmark controls.
#Region " IMPORT NAMESPACES "

Imports System.Web
Imports System.IO

#End Region

Partial Public Class IMSManifestGenerator
    Inherits System.Windows.Forms.Form

#Region " COMMON AND RE-USEABLE FUNCTIONS "

    ''' <summary>
    ''' Builds the result by cutting the text at each CR, turning bare LFs inside each piece into
    ''' CRLF, and rejoining the pieces with CRLF.
    ''' </summary>
    Private Function GetSanitisedNewLineTextStringFromTextString(ByVal ReceivedString As String) As String
        Dim ReturnString As String = ""

        ' In Visual Basic a string compared with Nothing is treated as "", so Nothing and "" both
        ' fall through to an empty result.
        If ReceivedString <> Nothing Then
            If ReceivedString <> "" Then
                ' Only text holding at least one CRLF is rewritten, so "a" LF "b" with no CRLF
                ' anywhere comes back unchanged.
                If (ReceivedString.IndexOf(vbNewLine) <> -1) Then
                    Dim FileLinesCharacterSeparators As Char() = New Char(0) {}

                    FileLinesCharacterSeparators(0) = vbCr

                    ' A bare CR also splits here, so "a" CR "b" CRLF gives the pieces "a", "b" and
                    ' LF, and these come out as "a" CRLF "b" CRLF.
                    Dim FileLines As String() = ReceivedString.Split(FileLinesCharacterSeparators)

                    Dim LineCounter As Integer = 0

                    For LineCounter = 0 To (FileLines.Length - 1)
                        FileLines(LineCounter) = Replace(FileLines(LineCounter), vbCr, "")
                        ' The LFs that open a piece follow a CR and are removed; a bare LF inside
                        ' a piece becomes a CRLF break, so "b" LF "c" stays two lines.
                        If LineCounter > 0 Then FileLines(LineCounter) = FileLines(LineCounter).TrimStart(vbLf)
                        ' TrimStart drops every leading LF, so "a" CR LF LF "b" becomes "a" CRLF
                        ' "b" and the blank line is lost, while "a" CRLF CRLF "b" keeps its empty
                        ' piece and its blank line.
                        FileLines(LineCounter) = Replace(FileLines(LineCounter), vbLf, vbNewLine)

                        ' The separator goes before every piece but the first, so no extra break
                        ' is added; a trailing CRLF leaves a final empty piece and is therefore
                        ' kept.
                        If LineCounter > 0 Then
                            ReturnString &= vbNewLine
                        End If

                        ReturnString &= FileLines(LineCounter)
                    Next
                Else
                    ReturnString = ReceivedString
                End If
            Else
                ReturnString = ""
            End If
        Else
            ReturnString = ""
        End If

        Return ReturnString
    End Function

#End Region

#Region " FORM EVENT CONTROL SUBROUTINES "

#Region " TOP MENU BAR SECTION EVENT SUBROUTINES "

    ''' <summary>
    ''' Ends the whole application rather than closing only this form.
    ''' </summary>
    Private Sub FileExitMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles FileExitMenuItem.Click
        Application.Exit()
    End Sub

#End Region

#Region " IMS MANIFEST GENERATOR TAB EVENT SUBROUTINES "

    ''' <summary>
    ''' Unlike the title and launch page handlers, this one does not re-check whether the generate
    ''' button may be shown.
    ''' </summary>
    Private Sub IMSManifestModuleTypeComboBox_SelectedIndexChange(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestModuleTypeComboBox.SelectedIndexChanged
        ' ToLower makes the match case-insensitive, so "Assessment" also reveals the passmark
        ' picker, and any other type hides it.
        If (IMSManifestModuleTypeComboBox.GetItemText(IMSManifestModuleTypeComboBox.SelectedItem).ToLower = "assessment") Then
            IMSManifestPassmarkLabel.Enabled = True
            IMSManifestPassmarkLabel.Visible = True
            IMSManifestPassmarkComboBox.Enabled = True
            IMSManifestPassmarkComboBox.Visible = True
        Else
            IMSManifestPassmarkLabel.Enabled = False
            IMSManifestPassmarkLabel.Visible = False
            IMSManifestPassmarkComboBox.Enabled = False
            IMSManifestPassmarkComboBox.Visible = False
        End If

        'Automatically Disable the Generated File output tab
        IMSManifestGeneratorTabControlObject.Enabled = False
        IMSManifestGeneratorTabControlObject.Visible = False

        'Automatically Disable the Generated Files Preview Textbox
        IMSManifestCompleteFileStringTextBox.Enabled = False
        IMSManifestCompleteFileStringTextBox.Visible = False
        IMSManifestCompleteFileStringTextBox.Text = ""

        'Automatically Disable the Generated Files Preview Textbox
        SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
        SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
        SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
    End Sub

    ''' <summary>
    ''' Runs on every keystroke; when the check fails the button is hidden as well as disabled, and
    ''' any earlier output is hidden and its preview text cleared.
    ''' </summary>
    Private Sub IMSManifestTitleTextBox_TextChange(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestTitleTextBox.TextChanged
        If CanTheGenerateButtonBeEnabled() = True Then
            GenerateProjectFilesButton.Enabled = True
            GenerateProjectFilesButton.Visible = True
        Else
            GenerateProjectFilesButton.Enabled = False
            GenerateProjectFilesButton.Visible = False
        End If

        'Automatically Disable the Generated File output tab
        IMSManifestGeneratorTabControlObject.Enabled = False
        IMSManifestGeneratorTabControlObject.Visible = False

        'Automatically Disable the Generated Files Preview Textbox
        IMSManifestCompleteFileStringTextBox.Enabled = False
        IMSManifestCompleteFileStringTextBox.Visible = False
        IMSManifestCompleteFileStringTextBox.Text = ""

        'Automatically Disable the Generated Files Preview Textbox
        SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
        SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
        SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
    End Sub

    ''' <summary>
    ''' Follows the same steps as the title handler, so either field can reveal or hide the generate
    ''' button.
    ''' </summary>
    Private Sub IMSManifestLaunchPageTextBox_TextChange(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestLaunchPageTextBox.TextChanged
        If CanTheGenerateButtonBeEnabled() = True Then
            GenerateProjectFilesButton.Enabled = True
            GenerateProjectFilesButton.Visible = True
        Else
            GenerateProjectFilesButton.Enabled = False
            GenerateProjectFilesButton.Visible = False
        End If

        'Automatically Disable the Generated File output tab
        IMSManifestGeneratorTabControlObject.Enabled = False
        IMSManifestGeneratorTabControlObject.Visible = False

        'Automatically Disable the Generated Files Preview Textbox
        IMSManifestCompleteFileStringTextBox.Enabled = False
        IMSManifestCompleteFileStringTextBox.Visible = False
        IMSManifestCompleteFileStringTextBox.Text = ""

        'Automatically Disable the Generated Files Preview Textbox
        SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
        SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
        SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
    End Sub

#End Region

#End Region

End Class
