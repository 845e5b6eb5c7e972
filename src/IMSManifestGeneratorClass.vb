' Keeps the form's generated IMS manifest and MFO text in step with its inputs. Any edit to the
' description, launch data, passmark, width or height hides the tab control and both output boxes
' and empties them. Emptying those boxes fires their TextChanged handlers, which decide whether
' the two File Save menu items are enabled. The Info menu handlers open the product website, show
' an About box, and compare a version string fetched through GlobalLibraryDLL with
' Application.ProductVersion. File New Project restores every input, output and feedback label to
' one starting state, asking for confirmation first unless the text fields are empty or both
' outputs exist with their save items already off.
Imports System.ServiceProcess
Imports System.Net.Mail
Imports Microsoft.Win32
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.ComponentModel
Partial Public Class IMSManifestGenerator
    Inherits System.Windows.Forms.Form

#Region "Subroutines"
    'Whenever the Manifest Description has been modified we should set the project files invalid after the change
    Private Sub IMSManifestDescriptionRichTextBox_TextChange(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestDescriptionRichTextBox.TextChanged
        ' Each output box is disabled and hidden before its Text is emptied, and emptying it
        ' raises that box's TextChanged handler below, which sees empty output and turns both File
        ' Save menu items off, so output made from the old description can no longer be saved from
        ' the menu.
        IMSManifestGeneratorTabControlObject.Enabled = False
        IMSManifestGeneratorTabControlObject.Visible = False
        IMSManifestCompleteFileStringTextBox.Enabled = False
        IMSManifestCompleteFileStringTextBox.Visible = False
        ' Example: with both boxes shown and filled, clearing this one runs its handler while the
        ' MFO box is still enabled and visible, so the outer test passes, the now empty manifest
        ' text fails the next test, and both save items are disabled.
        IMSManifestCompleteFileStringTextBox.Text = ""
        SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
        SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
        SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
    End Sub
    'Whenever the Manifest Launch Data has been modified we should set the project files invalid after the change
    Private Sub IMSManifestLaunchDataRichTextBox_TextChange(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestLaunchDataRichTextBox.TextChanged
        ' Same invalidation as the description handler: the generated output no longer matches the
        ' launch data, so it is hidden and emptied.
        IMSManifestGeneratorTabControlObject.Enabled = False
        IMSManifestGeneratorTabControlObject.Visible = False
        IMSManifestCompleteFileStringTextBox.Enabled = False
        IMSManifestCompleteFileStringTextBox.Visible = False
        IMSManifestCompleteFileStringTextBox.Text = ""
        SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
        SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
        SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
    End Sub
    'Whenever the Manifest Passmark has been modified we should set the project files invalid after the change
    Private Sub IMSManifestPassmarkComboBox_SelectedIndexChange(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestPassmarkComboBox.SelectedIndexChanged
        ' SelectedIndexChanged also fires when code assigns a different SelectedIndex, not only
        ' when the user picks an item, so a reset of this combo box runs this handler too.
        IMSManifestGeneratorTabControlObject.Enabled = False
        IMSManifestGeneratorTabControlObject.Visible = False
        IMSManifestCompleteFileStringTextBox.Enabled = False
        IMSManifestCompleteFileStringTextBox.Visible = False
        IMSManifestCompleteFileStringTextBox.Text = ""
        SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
        SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
        SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
    End Sub
    'Whenever the Manifest Module Width has been modified we should set the project files invalid after the change
    Private Sub IMSManifestModuleWidthComboBox_SelectedIndexChange(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestModuleWidthComboBox.SelectedIndexChanged
        ' Same invalidation as the other input handlers; a new width makes the existing output
        ' stale.
        IMSManifestGeneratorTabControlObject.Enabled = False
        IMSManifestGeneratorTabControlObject.Visible = False
        IMSManifestCompleteFileStringTextBox.Enabled = False
        IMSManifestCompleteFileStringTextBox.Visible = False
        IMSManifestCompleteFileStringTextBox.Text = ""
        SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
        SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
        SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
    End Sub
    'Whenever the Manifest Module Height has been modified we should set the project files invalid after the change
    Private Sub IMSManifestModuleHeightComboBox_SelectedIndexChange(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestModuleHeightComboBox.SelectedIndexChanged
        ' Same invalidation as the other input handlers; a new height makes the existing output
        ' stale.
        IMSManifestGeneratorTabControlObject.Enabled = False
        IMSManifestGeneratorTabControlObject.Visible = False
        IMSManifestCompleteFileStringTextBox.Enabled = False
        IMSManifestCompleteFileStringTextBox.Visible = False
        IMSManifestCompleteFileStringTextBox.Text = ""
        SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
        SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
        SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
    End Sub
    ''' <summary>
    ''' Passes the website address to Process.Start, which hands it to the shell so the default
    ''' browser opens it.
    ''' </summary>
    Private Sub InfoVisitWebsiteMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles InfoVisitWebsiteMenuItem.Click
        Process.Start("http://www.manifest-author.example/")
    End Sub
    Private Sub InfoCheckForUpdatesMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles InfoCheckForUpdatesMenuItem.Click
        Dim remoteVersion As String = ""
        ' The fetched text is taken as the remote version number; each nested test below must pass
        ' in turn, and any test that fails falls through to the same Communication Error prompt.
        remoteVersion = GlobalLibraryDLL.GetRemoteFileInStringFormat("http://currentversion.manifest-author.example/").Trim

        ' In Visual Basic a String compared with Nothing behaves like a comparison with an empty
        ' string, so this test and the next one both reject an empty result.
        If remoteVersion <> Nothing Then
            If remoteVersion <> "" Then
                ' Both the remote and the local version must pass
                ' GlobalLibraryDLL.IsAssemblyVersionValid before they are compared.
                If GlobalLibraryDLL.IsAssemblyVersionValid(remoteVersion.Trim) Then
                    If Application.ProductVersion <> Nothing Then
                        If Application.ProductVersion <> "" Then
                            If GlobalLibraryDLL.IsAssemblyVersionValid(Application.ProductVersion) Then
                                ' Versions are compared as trimmed strings, not numerically, so
                                ' any difference counts as an update: remote text equal to the
                                ' local version shows No Updates, while any other valid version
                                ' string shows the Yes/No update prompt.
                                If remoteVersion.Trim <> Application.ProductVersion.Trim Then
                                    Dim updateAvailableMessageBoxVariable As DialogResult
                                    updateAvailableMessageBoxVariable = MessageBox.Show("There is an update available." & _
                                                                                        ControlChars.NewLine & ControlChars.NewLine & _
                                                                                        "Would you like to obtain the update now?", "Update Available", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                                    ' Only Yes opens the website; No closes the prompt and nothing
                                    ' else happens.
                                    If updateAvailableMessageBoxVariable = Windows.Forms.DialogResult.Yes Then
                                        Process.Start("http://www.manifest-author.example/")
                                    End If
                                Else
                                    MessageBox.Show("There are no updates available.", "No Updates", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                                End If
                            Else
                                ' Reached when the local product version fails validation; the
                                ' user is offered the website instead of an answer.
                                Dim noCommunicationMessageBoxVariable As DialogResult
                                noCommunicationMessageBoxVariable = MessageBox.Show("There was a problem checking for updates." & _
                                                                                    ControlChars.NewLine & ControlChars.NewLine & _
                                                                                    "Would you like to check online now?", "Communication Error", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                                If noCommunicationMessageBoxVariable = Windows.Forms.DialogResult.Yes Then
                                    Process.Start("http://www.manifest-author.example/")
                                End If
                            End If
                        Else
                            ' Reached when the local product version is an empty string.
                            Dim noCommunicationMessageBoxVariable As DialogResult
                            noCommunicationMessageBoxVariable = MessageBox.Show("There was a problem checking for updates." & _
                                                                                ControlChars.NewLine & ControlChars.NewLine & _
                                                                                "Would you like to check online now?", "Communication Error", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                            If noCommunicationMessageBoxVariable = Windows.Forms.DialogResult.Yes Then
                                Process.Start("http://www.manifest-author.example/")
                            End If
                        End If
                    Else
                        ' Reached when the local product version compares equal to Nothing, which
                        ' in Visual Basic an empty string also does.
                        Dim noCommunicationMessageBoxVariable As DialogResult
                        noCommunicationMessageBoxVariable = MessageBox.Show("There was a problem checking for updates." & _
                                                                            ControlChars.NewLine & ControlChars.NewLine & _
                                                                            "Would you like to check online now?", "Communication Error", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                        If noCommunicationMessageBoxVariable = Windows.Forms.DialogResult.Yes Then
                            Process.Start("http://www.manifest-author.example/")
                        End If
                    End If
                Else
                    ' Reached when the fetched remote text is not a valid version.
                    Dim noCommunicationMessageBoxVariable As DialogResult
                    noCommunicationMessageBoxVariable = MessageBox.Show("There was a problem checking for updates." & _
                                                                        ControlChars.NewLine & ControlChars.NewLine & _
                                                                        "Would you like to check online now?", "Communication Error", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                    If noCommunicationMessageBoxVariable = Windows.Forms.DialogResult.Yes Then
                        Process.Start("http://www.manifest-author.example/")
                    End If
                End If
            Else
                ' Reached when the fetched remote text is empty after trimming.
                Dim noCommunicationMessageBoxVariable As DialogResult
                noCommunicationMessageBoxVariable = MessageBox.Show("There was a problem checking for updates." & _
                                                                    ControlChars.NewLine & ControlChars.NewLine & _
                                                                    "Would you like to check online now?", "Communication Error", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                If noCommunicationMessageBoxVariable = Windows.Forms.DialogResult.Yes Then
                    Process.Start("http://www.manifest-author.example/")
                End If
            End If
        Else
            ' Outermost failure branch: the fetched text compared equal to Nothing, so no version
            ' could be read at all.
            Dim noCommunicationMessageBoxVariable As DialogResult
            noCommunicationMessageBoxVariable = MessageBox.Show("There was a problem checking for updates." & _
                                                                ControlChars.NewLine & ControlChars.NewLine & _
                                                                "Would you like to check online now?", "Communication Error", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
            If noCommunicationMessageBoxVariable = Windows.Forms.DialogResult.Yes Then
                Process.Start("http://www.manifest-author.example/")
            End If
        End If
    End Sub
    Private Sub InfoAboutMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles InfoAboutMenuItem.Click
        ' The year is read from the clock each time the box opens and the version from
        ' Application.ProductVersion, so neither value is stored in the form.
        MessageBox.Show("IMS Manifest Generator" & _
                        ControlChars.NewLine & _
                        ControlChars.NewLine & _
                        "(C) " + Now.Year.ToString + " www.manifest-author.example" & _
                        ControlChars.NewLine & _
                        ControlChars.NewLine & _
                        "Version: " + Application.ProductVersion, "IMS Manifest Generator", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
    End Sub
    Private Sub FileSaveIMSManifestMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles FileSaveIMSManifestMenuItem.Click
        ' The menu item is enabled only while both output boxes hold text; the TextChanged
        ' handlers below keep that state.
        DoIMSManifestSave()
    End Sub
    Private Sub FileSaveSeminarAuthorMFOMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles FileSaveSeminarAuthorMFOMenuItem.Click
        ' Enabled under the same rule as the manifest save item, since both items are always
        ' switched together.
        DoSeminarAuthorMFOSave()
    End Sub
    Private Sub IMSManifestCompleteFileStringTextBox_TextChange(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestCompleteFileStringTextBox.TextChanged
        ' And binds tighter than Or, so this reads: the manifest box is enabled and visible, or
        ' the MFO box is enabled and visible.
        If IMSManifestCompleteFileStringTextBox.Enabled = True And IMSManifestCompleteFileStringTextBox.Visible = True Or _
                SeminarAuthorMFOCompleteFileStringTextBox.Enabled = True And SeminarAuthorMFOCompleteFileStringTextBox.Visible = True Then
            ' Text <> Nothing and Text <> "" are the same test in Visual Basic, so this only
            ' checks that the manifest output is non-empty.
            If IMSManifestCompleteFileStringTextBox.Text <> Nothing Or IMSManifestCompleteFileStringTextBox.Text <> "" Then
                If SeminarAuthorMFOCompleteFileStringTextBox.Text <> Nothing Or SeminarAuthorMFOCompleteFileStringTextBox.Text <> "" Then
                    ' Both save items are switched together: the menu offers saving either file
                    ' only when both outputs are non-empty and at least one output box is shown.
                    FileSaveIMSManifestMenuItem.Enabled = True
                    FileSaveSeminarAuthorMFOMenuItem.Enabled = True
                Else : FileSaveIMSManifestMenuItem.Enabled = False
                    FileSaveSeminarAuthorMFOMenuItem.Enabled = False
                End If
            Else : FileSaveIMSManifestMenuItem.Enabled = False
                FileSaveSeminarAuthorMFOMenuItem.Enabled = False
            End If
        Else : FileSaveIMSManifestMenuItem.Enabled = False
            FileSaveSeminarAuthorMFOMenuItem.Enabled = False
        End If
    End Sub
    Private Sub SeminarAuthorMFOCompleteFileStringTextBox_TextChange(ByVal Sender As Object, ByVal e As System.EventArgs) Handles SeminarAuthorMFOCompleteFileStringTextBox.TextChanged
        ' Same decision as the manifest box handler, so the outcome depends only on the current
        ' state of both boxes, whichever one changed.
        If IMSManifestCompleteFileStringTextBox.Enabled = True And IMSManifestCompleteFileStringTextBox.Visible = True Or _
                SeminarAuthorMFOCompleteFileStringTextBox.Enabled = True And SeminarAuthorMFOCompleteFileStringTextBox.Visible = True Then
            If IMSManifestCompleteFileStringTextBox.Text <> Nothing Or IMSManifestCompleteFileStringTextBox.Text <> "" Then
                If SeminarAuthorMFOCompleteFileStringTextBox.Text <> Nothing Or SeminarAuthorMFOCompleteFileStringTextBox.Text <> "" Then
                    FileSaveIMSManifestMenuItem.Enabled = True
                    FileSaveSeminarAuthorMFOMenuItem.Enabled = True
                Else : FileSaveIMSManifestMenuItem.Enabled = False
                    FileSaveSeminarAuthorMFOMenuItem.Enabled = False
                End If
            Else : FileSaveIMSManifestMenuItem.Enabled = False
                FileSaveSeminarAuthorMFOMenuItem.Enabled = False
            End If
        Else : FileSaveIMSManifestMenuItem.Enabled = False
            FileSaveSeminarAuthorMFOMenuItem.Enabled = False
        End If
    End Sub
    Private Sub FileNewProjectMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles FileNewProjectMenuItem.Click
        ' Only the text fields are checked for unsaved work; combo boxes and check boxes are not
        ' examined, so a form where only those changed resets without a prompt.
        If IMSManifestTitleTextBox.Text <> "" Or IMSManifestDescriptionRichTextBox.Text <> "" Or IMSManifestLaunchPageTextBox.Text <> "" Or _
                IMSManifestLaunchDataRichTextBox.Text <> "" Or IMSManifestFatManifestSCOFolderFilePathTextBox.Text <> "" Or _
                IMSManifestCustomIDTextBox.Text <> "" Or IMSManifestCompleteFileStringTextBox.Text <> "" Or _
                SeminarAuthorMFOCompleteFileStringTextBox.Text <> "" Then
            ' Both outputs present while both save items are already off leads straight to a reset
            ' without asking; every other non-empty state goes to the confirmation prompt.
            If IMSManifestCompleteFileStringTextBox.Text <> "" And SeminarAuthorMFOCompleteFileStringTextBox.Text <> "" And FileSaveIMSManifestMenuItem.Enabled = False And FileSaveSeminarAuthorMFOMenuItem.Enabled = False Then
                ' Clearing the description and launch data, when they held text, raises their
                ' TextChanged handlers, which hide the tab control and empty both outputs before
                ' the explicit resets further down.
                IMSManifestTitleTextBox.Text = ""
                IMSManifestDescriptionRichTextBox.Text = ""
                IMSManifestLaunchPageTextBox.Text = ""
                IMSManifestLaunchDataRichTextBox.Text = ""
                IMSManifestModuleWidthComboBox.SelectedIndex = 700
                IMSManifestModuleWidthComboBox.SelectedValue = "800"
                IMSManifestModuleHeightComboBox.SelectedIndex = 500
                IMSManifestModuleHeightComboBox.SelectedValue = "600"
                IMSManifestModuleTypeComboBox.SelectedIndex = 0
                IMSManifestModuleTypeComboBox.SelectedValue = "Learning"
                ' In a fresh project the passmark box is hidden and disabled, with its selection
                ' set for when it is shown again.
                IMSManifestPassmarkComboBox.Enabled = False
                IMSManifestPassmarkComboBox.Visible = False
                IMSManifestPassmarkComboBox.SelectedIndex = 75
                IMSManifestPassmarkComboBox.SelectedValue = "75"
                ' The folder path box, browse button, custom ID box and their feedback labels are
                ' hidden explicitly here along with unchecking their check boxes.
                IMSManifestFatManifestCheckBox.Checked = False
                IMSManifestFatManifestSCOFolderFilePathTextBox.Text = ""
                IMSManifestFatManifestSCOFolderFilePathTextBox.Enabled = False
                IMSManifestFatManifestSCOFolderFilePathTextBox.Visible = False
                IMSManifestFatManifestBrowseButton.Enabled = False
                IMSManifestFatManifestBrowseButton.Visible = False
                IMSManifestCustomIDCheckBox.Checked = False
                IMSManifestCustomIDTextBox.Text = ""
                IMSManifestCustomIDTextBox.Enabled = False
                IMSManifestCustomIDTextBox.Visible = False
                ' The Generate button starts a fresh project disabled and hidden.
                GenerateProjectFilesButton.Enabled = False
                GenerateProjectFilesButton.Visible = False
                IMSManifestCompleteFileStringTextBox.Enabled = False
                IMSManifestCompleteFileStringTextBox.Visible = False
                IMSManifestCompleteFileStringTextBox.Text = ""
                SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
                SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
                SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
                ' Every feedback label is reset to pure red (255, 0, 0) with the character code
                ' 251; the title and launch page labels stay visible, while the folder path and
                ' custom ID labels are hidden.
                IMSManifestTitleFeedbackLabel.ForeColor = System.Drawing.Color.FromArgb(255, 0, 0)
                IMSManifestTitleFeedbackLabel.Text = Chr(251)
                IMSManifestLaunchPageFeedbackLabel.ForeColor = System.Drawing.Color.FromArgb(255, 0, 0)
                IMSManifestLaunchPageFeedbackLabel.Text = Chr(251)
                IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.ForeColor = System.Drawing.Color.FromArgb(255, 0, 0)
                IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Text = Chr(251)
                IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Enabled = False
                IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Visible = False
                IMSManifestCustomIDFeedbackLabel.ForeColor = System.Drawing.Color.FromArgb(255, 0, 0)
                IMSManifestCustomIDFeedbackLabel.Text = Chr(251)
                IMSManifestCustomIDFeedbackLabel.Enabled = False
                IMSManifestCustomIDFeedbackLabel.Visible = False
                ' Save items are switched off as the last step, so the reset ends with saving
                ' disabled whatever the output TextChanged handlers decided along the way.
                FileSaveIMSManifestMenuItem.Enabled = False
                FileSaveSeminarAuthorMFOMenuItem.Enabled = False
            Else
                ' Reached when text fields hold data and the outputs are missing or their save
                ' items are still on; the reset runs only if the user answers Yes.
                Dim startNewProjectDialogResult As DialogResult
                startNewProjectDialogResult = MessageBox.Show("You have made configuration changes." & _
                                         ControlChars.NewLine & ControlChars.NewLine & _
                                         "Starting a new Manifest/MFO Project will clear your current changes." & _
                                         ControlChars.NewLine & ControlChars.NewLine & _
                                         "Are you sure that is what you wish to do?", _
                                         "Clear Changes?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                ' The Yes branch repeats the full reset field for field; a change to the reset has
                ' to be made in all three copies in this method to keep them alike.
                If startNewProjectDialogResult = Windows.Forms.DialogResult.Yes Then
                    IMSManifestTitleTextBox.Text = ""
                    IMSManifestDescriptionRichTextBox.Text = ""
                    IMSManifestLaunchPageTextBox.Text = ""
                    IMSManifestLaunchDataRichTextBox.Text = ""
                    IMSManifestModuleWidthComboBox.SelectedIndex = 700
                    IMSManifestModuleWidthComboBox.SelectedValue = "800"
                    IMSManifestModuleHeightComboBox.SelectedIndex = 500
                    IMSManifestModuleHeightComboBox.SelectedValue = "600"
                    IMSManifestModuleTypeComboBox.SelectedIndex = 0
                    IMSManifestModuleTypeComboBox.SelectedValue = "Learning"
                    IMSManifestPassmarkComboBox.Enabled = False
                    IMSManifestPassmarkComboBox.Visible = False
                    IMSManifestPassmarkComboBox.SelectedIndex = 75
                    IMSManifestPassmarkComboBox.SelectedValue = "75"
                    IMSManifestFatManifestCheckBox.Checked = False
                    IMSManifestFatManifestSCOFolderFilePathTextBox.Text = ""
                    IMSManifestFatManifestSCOFolderFilePathTextBox.Enabled = False
                    IMSManifestFatManifestSCOFolderFilePathTextBox.Visible = False
                    IMSManifestFatManifestBrowseButton.Enabled = False
                    IMSManifestFatManifestBrowseButton.Visible = False
                    IMSManifestCustomIDCheckBox.Checked = False
                    IMSManifestCustomIDTextBox.Text = ""
                    IMSManifestCustomIDTextBox.Enabled = False
                    IMSManifestCustomIDTextBox.Visible = False
                    GenerateProjectFilesButton.Enabled = False
                    GenerateProjectFilesButton.Visible = False
                    IMSManifestCompleteFileStringTextBox.Enabled = False
                    IMSManifestCompleteFileStringTextBox.Visible = False
                    IMSManifestCompleteFileStringTextBox.Text = ""
                    SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
                    SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
                    SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
                    IMSManifestTitleFeedbackLabel.ForeColor = System.Drawing.Color.FromArgb(255, 0, 0)
                    IMSManifestTitleFeedbackLabel.Text = Chr(251)
                    IMSManifestLaunchPageFeedbackLabel.ForeColor = System.Drawing.Color.FromArgb(255, 0, 0)
                    IMSManifestLaunchPageFeedbackLabel.Text = Chr(251)
                    IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.ForeColor = System.Drawing.Color.FromArgb(255, 0, 0)
                    IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Text = Chr(251)
                    IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Enabled = False
                    IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Visible = False
                    IMSManifestCustomIDFeedbackLabel.ForeColor = System.Drawing.Color.FromArgb(255, 0, 0)
                    IMSManifestCustomIDFeedbackLabel.Text = Chr(251)
                    IMSManifestCustomIDFeedbackLabel.Enabled = False
                    IMSManifestCustomIDFeedbackLabel.Visible = False
                    FileSaveIMSManifestMenuItem.Enabled = False
                    FileSaveSeminarAuthorMFOMenuItem.Enabled = False
                End If
            End If
        Else
            ' No text field held anything, so the reset runs at once without a prompt; combo box,
            ' check box, button and label states are still restored to the same starting values.
            IMSManifestTitleTextBox.Text = ""
            IMSManifestDescriptionRichTextBox.Text = ""
            IMSManifestLaunchPageTextBox.Text = ""
            IMSManifestLaunchDataRichTextBox.Text = ""
            IMSManifestModuleWidthComboBox.SelectedIndex = 700
            IMSManifestModuleWidthComboBox.SelectedValue = "800"
            IMSManifestModuleHeightComboBox.SelectedIndex = 500
            IMSManifestModuleHeightComboBox.SelectedValue = "600"
            IMSManifestModuleTypeComboBox.SelectedIndex = 0
            IMSManifestModuleTypeComboBox.SelectedValue = "Learning"
            IMSManifestPassmarkComboBox.Enabled = False
            IMSManifestPassmarkComboBox.Visible = False
            IMSManifestPassmarkComboBox.SelectedIndex = 75
            IMSManifestPassmarkComboBox.SelectedValue = "75"
            IMSManifestFatManifestCheckBox.Checked = False
            IMSManifestFatManifestSCOFolderFilePathTextBox.Text = ""
            IMSManifestFatManifestSCOFolderFilePathTextBox.Enabled = False
            IMSManifestFatManifestSCOFolderFilePathTextBox.Visible = False
            IMSManifestFatManifestBrowseButton.Enabled = False
            IMSManifestFatManifestBrowseButton.Visible = False
            IMSManifestCustomIDCheckBox.Checked = False
            IMSManifestCustomIDTextBox.Text = ""
            IMSManifestCustomIDTextBox.Enabled = False
            IMSManifestCustomIDTextBox.Visible = False
            GenerateProjectFilesButton.Enabled = False
            GenerateProjectFilesButton.Visible = False
            IMSManifestCompleteFileStringTextBox.Enabled = False
            IMSManifestCompleteFileStringTextBox.Visible = False
            IMSManifestCompleteFileStringTextBox.Text = ""
            SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
            SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
            SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
            IMSManifestTitleFeedbackLabel.ForeColor = System.Drawing.Color.FromArgb(255, 0, 0)
            IMSManifestTitleFeedbackLabel.Text = Chr(251)
            IMSManifestLaunchPageFeedbackLabel.ForeColor = System.Drawing.Color.FromArgb(255, 0, 0)
            IMSManifestLaunchPageFeedbackLabel.Text = Chr(251)
            IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.ForeColor = System.Drawing.Color.FromArgb(255, 0, 0)
            IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Text = Chr(251)
            IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Enabled = False
            IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Visible = False
            IMSManifestCustomIDFeedbackLabel.ForeColor = System.Drawing.Color.FromArgb(255, 0, 0)
            IMSManifestCustomIDFeedbackLabel.Text = Chr(251)
            IMSManifestCustomIDFeedbackLabel.Enabled = False
            IMSManifestCustomIDFeedbackLabel.Visible = False
            FileSaveIMSManifestMenuItem.Enabled = False
            FileSaveSeminarAuthorMFOMenuItem.Enabled = False
        End If
    End Sub

#End Region
End Class
