Option Explicit On

Imports System
Imports Microsoft.VisualBasic
Imports System.Web


Partial Public Class IMSManifestGenerator
    Inherits System.Windows.Forms.Form

#Region "FULL SERVER FILE PATH METHODS"
    ''' <summary>
    ''' This procedure converts the IMS Manifest Skin Type File into a Fat Manifest File
    ''' </summary>
    Private Function ConvertToFatManifestUsingFullServerFilePath(ByVal ReceivedFullServerFilePath As String) As Boolean
        'Create a variable to hold the Method's Value
        Dim ReturningValue As Boolean : ReturningValue = False
        ' Returns True only when the file list was appended to the manifest text. Failures found
        ' before the folder is scanned leave both text boxes as they were. Failures found after
        ' the scan empty the manifest text box. Under VB string comparison Nothing equals "", so
        ' this test already turns away a null path as well as an empty one.
        If (ReceivedFullServerFilePath <> Nothing) Then
            If (ReceivedFullServerFilePath <> "") Then
                If (GlobalLibraryDLL.IsFilePathValid(ReceivedFullServerFilePath) = True) Then
                    ' The trailing backslash is trimmed below so that the folder & "\" prefix
                    ' matches each listed file. With C:\Course\ left as is, the prefix would be
                    ' C:\Course\\, nothing would be stripped, and full paths would go into the
                    ' manifest. Replace compares case-sensitively here, so the prefix must also
                    ' match the listed paths letter for letter.
                    If (GlobalLibraryDLL.DoesDirectoryExistAtFullServerFilePath(ReceivedFullServerFilePath) = True) Then
                        'Make sure the Full Server File Path doesn't end in a "\" Character, if it does then trim the last "\" from the string
                        If (ReceivedFullServerFilePath.Substring(ReceivedFullServerFilePath.Length - 1, 1) = "\") Then ReceivedFullServerFilePath = ReceivedFullServerFilePath.Substring(0, ReceivedFullServerFilePath.Length - 1)

                        'MAKE SURE THE USER HAS GENERATED AN IMS MANIFEST FILE BEFORE TRYING TO CONVERT IT!!! IF HE HASN'T DON'T DO ANYTHING FURTHER!!!
                        If (IMSManifestCompleteFileStringTextBox.Enabled = True And IMSManifestCompleteFileStringTextBox.Visible = True) Or (SeminarAuthorMFOCompleteFileStringTextBox.Enabled = True And SeminarAuthorMFOCompleteFileStringTextBox.Visible = True) Then
                            'Now execute an examination to confirm that the content in the IMS Manifest File String Box is valid!!!
                            If (IMSManifestCompleteFileStringTextBox.Text <> Nothing) Then
                                ' Every input-change handler hides and empties both output boxes.
                                ' So the enabled-and-visible test above, together with these
                                ' non-empty tests, means Generate has run since the last change of
                                ' folder, check box or ID. Both generated texts are required even
                                ' though only the manifest text is changed here.
                                If (IMSManifestCompleteFileStringTextBox.Text <> "") Then
                                    'Now make sure the SeminarAuthor MFO File String TextBox contains valid information, it if doesn't then exit the method!!!
                                    If (SeminarAuthorMFOCompleteFileStringTextBox.Text <> Nothing) Then
                                        If (SeminarAuthorMFOCompleteFileStringTextBox.Text <> "") Then
                                            'Now create an Array List that will hold all the Files located in the passed in Full Server File Path
                                            Dim TheFullServerFilePathArrayList As ArrayList = GlobalLibraryDLL.GetAllFilePathsInFullServerFilePath(ReceivedFullServerFilePath)

                                            'Now make sure we got back a valid Array List to play with
                                            If (TheFullServerFilePathArrayList IsNot Nothing) Then
                                                'Now make sure the Array List contains files that we can playing using
                                                If (TheFullServerFilePathArrayList.Count > 0) Then
                                                    'Create a variable object to hold the Fat Manifest's XML File String
                                                    Dim TheFatManifestXMLStringToAppend As String : TheFatManifestXMLStringToAppend = ""

                                                    'Next cycle thru all the files in the Array List & capture their filename for storage into the Manifest File
                                                    Dim TheFullServerFilePathArrayListHasABadPath As Boolean : TheFullServerFilePathArrayListHasABadPath = False 'SET THIS Flag to StandBy to be used when playing with the Array List
                                                    ' If every file is skipped, the append string stays
                                                    ' empty and the conversion still returns True
                                                    ' without adding any file entries.
                                                    Dim TheLoopPosition As Integer : TheLoopPosition = 0
                                                    ' Items are overwritten in place, so after this loop
                                                    ' the list holds relative, slash-separated paths
                                                    ' rather than the full paths the library returned.
                                                    For TheLoopPosition = 0 To TheFullServerFilePathArrayList.Count - 1
                                                        ' An empty item, or one failing IsFilePathValid,
                                                        ' only sets the failure flag and the loop carries
                                                        ' on. The flag is read once, after every item has
                                                        ' been looked at, and a single bad item fails the
                                                        ' whole conversion.
                                                        If (TheFullServerFilePathArrayList.Item(TheLoopPosition) <> Nothing) Then
                                                            If (TheFullServerFilePathArrayList.Item(TheLoopPosition) <> "") Then
                                                                If (GlobalLibraryDLL.IsFilePathValid(CType(TheFullServerFilePathArrayList.Item(TheLoopPosition), String)) = True) Then
                                                                    ' A file whose name fails IsFilenameValid is dropped
                                                                    ' without setting the failure flag, unlike a bad
                                                                    ' path. Any file named imsmanifest.xml, in any
                                                                    ' letter case, is also skipped, so the manifest
                                                                    ' never lists itself.
                                                                    If (GlobalLibraryDLL.IsFilenameValid(GlobalLibraryDLL.GetEndFilenameFromCompleteFilePath(CType(TheFullServerFilePathArrayList.Item(TheLoopPosition), String))) = True) Then
                                                                        'Make sure the file we're currently on isn't the IMS Manifest File, if it is skip this file
                                                                        If (GlobalLibraryDLL.GetEndFilenameFromCompleteFilePath(CType(TheFullServerFilePathArrayList.Item(TheLoopPosition), String)).ToLower <> "imsmanifest.xml") Then
                                                                            'Remove all thee parts of the string that represent the path, just leave the file name!!!
                                                                            TheFullServerFilePathArrayList.Item(TheLoopPosition) = Replace(CType(TheFullServerFilePathArrayList.Item(TheLoopPosition), String), ReceivedFullServerFilePath & "\", "") : TheFullServerFilePathArrayList.Item(TheLoopPosition) = Replace(CType(TheFullServerFilePathArrayList.Item(TheLoopPosition), String), "\", "/")

                                                                            'Now make sure the Array List Item you are currently working is not Nothing or ""
                                                                            If (TheFullServerFilePathArrayList.Item(TheLoopPosition) <> Nothing) Then
                                                                                ' The item can only be empty here if stripping the
                                                                                ' prefix removed the whole string, meaning it was
                                                                                ' exactly the folder plus a backslash. That counts
                                                                                ' as a bad path and fails the whole conversion.
                                                                                If (TheFullServerFilePathArrayList.Item(TheLoopPosition) <> "") Then
                                                                                    TheFatManifestXMLStringToAppend = TheFatManifestXMLStringToAppend & vbNewLine & vbTab & vbTab & vbTab & "<file href=" & ControlChars.Quote & HttpUtility.HtmlEncode(CType(TheFullServerFilePathArrayList.Item(TheLoopPosition), String)) & ControlChars.Quote & "/>"
                                                                                Else
                                                                                    TheFullServerFilePathArrayListHasABadPath = True
                                                                                End If
                                                                            Else
                                                                                TheFullServerFilePathArrayListHasABadPath = True
                                                                            End If
                                                                        End If
                                                                    End If
                                                                Else
                                                                    TheFullServerFilePathArrayListHasABadPath = True
                                                                End If
                                                            Else
                                                                TheFullServerFilePathArrayListHasABadPath = True
                                                            End If
                                                        Else
                                                            TheFullServerFilePathArrayListHasABadPath = True
                                                        End If
                                                    Next TheLoopPosition

                                                    'Now that we've examined all the Files in the Full Server File Path Array List, make sure we didn't get a bad Full Server File Path & export out the String SCO Files XML
                                                    If (TheFullServerFilePathArrayListHasABadPath = False) Then
                                                        'Now before adding the SCO Files to the IMS Manifest Content make sure they actually exist!!!
                                                        If (IMSManifestCompleteFileStringTextBox.Text.IndexOf(vbNewLine) <> -1) Then
                                                            'Next, make sure the IMS Manifest String has more than 6 lines of code, if it doesn't then the Manifest file is invalid, therefore exit the method & don't change the Manifest String!
                                                            Dim TheXMLFileGeneratedAsAStringSplitIntoArrayElements As String() = IMSManifestCompleteFileStringTextBox.Text.Split(ControlChars.Cr)
                                                            ' The text is split on CR only, so every element
                                                            ' after the first still starts with the LF that
                                                            ' followed it. The Trim in the test below removes
                                                            ' that LF before comparing. At least seven elements
                                                            ' are needed, and the element fourth from the end
                                                            ' must be the closing metadata tag. In a seven-line
                                                            ' manifest that is element 3. The file entries are
                                                            ' appended to that element, so they land directly
                                                            ' after </metadata>.
                                                            If (TheXMLFileGeneratedAsAStringSplitIntoArrayElements.Length > 6) Then
                                                                'Now if the IMS Manifest File Content is valid, check & make sure the constant to be replaces is where it should be!
                                                                If (TheXMLFileGeneratedAsAStringSplitIntoArrayElements(TheXMLFileGeneratedAsAStringSplitIntoArrayElements.Length - 4).ToLower.Trim = "</metadata>") Then
                                                                    'Now that you've verified the content is in the right place, replace it with the content (MFO Description Info & Fat Manifest File Path List)
                                                                    TheXMLFileGeneratedAsAStringSplitIntoArrayElements(TheXMLFileGeneratedAsAStringSplitIntoArrayElements.Length - 4) = vbTab & vbTab & vbTab & "</metadata>" & TheFatManifestXMLStringToAppend

                                                                    'Now that you've built the IMS Manifest String & MFO String, update them on the IMS Manifest Form!
                                                                    IMSManifestCompleteFileStringTextBox.Text = "" : Dim TheCurrentStringArrayLocation As Integer : TheCurrentStringArrayLocation = 0
                                                                    ' The manifest box is only emptied and rewritten
                                                                    ' after the metadata line has been found. The
                                                                    ' failure branches below empty it instead of
                                                                    ' rewriting it.
                                                                    For TheCurrentStringArrayLocation = 0 To TheXMLFileGeneratedAsAStringSplitIntoArrayElements.Length - 1
                                                                        'Now make sure if you're outside of the array list's position 0, add a Carriage Return Line Feed to the code string IMS Manifest String
                                                                        If (TheCurrentStringArrayLocation > 0) Then IMSManifestCompleteFileStringTextBox.Text = IMSManifestCompleteFileStringTextBox.Text & vbNewLine
                                                                        IMSManifestCompleteFileStringTextBox.Text = IMSManifestCompleteFileStringTextBox.Text & TheXMLFileGeneratedAsAStringSplitIntoArrayElements(TheCurrentStringArrayLocation)
                                                                    Next TheCurrentStringArrayLocation

                                                                    'Now Flag the ConvertToFatManifestUsingFullServerFilePath() to TRUE if you've gotten to the end of the procedure & you are about to exit a success!!!
                                                                    ReturningValue = True 'Flag the output of the ConvertToFatManifestUsingFullServerFilePath() to TRUE if you've gotten to the end of the procedure & you are about to exit a success!!!
                                                                Else
                                                                    'Since the proper IMS Manifest XML String can't be found, reset the IMS Manifest XML String Text Box's Content & Flag the ConvertToFatManifestUsingFullServerFilePath() to False!!!
                                                                    IMSManifestCompleteFileStringTextBox.Text = "" : ReturningValue = False 'Flag the output of the ConvertToFatManifestUsingFullServerFilePath() to False!!!
                                                                End If
                                                            Else
                                                                'Since the proper IMS Manifest XML String can't be found, reset the IMS Manifest XML String Text Box's Content & Flag the ConvertToFatManifestUsingFullServerFilePath() to False!!!
                                                                IMSManifestCompleteFileStringTextBox.Text = "" : ReturningValue = False 'Flag the output of the ConvertToFatManifestUsingFullServerFilePath() to False!!!
                                                            End If
                                                        Else
                                                            'Since the proper IMS Manifest XML String can't be found, reset the IMS Manifest XML String Text Box's Content & Flag the ConvertToFatManifestUsingFullServerFilePath() to False!!!
                                                            IMSManifestCompleteFileStringTextBox.Text = "" : ReturningValue = False 'Flag the output of the ConvertToFatManifestUsingFullServerFilePath() to False!!!
                                                        End If
                                                    Else
                                                        'Since the Array List has a bad Full Server File Path, reset the IMS Manifest XML String Text Box's Content & Flag the ConvertToFatManifestUsingFullServerFilePath() to False!!!
                                                        IMSManifestCompleteFileStringTextBox.Text = "" : ReturningValue = False 'Flag the output of the ConvertToFatManifestUsingFullServerFilePath() to False!!!
                                                    End If
                                                Else
                                                    ' A folder with no files gives False here and leaves
                                                    ' the manifest text untouched.
                                                    ReturningValue = False 'Flag the output of the ConvertToFatManifestUsingFullServerFilePath() to False!!!
                                                End If
                                            Else
                                                ReturningValue = False 'Flag the output of the ConvertToFatManifestUsingFullServerFilePath() to False!!!
                                            End If
                                        Else
                                            ReturningValue = False 'Flag the output of the ConvertToFatManifestUsingFullServerFilePath() to False!!!
                                        End If
                                    Else
                                        ReturningValue = False 'Flag the output of the ConvertToFatManifestUsingFullServerFilePath() to False!!!
                                    End If
                                Else
                                    ReturningValue = False 'Flag the output of the ConvertToFatManifestUsingFullServerFilePath() to False!!!
                                End If
                            Else
                                ReturningValue = False 'Flag the output of the ConvertToFatManifestUsingFullServerFilePath() to False!!!
                            End If
                        Else
                            ReturningValue = False 'Flag the output of the ConvertToFatManifestUsingFullServerFilePath() to False!!!
                        End If
                    Else
                        ReturningValue = False 'Flag the output of the ConvertToFatManifestUsingFullServerFilePath() to False!!!
                    End If
                Else
                    ReturningValue = False 'Flag the output of the ConvertToFatManifestUsingFullServerFilePath() to False!!!
                End If
            Else
                ReturningValue = False 'Flag the output of the ConvertToFatManifestUsingFullServerFilePath() to False!!!
            End If
        Else
            ReturningValue = False 'Flag the output of the ConvertToFatManifestUsingFullServerFilePath() to False!!!
        End If

        'Return a value from the Method
        Return ReturningValue
    End Function
#End Region

#Region "POPULATE & MODIFY IMS MANIFEST INFO EVENT PROCEDURES"
    ''' <summary>
    ''' Toggling either way empties the folder path box and hides any generated output. Emptying the
    ''' box fires its TextChanged handler, and that handler runs before the new Enabled and Visible
    ''' values below are set. The button check at the end of this handler runs afterwards, so its
    ''' result is the one that stays.
    ''' </summary>
    Private Sub IMSManifestFatManifestCheckBox_CheckedChanged(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles IMSManifestFatManifestCheckBox.CheckedChanged
        'Make sure you clear the contents of the IMS Manifest Full Server File Path Text Box in case it has information in it & then enable or disable, the Full Server File Path Text Box, the Full Server File Path Browse Button, & the Full Server File Path Folder Or File Seek Feedback Label
        IMSManifestFatManifestSCOFolderFilePathTextBox.Text = ""
        IMSManifestFatManifestSCOFolderFilePathTextBox.Enabled = IMSManifestFatManifestCheckBox.Checked
        IMSManifestFatManifestSCOFolderFilePathTextBox.Visible = IMSManifestFatManifestCheckBox.Checked
        IMSManifestFatManifestBrowseButton.Enabled = IMSManifestFatManifestCheckBox.Checked
        IMSManifestFatManifestBrowseButton.Visible = IMSManifestFatManifestCheckBox.Checked
        IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.ForeColor = System.Drawing.Color.FromArgb(255, 0, 0)
        ' The feedback label is put back to red with this character on every toggle, whichever way
        ' the box went.
        IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Text = Chr(251)
        IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Enabled = IMSManifestFatManifestCheckBox.Checked
        IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Visible = IMSManifestFatManifestCheckBox.Checked

        'Now Disable the IMS Manifest Tabs, IMS Manifest String & SeminarAuthor Full Server File Path Text Box!
        IMSManifestGeneratorTabControlObject.Enabled = False : IMSManifestGeneratorTabControlObject.Visible = False
        ' Hiding the output boxes matters beyond looks: the conversion refuses to run unless one
        ' of them is enabled and visible.
        IMSManifestCompleteFileStringTextBox.Enabled = False : IMSManifestCompleteFileStringTextBox.Visible = False : IMSManifestCompleteFileStringTextBox.Text = ""
        SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False : SeminarAuthorMFOCompleteFileStringTextBox.Visible = False : SeminarAuthorMFOCompleteFileStringTextBox.Text = ""

        'Now run a quick method to verify whether or not the Generate Button needs to be disabled & the "Grey Text Box" is shown or vice versa
        If (CanTheGenerateButtonBeEnabled() = True) Then
            GenerateProjectFilesButton.Enabled = True : GenerateProjectFilesButton.Visible = True
        Else
            GenerateProjectFilesButton.Enabled = False : GenerateProjectFilesButton.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Any change to the folder path hides and empties the generated output, so it has to be
    ''' generated again for the new path. This includes a change made by the Browse button or by the
    ''' check box emptying the box.
    ''' </summary>
    Private Sub IMSManifestFatManifestSCOFolderFilePathTextBox_TextChange(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles IMSManifestFatManifestSCOFolderFilePathTextBox.TextChanged
        'Run a quick method to verify whether or not the Generate Button needs to be disabled & the "Grey Text Box" is shown or vice versa
        If (CanTheGenerateButtonBeEnabled() = True) Then
            GenerateProjectFilesButton.Enabled = True : GenerateProjectFilesButton.Visible = True
        Else
            GenerateProjectFilesButton.Enabled = False : GenerateProjectFilesButton.Visible = False
        End If

        'Now Disable the IMS Manifest Tabs, IMS Manifest String & SeminarAuthor Full Server File Path Text Box!
        IMSManifestGeneratorTabControlObject.Enabled = False : IMSManifestGeneratorTabControlObject.Visible = False
        IMSManifestCompleteFileStringTextBox.Enabled = False : IMSManifestCompleteFileStringTextBox.Visible = False : IMSManifestCompleteFileStringTextBox.Text = ""
        SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False : SeminarAuthorMFOCompleteFileStringTextBox.Visible = False : SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
    End Sub

    ''' <summary>
    ''' Saving is offered whenever either save menu item is enabled. After a Yes, both saves are
    ''' attempted even if the first one fails, and any failure cancels the close. A cancelled close
    ''' skips the exit prompt. After a No, nothing is saved and the exit prompt follows straight
    ''' away.
    ''' </summary>
    Private Sub ConfirmOnExit(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'If both the Save Manifest & MFO Event Handlers are Enabled, ask to user whether or not he'd like to save both files to the selected Full Server File Path
        If (FileSaveIMSManifestMenuItem.Enabled = True Or FileSaveSeminarAuthorMFOMenuItem.Enabled = True) Then
            If (MessageBox.Show("You have generated an IMS Manifest & MFO." & vbCrLf & vbCrLf & "Do you wish to save these files?", "Save IMS Manifest/MFO?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes) Then
                'Now save the IMS Manifest Files, unless they already exist!
                If (FileSaveIMSManifestMenuItem.Enabled = True) Then
                    ' A failed manifest save keeps the form open, but the MFO save below is still
                    ' tried.
                    If (DoIMSManifestSave() = False) Then e.Cancel = True
                End If

                'Now save the SeminarAuthor MFO Files, unless they already exist!
                If (FileSaveSeminarAuthorMFOMenuItem.Enabled = True) Then
                    If (DoSeminarAuthorMFOSave() = False) Then e.Cancel = True
                End If
            End If
        End If

        'Confirm the User wants to exit when trying to exit!
        If (e.Cancel = False) Then If (MessageBox.Show("Are you sure you want to exit?", "Confirm Exit?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No) Then e.Cancel = True
    End Sub

    ''' <summary>
    ''' A valid local selection is put in the path box as chosen, with no trailing backslash
    ''' trimmed. A UNC selection is put in only after GetFullServerFilePathForUNCPath turns it into
    ''' a path that is valid and exists, with any trailing backslash removed. Setting the box's text
    ''' fires its TextChanged handler, which hides any generated output. Cancelling the dialog
    ''' changes nothing.
    ''' </summary>
    Private Sub IMSManifestFatManifestBrowseButton_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles IMSManifestFatManifestBrowseButton.Click
        'Create a variable to hold the Folder Browser Dialog Form
        Dim TheBrowseFolderForSCOFilesFolderBrowserDialogForm As New FolderBrowserDialog

        'Configure several settings for the Browse Folder Dialog
        TheBrowseFolderForSCOFilesFolderBrowserDialogForm.Description = "Please select the SCO Folder." : TheBrowseFolderForSCOFilesFolderBrowserDialogForm.ShowNewFolderButton = False

        'Now create a datatype to capture what the user does when he is navigating though the Directories
        If (TheBrowseFolderForSCOFilesFolderBrowserDialogForm.ShowDialog() = DialogResult.OK) Then
            'Make sure the unknown path is not a UNC Path, if it isn't convert it to Full Server File Path, & if it is do not convert it!!!
            If (GlobalLibraryDLL.IsFilePathValid(TheBrowseFolderForSCOFilesFolderBrowserDialogForm.SelectedPath) = True) Then
                'Now make sure the Full Server File Path is valid before you try to do anything with it!!!
                If (GlobalLibraryDLL.IsFilePathValid(TheBrowseFolderForSCOFilesFolderBrowserDialogForm.SelectedPath) = True) Then
                    'Now with the Full Server File Path Valid, make sure it actually exists!!!
                    If (GlobalLibraryDLL.DoesDirectoryExistAtFullServerFilePath(TheBrowseFolderForSCOFilesFolderBrowserDialogForm.SelectedPath) = True) Then
                        'Now populate the Fat Manifest Full Server File Path TextBox with the Full Server File Path from the Folder to Seek Browse Dialog since its valid & exists!!!
                        IMSManifestFatManifestSCOFolderFilePathTextBox.Text = TheBrowseFolderForSCOFilesFolderBrowserDialogForm.SelectedPath
                    Else
                        MessageBox.Show("Unable to find the SCO Folder." & vbCrLf & vbCrLf & "Please check the file path & try again.", "Error Reading SCO Folder!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                Else
                    MessageBox.Show("Invalid File Path for SCO Folder!" & vbCrLf & vbCrLf & "Please select an alternate location & try again.", "Invalid File Path!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            Else
                'Now make sure the File Path Seek TextBox contains a Valid UNC Path!!!
                If (GlobalLibraryDLL.IsUNCPathValid(TheBrowseFolderForSCOFilesFolderBrowserDialogForm.SelectedPath)) Then
                    'Now with the UNC Path Valid, attempt to convert it to a Full Server File Path for the User
                    Dim FullServerFilePathConvertedFromUsersUserNameComputerNameDomainControllerNameUNCConverter As String : FullServerFilePathConvertedFromUsersUserNameComputerNameDomainControllerNameUNCConverter = GlobalLibraryDLL.GetFullServerFilePathForUNCPath(TheBrowseFolderForSCOFilesFolderBrowserDialogForm.SelectedPath)

                    'Now if the User's UNC Path can be converted into a Full Server File Path & if so, is the Full Server File Path Valid & if all that is ok, then proceed!
                    If (FullServerFilePathConvertedFromUsersUserNameComputerNameDomainControllerNameUNCConverter <> Nothing) Then
                        If (FullServerFilePathConvertedFromUsersUserNameComputerNameDomainControllerNameUNCConverter <> "") Then
                            ' The converted path is written back into the dialog's SelectedPath
                            ' and checked again from there before it is used.
                            If (GlobalLibraryDLL.IsFilePathValid(FullServerFilePathConvertedFromUsersUserNameComputerNameDomainControllerNameUNCConverter)) Then
                                'Now with the Full Server File Path Valid, make sure it actually exists & can be converted into a valid Full Server File Path
                                If (GlobalLibraryDLL.DoesDirectoryExistAtFullServerFilePath(FullServerFilePathConvertedFromUsersUserNameComputerNameDomainControllerNameUNCConverter)) Then
                                    'Make sure the Full Server File Path doesn't end in a "\" Character, if it does then trim the last "\" from the string
                                    If (FullServerFilePathConvertedFromUsersUserNameComputerNameDomainControllerNameUNCConverter.Substring(FullServerFilePathConvertedFromUsersUserNameComputerNameDomainControllerNameUNCConverter.Length - 1, 1) = "\") Then FullServerFilePathConvertedFromUsersUserNameComputerNameDomainControllerNameUNCConverter = FullServerFilePathConvertedFromUsersUserNameComputerNameDomainControllerNameUNCConverter.Substring(0, FullServerFilePathConvertedFromUsersUserNameComputerNameDomainControllerNameUNCConverter.Length - 1)

                                    'Now update the Browse Dialog Selected Path Value to the Full Server File Path Value!!!
                                    TheBrowseFolderForSCOFilesFolderBrowserDialogForm.SelectedPath = FullServerFilePathConvertedFromUsersUserNameComputerNameDomainControllerNameUNCConverter

                                    'Now that the Full Server File Path is valid & it exists, populate the Full Server File Path Seek TextBox with the Full Server File Path
                                    If (GlobalLibraryDLL.IsFilePathValid(TheBrowseFolderForSCOFilesFolderBrowserDialogForm.SelectedPath)) Then
                                        'Now with the Full Server File Path defined & valid make sure it actually exists on the Server!
                                        If (GlobalLibraryDLL.DoesDirectoryExistAtFullServerFilePath(TheBrowseFolderForSCOFilesFolderBrowserDialogForm.SelectedPath) = True) Then
                                            'Now populate the Fat Manifest Full Server File Path TextBox with the Full Server File Path from the Folder to Seek Browse Dialog since its valid & exists!!!
                                            IMSManifestFatManifestSCOFolderFilePathTextBox.Text = TheBrowseFolderForSCOFilesFolderBrowserDialogForm.SelectedPath
                                        Else
                                            ' Every failure in the UNC branch shows this same
                                            ' message. That covers a conversion giving nothing, an
                                            ' invalid path, or a path that doesn't exist.
                                            MessageBox.Show("UNC Network Paths are not supported!" & vbCrLf & vbCrLf & "Please select an alternate location & try again.", "UNC Network Path!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                        End If
                                    Else
                                        MessageBox.Show("UNC Network Paths are not supported!" & vbCrLf & vbCrLf & "Please select an alternate location & try again.", "UNC Network Path!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    End If
                                Else
                                    MessageBox.Show("UNC Network Paths are not supported!" & vbCrLf & vbCrLf & "Please select an alternate location & try again.", "UNC Network Path!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                End If
                            Else
                                MessageBox.Show("UNC Network Paths are not supported!" & vbCrLf & vbCrLf & "Please select an alternate location & try again.", "UNC Network Path!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                        Else
                            MessageBox.Show("UNC Network Paths are not supported!" & vbCrLf & vbCrLf & "Please select an alternate location & try again.", "UNC Network Path!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    Else
                        MessageBox.Show("UNC Network Paths are not supported!" & vbCrLf & vbCrLf & "Please select an alternate location & try again.", "UNC Network Path!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                Else
                    ' Reached when the selection is neither a valid file path nor a valid UNC
                    ' path.
                    MessageBox.Show("Invalid File Path for SCO Folder!" & vbCrLf & vbCrLf & "Please select an alternate location & try again.", "Invalid File Path!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works like the folder check box handler. Emptying the ID box fires its TextChanged handler
    ''' first, and the button check at the end of this handler runs after the new states are set.
    ''' </summary>
    Private Sub IMSManifestCustomIDCheckBox_CheckedChanged(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles IMSManifestCustomIDCheckBox.CheckedChanged
        'Clear the Custom ID Text Box & then enable or disable the Custom ID Text Box & the Custom ID Feedback Label
        IMSManifestCustomIDTextBox.Text = ""
        IMSManifestCustomIDTextBox.Enabled = IMSManifestCustomIDCheckBox.Checked
        IMSManifestCustomIDTextBox.Visible = IMSManifestCustomIDCheckBox.Checked
        IMSManifestCustomIDFeedbackLabel.ForeColor = System.Drawing.Color.FromArgb(255, 0, 0)
        ' Same reset as for the folder feedback label: red with this character, whichever way the
        ' box was toggled.
        IMSManifestCustomIDFeedbackLabel.Text = Chr(251)
        IMSManifestCustomIDFeedbackLabel.Enabled = IMSManifestCustomIDCheckBox.Checked
        IMSManifestCustomIDFeedbackLabel.Visible = IMSManifestCustomIDCheckBox.Checked

        'Now Disable the IMS Manifest Tabs, IMS Manifest String & SeminarAuthor Full Server File Path Text Box!
        IMSManifestGeneratorTabControlObject.Enabled = False : IMSManifestGeneratorTabControlObject.Visible = False
        ' Emptying the outputs here forces Generate to run again before any conversion can use the
        ' old text.
        IMSManifestCompleteFileStringTextBox.Enabled = False : IMSManifestCompleteFileStringTextBox.Visible = False : IMSManifestCompleteFileStringTextBox.Text = ""
        SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False : SeminarAuthorMFOCompleteFileStringTextBox.Visible = False : SeminarAuthorMFOCompleteFileStringTextBox.Text = ""

        'Now run a quick method to verify whether or not the Generate Button needs to be disabled & the "Grey Text Box" is shown or vice versa
        If (CanTheGenerateButtonBeEnabled() = True) Then
            GenerateProjectFilesButton.Enabled = True : GenerateProjectFilesButton.Visible = True
        Else
            GenerateProjectFilesButton.Enabled = False : GenerateProjectFilesButton.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Any edit to the ID hides and empties the generated output, so it must be generated again
    ''' with the new ID.
    ''' </summary>
    Private Sub IMSManifestCustomIDTextBox_TextChange(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles IMSManifestCustomIDTextBox.TextChanged
        'Run a quick method to verify whether or not the Generate Button needs to be disabled & the "Grey Text Box" is shown or vice versa
        If (CanTheGenerateButtonBeEnabled() = True) Then
            GenerateProjectFilesButton.Enabled = True : GenerateProjectFilesButton.Visible = True
        Else
            GenerateProjectFilesButton.Enabled = False : GenerateProjectFilesButton.Visible = False
        End If

        'Now Disable the IMS Manifest Tabs, IMS Manifest String & SeminarAuthor Full Server File Path Text Box!
        IMSManifestGeneratorTabControlObject.Enabled = False : IMSManifestGeneratorTabControlObject.Visible = False
        IMSManifestCompleteFileStringTextBox.Enabled = False : IMSManifestCompleteFileStringTextBox.Visible = False : IMSManifestCompleteFileStringTextBox.Text = ""
        SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False : SeminarAuthorMFOCompleteFileStringTextBox.Visible = False : SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
    End Sub
#End Region

#Region "HELPER METHODS"
    ''' <summary>
    ''' This procedure confirms the "Custom Module ID" is valid or not & doesn't contain any unsupported characters
    ''' </summary>
    Private Function IsCustomModuleIDValid(ByVal ReceivedModuleIDString As String) As Boolean
        'Create a variable to hold the Method's Value
        Dim ReturningValue As Boolean : ReturningValue = True

        'Now execute an examination to confirm that the Module ID is valid!!!
        If (ReceivedModuleIDString <> Nothing) Then
            'Now execute an examination to confirm that the Module ID is valid!!!
            If (ReceivedModuleIDString <> "") Then
                'Now make sure the Module ID isn't longer than 30 characters, if it is exit the method!!!
                If (ReceivedModuleIDString.Length <= 30) Then
                    'Otherwise, Check the Module ID's Characters & confirm only Alphanumeric Characters make up the Module ID
                    Dim TheLoopPosition As Integer = 0
                    ' A valid ID is 1 to 30 characters, each accepted by
                    ' IsCharacterAnAlphaCharacter or IsCharacterANumericCharacter. "Module01"
                    ' passes, "Module-01" fails on the hyphen, and a 31-character ID fails on
                    ' length. The loop never exits early, and one bad character is enough to
                    ' return False.
                    For TheLoopPosition = 0 To ReceivedModuleIDString.Length - 1
                        'Now execute an examination to confirm that the Module ID Contains only Alphanumeric Characters
                        If ((GlobalLibraryDLL.IsCharacterAnAlphaCharacter(ReceivedModuleIDString.Substring(TheLoopPosition, 1))) = False And (GlobalLibraryDLL.IsCharacterANumericCharacter(ReceivedModuleIDString.Substring(TheLoopPosition, 1))) = False) Then ReturningValue = False
                    Next TheLoopPosition
                Else
                    ReturningValue = False
                End If
            Else
                ReturningValue = False
            End If
        Else
            ' A null or empty ID is invalid. With VB string comparison Nothing equals "", so the
            ' first test above already catches both.
            ReturningValue = False
        End If

        'Return a value from the Method
        Return ReturningValue
    End Function
#End Region

End Class
