' Keeps an IMS manifest text and a Seminar Author MFO text in agreement, and writes each one to
' disk through a save dialog. The manifest text box is parsed for the identifier attribute of its
' manifest element. When the part after the "manifest-" prefix differs from the ModuleID in the
' MFO's [Module] section, the MFO text box is rebuilt around the manifest's value. A parse failure
' instead resets the form and disables both save menu items. The MFO save names its file after the
' same ModuleID key that the check writes, so running the check first keeps the MFO file name in
' step with the manifest identifier.
Imports System.IO
Imports System.Xml

Partial Public Class IMSManifestGenerator
    Inherits System.Windows.Forms.Form

#Region "Private Events, Properties & Methods"
#Region "Private Properties & Methods"
    ''' <summary>
    ''' Treats the manifest as the source of the module ID. The method only proceeds when at least
    ''' one of the two preview boxes is both enabled and visible, and both boxes hold text;
    ''' otherwise it returns without any change or message. The manifest string is streamed through
    ''' an XmlTextReader. Each identifier attribute on an element named manifest is compared with
    ''' ModuleID in the MFO's [Module] section, and the MFO box is rewritten on a mismatch. Any
    ''' exception raised while reading or rebuilding lands in the Catch, which blanks the form.
    ''' </summary>
    Private Sub CheckAndCorrectForMismatchedManifestIDs()

        ' Check if fields we want are present
        If (IMSManifestCompleteFileStringTextBox.Enabled = True And IMSManifestCompleteFileStringTextBox.Visible = True) Or
           (SeminarAuthorMFOCompleteFileStringTextBox.Enabled = True And SeminarAuthorMFOCompleteFileStringTextBox.Visible = True) Then
            ' Both texts must be present even when only one box passed the enabled-and-visible
            ' test, because the comparison needs the manifest identifier and the MFO ModuleID
            ' together.
            If IMSManifestCompleteFileStringTextBox.Text <> Nothing AndAlso IMSManifestCompleteFileStringTextBox.Text <> "" AndAlso SeminarAuthorMFOCompleteFileStringTextBox.Text <> Nothing AndAlso SeminarAuthorMFOCompleteFileStringTextBox.Text <> "" Then

                ' The whole read-and-rebuild sits inside this Try. A malformed manifest, such as
                ' one with an unclosed tag, therefore stops the loop part-way and falls into the
                ' Catch. Any MFO rewrite already made before the failure is then cleared along
                ' with everything else.
                Try
                    ' Load in relevant details from current fields ready to process
                    Dim StringDataTextReader As New StringReader(IMSManifestCompleteFileStringTextBox.Text)
                    ' The reader reports start and end tags by the same name, but only start tags
                    ' carry attributes, so the attribute scan below runs once per manifest start
                    ' tag. Every element named manifest is examined, at any depth. The comparison
                    ' reads the MFO box as it currently stands, so a later manifest element with a
                    ' different identifier rebuilds the MFO text again, and the last mismatch
                    ' wins.
                    Dim StringXMLTextReader As New XmlTextReader(StringDataTextReader)

                    ' Start the reader parsing the file
                    While StringXMLTextReader.Read()
                        ' Cycle through elements
                        If StringXMLTextReader.Name.Trim.ToLower = "manifest" Then

                            ' Cycle through attributes for the element
                            If StringXMLTextReader.HasAttributes Then

                                ' Cycle through attributes
                                While StringXMLTextReader.MoveToNextAttribute()

                                    ' Attribute names are trimmed and lowercased before the test,
                                    ' so Identifier or IDENTIFIER also match, as element names do
                                    ' above.
                                    If StringXMLTextReader.Name.Trim.ToLower = "identifier" Then

                                        ' Verify manifest ID text starts with "manifest-"!
                                        If StringXMLTextReader.Value.Trim.Length > 9 Then
                                            ' The length test just above requires at least one
                                            ' character after the nine-character prefix. A bare
                                            ' "manifest-" therefore leaves the MFO untouched, and
                                            ' this Substring(0, 9) can never run past the end of
                                            ' the value.
                                            If StringXMLTextReader.Value.Trim.Substring(0, 9) = "manifest-" Then

                                                ' Extract ModuleID from "manifest-" <MODULEID> IF TEXT PRESENT
                                                If StringXMLTextReader.Value.Trim.Substring(9, (StringXMLTextReader.Value.Trim.Length - 9)) <> GetKey_A_FromSection_B_FromINIFileString_C("ModuleID", "Module", SeminarAuthorMFOCompleteFileStringTextBox.Text) Then

                                                    ' Make corrections then keep going :-)
                                                    Dim SeminarAuthorMFOTempCompleteFileString As String = ""

                                                    ' Load in [Module] Tag for Module Section of Init file
                                                    SeminarAuthorMFOTempCompleteFileString = "[Module]"

                                                    ' The MFO is rebuilt from scratch rather than edited
                                                    ' in place: a [Module] header, then a fixed list of
                                                    ' keys, each copied from the current MFO text
                                                    ' through the INI lookup, with only ModuleID
                                                    ' replaced. Sections and keys outside this list are
                                                    ' not carried into the new text.
                                                    SeminarAuthorMFOTempCompleteFileString = SeminarAuthorMFOTempCompleteFileString & ControlChars.CrLf & "MFOVersion=" & GetKey_A_FromSection_B_FromINIFileString_C("MFOVersion", "Module", SeminarAuthorMFOCompleteFileStringTextBox.Text)

                                                    ' Worked example: identifier "manifest-ABC123" trims
                                                    ' to 15 characters, so Substring(9, 15 - 9) yields
                                                    ' "ABC123". If the MFO said ModuleID=XYZ, this line
                                                    ' writes ModuleID=ABC123. The value is trimmed
                                                    ' before it is measured, so spaces around the
                                                    ' attribute value do not shift the cut.
                                                    SeminarAuthorMFOTempCompleteFileString = SeminarAuthorMFOTempCompleteFileString & ControlChars.CrLf & "ModuleID=" & StringXMLTextReader.Value.Trim.Substring(9, (StringXMLTextReader.Value.Trim.Length - 9))

                                                    ' Lines are joined with CrLf in this fixed order.
                                                    ' DoSeminarAuthorMFOSave writes the box text as it
                                                    ' stands after newline sanitising, so this order
                                                    ' becomes the line order of the saved file.
                                                    SeminarAuthorMFOTempCompleteFileString = SeminarAuthorMFOTempCompleteFileString & ControlChars.CrLf & "Title=" & GetKey_A_FromSection_B_FromINIFileString_C("Title", "Module", SeminarAuthorMFOCompleteFileStringTextBox.Text)

                                                    SeminarAuthorMFOTempCompleteFileString = SeminarAuthorMFOTempCompleteFileString & ControlChars.CrLf & "RunMode=" & GetKey_A_FromSection_B_FromINIFileString_C("RunMode", "Module", SeminarAuthorMFOCompleteFileStringTextBox.Text)

                                                    SeminarAuthorMFOTempCompleteFileString = SeminarAuthorMFOTempCompleteFileString & ControlChars.CrLf & "Passmark=" & GetKey_A_FromSection_B_FromINIFileString_C("Passmark", "Module", SeminarAuthorMFOCompleteFileStringTextBox.Text)

                                                    SeminarAuthorMFOTempCompleteFileString = SeminarAuthorMFOTempCompleteFileString & ControlChars.CrLf & "ScoreDetail=" & GetKey_A_FromSection_B_FromINIFileString_C("ScoreDetail", "Module", SeminarAuthorMFOCompleteFileStringTextBox.Text)

                                                    ' The lookup is called with the same key, section
                                                    ' and source for each line. A key that needs
                                                    ' carrying over must be added here as a new line
                                                    ' with its own name and "=".
                                                    SeminarAuthorMFOTempCompleteFileString = SeminarAuthorMFOTempCompleteFileString & ControlChars.CrLf & "QuestionsReq=" & GetKey_A_FromSection_B_FromINIFileString_C("QuestionsReq", "Module", SeminarAuthorMFOCompleteFileStringTextBox.Text)

                                                    SeminarAuthorMFOTempCompleteFileString = SeminarAuthorMFOTempCompleteFileString & ControlChars.CrLf & "DateFormat=" & GetKey_A_FromSection_B_FromINIFileString_C("DateFormat", "Module", SeminarAuthorMFOCompleteFileStringTextBox.Text)

                                                    SeminarAuthorMFOTempCompleteFileString = SeminarAuthorMFOTempCompleteFileString & ControlChars.CrLf & "ScoreRevision=" & GetKey_A_FromSection_B_FromINIFileString_C("ScoreRevision", "Module", SeminarAuthorMFOCompleteFileStringTextBox.Text)

                                                    SeminarAuthorMFOTempCompleteFileString = SeminarAuthorMFOTempCompleteFileString & ControlChars.CrLf & "PageWidth=" & GetKey_A_FromSection_B_FromINIFileString_C("PageWidth", "Module", SeminarAuthorMFOCompleteFileStringTextBox.Text)

                                                    SeminarAuthorMFOTempCompleteFileString = SeminarAuthorMFOTempCompleteFileString & ControlChars.CrLf & "PageHeight=" & GetKey_A_FromSection_B_FromINIFileString_C("PageHeight", "Module", SeminarAuthorMFOCompleteFileStringTextBox.Text)

                                                    SeminarAuthorMFOTempCompleteFileString = SeminarAuthorMFOTempCompleteFileString & ControlChars.CrLf & "SectionCount=" & GetKey_A_FromSection_B_FromINIFileString_C("SectionCount", "Module", SeminarAuthorMFOCompleteFileStringTextBox.Text)

                                                    ' The box is assigned only after the final key has
                                                    ' been appended. Every lookup above therefore still
                                                    ' reads the old MFO text; assigning earlier would
                                                    ' make the later lookups read the partial string
                                                    ' being built.
                                                    SeminarAuthorMFOTempCompleteFileString = SeminarAuthorMFOTempCompleteFileString & ControlChars.CrLf & "ExportTarget=" & GetKey_A_FromSection_B_FromINIFileString_C("ExportTarget", "Module", SeminarAuthorMFOCompleteFileStringTextBox.Text)

                                                    ' Show changes to user
                                                    SeminarAuthorMFOCompleteFileStringTextBox.Text = SeminarAuthorMFOTempCompleteFileString

                                                End If

                                            End If
                                        End If

                                    End If
                                End While

                            End If

                        End If

                    End While

                Catch ex As Exception
                    ' Or empty them and disable save buttons
                    IMSManifestTitleTextBox.Text = ""
                    ' The Catch returns the form to a blank starting state. Text inputs are
                    ' cleared, the dropdowns are reset, the optional fat-manifest and custom-ID
                    ' inputs are unchecked and hidden, and the generate button and both preview
                    ' boxes are disabled and hidden.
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

                    ' Unchecking the fat-manifest and custom-ID boxes goes together with hiding
                    ' their path, ID and browse controls below, so no hidden control is left
                    ' holding a value.
                    IMSManifestFatManifestCheckBox.Checked = False
                    IMSManifestFatManifestSCOFolderFilePathTextBox.Text = ""
                    IMSManifestFatManifestSCOFolderFilePathTextBox.Enabled = False
                    IMSManifestFatManifestSCOFolderFilePathTextBox.Visible = False

                    IMSManifestCustomIDCheckBox.Checked = False
                    IMSManifestCustomIDTextBox.Text = ""
                    IMSManifestCustomIDTextBox.Enabled = False
                    IMSManifestCustomIDTextBox.Visible = False

                    IMSManifestFatManifestBrowseButton.Enabled = False
                    IMSManifestFatManifestBrowseButton.Visible = False

                    GenerateProjectFilesButton.Enabled = False
                    GenerateProjectFilesButton.Visible = False

                    ' Disabling and hiding both preview boxes makes the opening
                    ' enabled-and-visible test of this method fail on later calls, until other
                    ' code shows the boxes again.
                    IMSManifestCompleteFileStringTextBox.Enabled = False
                    IMSManifestCompleteFileStringTextBox.Visible = False
                    IMSManifestCompleteFileStringTextBox.Text = ""

                    SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
                    SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
                    SeminarAuthorMFOCompleteFileStringTextBox.Text = ""

                    ' Show problems to user
                    IMSManifestTitleFeedbackLabel.ForeColor = Color.FromArgb(255, 0, 0)
                    ' Each feedback label is given the same red marker character. The labels that
                    ' belong to the optional fat-manifest and custom-ID inputs are also disabled
                    ' and hidden, matching their hidden inputs.
                    IMSManifestTitleFeedbackLabel.Text = Chr(251)
                    IMSManifestLaunchPageFeedbackLabel.ForeColor = Color.FromArgb(255, 0, 0)
                    IMSManifestLaunchPageFeedbackLabel.Text = Chr(251)
                    IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.ForeColor = Color.FromArgb(255, 0, 0)
                    IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Text = Chr(251)
                    IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Enabled = False
                    IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Visible = False
                    IMSManifestCustomIDFeedbackLabel.ForeColor = Color.FromArgb(255, 0, 0)
                    IMSManifestCustomIDFeedbackLabel.Text = Chr(251)
                    IMSManifestCustomIDFeedbackLabel.Enabled = False
                    IMSManifestCustomIDFeedbackLabel.Visible = False
                    ' With both save menu items disabled, neither save can be started from these
                    ' items until other code re-enables them.
                    FileSaveIMSManifestMenuItem.Enabled = False
                    FileSaveSeminarAuthorMFOMenuItem.Enabled = False

                    ' Two line breaks put one blank line between the heading and the detail. The
                    ' save messages below use the same layout.
                    Dim ErrorString As String = "Error re-parsing XML!"
                    ErrorString = ErrorString & ControlChars.NewLine
                    ErrorString = ErrorString & ControlChars.NewLine & "The generated XML failed validation."

                    MessageBox.Show(ErrorString, "Error Re-Parsing XML!", MessageBoxButtons.OK, MessageBoxIcon.Warning)

                End Try
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns True only when the dialog was accepted, the chosen path passed every check, and a
    ''' file is found at that path after writing. Every other outcome returns False, with a warning
    ''' box for each failure except a cancelled dialog. The text written is the manifest box after
    ''' GetSanitisedNewLineTextStringFromTextString. On success the IMS manifest save menu item is
    ''' disabled.
    ''' </summary>
    Private Function DoIMSManifestSave() As Boolean

        ' Declare local variables for IMS Manifest save
        Dim FileSaveOK As Boolean = False

        ' Set up Save File Dialog
        Dim SaveIMSManifestDialog As New System.Windows.Forms.SaveFileDialog()
        ' The filter pattern is the literal file name, so the dialog lists only files named
        ' imsmanifest.xml. The user can still type any other name, which is why the name is
        ' checked again after the dialog closes.
        SaveIMSManifestDialog.Filter = "Manifest File|imsmanifest.xml"
        SaveIMSManifestDialog.FileName = "imsmanifest.xml"
        ' RestoreDirectory puts the process's current directory back when the dialog closes, so
        ' browsing here does not move relative paths used elsewhere.
        SaveIMSManifestDialog.RestoreDirectory = True

        ' Show Save File Dialog
        If SaveIMSManifestDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            ' Convert UNC Network Path To Drive Location if found
            If IsFilePathValid(SaveIMSManifestDialog.FileName) = False Then
                ' A path that fails IsFilePathValid is tried as a UNC path. The server path found
                ' for it replaces FileName only if it is non-empty and itself passes
                ' IsFilePathValid. Otherwise FileName is left as it was, the checks below reject
                ' it, and it reaches the UNC message if it still passes IsUNCPathValid.
                If IsUNCPathValid(SaveIMSManifestDialog.FileName) = True Then
                    Dim ServerFilePath As String = GetFullServerFilePathForUNCPath(SaveIMSManifestDialog.FileName)
                    If ServerFilePath <> Nothing Then
                        If ServerFilePath <> "" Then
                            If IsFilePathValid(ServerFilePath) = True Then
                                SaveIMSManifestDialog.FileName = ServerFilePath
                            End If
                        End If
                    End If
                End If
            End If

            ' Check file path is valid
            If IsFilePathValid(SaveIMSManifestDialog.FileName) = True Then

                ' Check filename is valid
                If IsFilenameValid(GetEndFilenameFromCompleteFilePath(SaveIMSManifestDialog.FileName).ToLower) = True Then

                    ' Check filename is correct
                    If GetEndFilenameFromCompleteFilePath(SaveIMSManifestDialog.FileName).ToLower = "imsmanifest.xml" Then

                        ' Don't over write - Safeguard
                        If DoesFileExistAtFullServerFilePath(SaveIMSManifestDialog.FileName) <> True Then
                            ' The folder is everything before the last backslash or slash. For example,
                            ' "C:\Course\imsmanifest.xml" gives "C:\Course". The file name is
                            ' passed separately.
                            Dim TargetFolder As String = SaveIMSManifestDialog.FileName
                            ' LastIndexOfAny cuts at whichever separator comes last, so a mixed
                            ' form such as C:/Course\imsmanifest.xml still splits before the file
                            ' name. If the name holds neither separator, the whole name is passed
                            ' on unchanged as the folder.
                            If TargetFolder.IndexOfAny("\/".ToCharArray) <> -1 Then
                                TargetFolder = TargetFolder.Substring(0, TargetFolder.LastIndexOfAny("\/".ToCharArray))
                            End If

                            ' The name handed to the create call is the fixed literal, not the
                            ' dialog's end name. A name such as IMSManifest.XML, which passed the
                            ' lowercased check above, is therefore written as imsmanifest.xml.
                            If CreateTextFilename_A_AtFullServerFilePath_B_WithContents_C("imsmanifest.xml", TargetFolder, GetSanitisedNewLineTextStringFromTextString(Me.IMSManifestCompleteFileStringTextBox.Text)) = True Then
                                ' A True from the create call is not enough on its own. The file
                                ' must also be found at the dialog's path before the save counts
                                ' as done; otherwise the permission warning is shown and False is
                                ' returned.
                                If DoesFileExistAtFullServerFilePath(SaveIMSManifestDialog.FileName) = True Then
                                    FileSaveOK = True

                                    Dim SavedString As String = "IMS Manifest file saved successfully."

                                    MessageBox.Show(SavedString, "IMS Manifest Saved Successfully", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    ' The menu item is disabled only on this success path. Every
                                    ' failure path leaves it as it was, so the user can retry.
                                    FileSaveIMSManifestMenuItem.Enabled = False
                                Else
                                    ' Create reported success but no file is found at the chosen
                                    ' path. Like every failure path, this one shows its own
                                    ' message box.
                                    FileSaveOK = False

                                    Dim ProblemSavingString As String = "Error saving IMS Manifest!"
                                    ProblemSavingString = ProblemSavingString & ControlChars.NewLine
                                    ProblemSavingString = ProblemSavingString & ControlChars.NewLine & "Please check you have permission to save to this location & try again."

                                    MessageBox.Show(ProblemSavingString, "Problem Saving!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                End If
                            Else
                                ' The create call itself reported failure, so no existence check
                                ' is made.
                                FileSaveOK = False

                                Dim ProblemSavingString As String = "Error saving IMS Manifest!"
                                ProblemSavingString = ProblemSavingString & ControlChars.NewLine
                                ProblemSavingString = ProblemSavingString & ControlChars.NewLine & "Please check you have permission to save to this location & try again."

                                MessageBox.Show(ProblemSavingString, "Problem Saving!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            End If
                        Else
                            ' An existing file is deleted before anything is written, rather than
                            ' being written over. If the delete reports failure, or the file is
                            ' still found afterwards, the overwrite warning is shown and nothing
                            ' is written.
                            If DeleteFileAtFullServerFilePath(SaveIMSManifestDialog.FileName) = True Then
                                If DoesFileExistAtFullServerFilePath(SaveIMSManifestDialog.FileName) <> True Then
                                    ' From here the steps repeat the branch for a new file above.
                                    ' A change to how the folder is derived, or how the file is
                                    ' written and confirmed, must be made in both places.
                                    Dim TargetFolder As String = SaveIMSManifestDialog.FileName
                                    If TargetFolder.IndexOfAny("\/".ToCharArray) <> -1 Then
                                        TargetFolder = TargetFolder.Substring(0, TargetFolder.LastIndexOfAny("\/".ToCharArray))
                                    End If

                                    If CreateTextFilename_A_AtFullServerFilePath_B_WithContents_C("imsmanifest.xml", TargetFolder, GetSanitisedNewLineTextStringFromTextString(Me.IMSManifestCompleteFileStringTextBox.Text)) = True Then
                                        If DoesFileExistAtFullServerFilePath(SaveIMSManifestDialog.FileName) = True Then
                                            FileSaveOK = True

                                            Dim SavedString As String = "IMS Manifest file saved successfully."

                                            MessageBox.Show(SavedString, "IMS Manifest Saved Successfully", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                            FileSaveIMSManifestMenuItem.Enabled = False
                                        Else
                                            FileSaveOK = False

                                            Dim ProblemSavingString As String = "Error saving IMS Manifest!"
                                            ProblemSavingString = ProblemSavingString & ControlChars.NewLine
                                            ProblemSavingString = ProblemSavingString & ControlChars.NewLine & "Please check you have permission to save to this location & try again."

                                            MessageBox.Show(ProblemSavingString, "Problem Saving!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                        End If
                                    Else
                                        FileSaveOK = False

                                        Dim ProblemSavingString As String = "Error saving IMS Manifest!"
                                        ProblemSavingString = ProblemSavingString & ControlChars.NewLine
                                        ProblemSavingString = ProblemSavingString & ControlChars.NewLine & "Please check you have permission to save to this location & try again."

                                        MessageBox.Show(ProblemSavingString, "Problem Saving!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    End If
                                Else
                                    ' The delete reported success, but the file is still found at
                                    ' the path, so the write is not attempted.
                                    FileSaveOK = False

                                    Dim ProblemSavingString As String = "Error saving IMS Manifest!"
                                    ProblemSavingString = ProblemSavingString & ControlChars.NewLine
                                    ProblemSavingString = ProblemSavingString & ControlChars.NewLine & "Unable to overwrite previous file."

                                    MessageBox.Show(ProblemSavingString, "Problem Saving!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                End If
                            Else
                                ' The delete call reported failure, and the message is the same as
                                ' the one for a file still present after deletion.
                                FileSaveOK = False

                                Dim ProblemSavingString As String = "Error saving IMS Manifest!"
                                ProblemSavingString = ProblemSavingString & ControlChars.NewLine
                                ProblemSavingString = ProblemSavingString & ControlChars.NewLine & "Unable to overwrite previous file."

                                MessageBox.Show(ProblemSavingString, "Problem Saving!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            End If
                        End If
                    ElseIf GetFileExtensionFromFilename(GetEndFilenameFromCompleteFilePath(SaveIMSManifestDialog.FileName).ToLower).ToLower = ".xml" Then
                        'Wrong Filename
                        FileSaveOK = False

                        ' Reached when the end name passed IsFilenameValid but is not
                        ' imsmanifest.xml and has the extension .xml, for example manifest.xml, so
                        ' the message names the required file. Any other extension, such as
                        ' manifest.txt, falls to the next Else and its combined message.
                        Dim FilenameString As String = "Invalid Filename!"
                        FilenameString = FilenameString & ControlChars.NewLine
                        FilenameString = FilenameString & ControlChars.NewLine & "The filename must be called " & ControlChars.Quote & "imsmanifest.xml" & ControlChars.Quote & "!"

                        MessageBox.Show(FilenameString, "Invalid Filename!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Else
                        'Wrong Filename + Extension
                        FileSaveOK = False

                        ' The name is neither imsmanifest.xml nor any .xml file. Nothing is
                        ' written and False is returned.
                        Dim FilenameAndExtensionString As String = "Invalid Filename!"
                        FilenameAndExtensionString = FilenameAndExtensionString & ControlChars.NewLine
                        FilenameAndExtensionString = FilenameAndExtensionString & ControlChars.NewLine & "The file must be an XML file and must be named imsmanifest.xml!"

                        MessageBox.Show(FilenameAndExtensionString, "Invalid Filename!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                Else
                    'Bad filename
                    FileSaveOK = False

                    ' IsFilenameValid rejected the lowercased end name, so no name or extension
                    ' comparison is attempted.
                    Dim BadFilenameString As String = "Invalid Filename!"
                    BadFilenameString = BadFilenameString & ControlChars.NewLine
                    BadFilenameString = BadFilenameString & ControlChars.NewLine & "Please select an alternate filename & try again."

                    MessageBox.Show(BadFilenameString, "Invalid Filename!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            ElseIf IsUNCPathValid(SaveIMSManifestDialog.FileName) = True Then
                'UNCPath
                FileSaveOK = False

                ' Reached when the path is still not a valid file path after the mapping attempt
                ' at the top, but passes IsUNCPathValid. This means no usable drive path was found
                ' for it.
                Dim UNCPathString As String = "UNC Network Paths are not supported!"
                UNCPathString = UNCPathString & ControlChars.NewLine
                UNCPathString = UNCPathString & ControlChars.NewLine & "Please select an alternate location & try again."

                MessageBox.Show(UNCPathString, "UNC Network Path!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                'Bad File Path
                FileSaveOK = False

                ' The path passed neither IsFilePathValid nor IsUNCPathValid, so the user is asked
                ' to pick another location.
                Dim BadFilePathString As String = "Invalid File Path!"
                BadFilePathString = BadFilePathString & ControlChars.NewLine
                BadFilePathString = BadFilePathString & ControlChars.NewLine & "Please select an alternate location & try again."

                MessageBox.Show(BadFilePathString, "Invalid File Path!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Else
            ' A cancelled or closed dialog returns False without any message.
            FileSaveOK = False
        End If

        ' Every branch above assigns FileSaveOK explicitly, so the result is set by the path
        ' actually taken rather than by the initial False.
        Return FileSaveOK

    End Function

    ''' <summary>
    ''' Saves the MFO box to a file named after its [Module] ModuleID plus .mfo; for example,
    ''' ModuleID=ABC123 gives ABC123.mfo. The ModuleID is looked up again at each use rather than
    ''' held in a variable, so every check, the message text and the write all read the box as it
    ''' stands. Returns True only when a file is found at the chosen path after writing. An empty
    ''' ModuleID, a ModuleID that does not form a valid file name, or a cancelled dialog returns
    ''' False with no message, and each later failure shows a warning.
    ''' </summary>
    Private Function DoSeminarAuthorMFOSave() As Boolean

        ' Declare local variables for Seminar Author MFO save
        Dim FileSaveOK As Boolean = False

        ' Both this test and the next reject a ModuleID lookup that gives no text, and either way
        ' the chain ends in a silent False before any dialog opens.
        If GetKey_A_FromSection_B_FromINIFileString_C("ModuleID", "Module", SeminarAuthorMFOCompleteFileStringTextBox.Text) <> Nothing Then
            If GetKey_A_FromSection_B_FromINIFileString_C("ModuleID", "Module", SeminarAuthorMFOCompleteFileStringTextBox.Text) <> "" Then
                'Check its going overwrite or make a file with the correct name!
                If IsFilenameValid(GetKey_A_FromSection_B_FromINIFileString_C("ModuleID", "Module", SeminarAuthorMFOCompleteFileStringTextBox.Text) & ".mfo") = True Then
                    ' Set up Save File Dialog
                    Dim SaveSeminarAuthorMFODialog As New System.Windows.Forms.SaveFileDialog()
                    ' The filter and the default name both come from the ModuleID, so the dialog
                    ' offers exactly the file name that the equality test further down demands.
                    SaveSeminarAuthorMFODialog.Filter = "MFO File|" & GetKey_A_FromSection_B_FromINIFileString_C("ModuleID", "Module", SeminarAuthorMFOCompleteFileStringTextBox.Text) & ".mfo"
                    SaveSeminarAuthorMFODialog.FileName = GetKey_A_FromSection_B_FromINIFileString_C("ModuleID", "Module", SeminarAuthorMFOCompleteFileStringTextBox.Text) & ".mfo"
                    ' As in the manifest save, the current directory is put back after the dialog
                    ' closes.
                    SaveSeminarAuthorMFODialog.RestoreDirectory = True

                    ' Show Save File Dialog
                    If SaveSeminarAuthorMFODialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                        ' Convert UNC Network Path To Drive Location if found
                        If IsFilePathValid(SaveSeminarAuthorMFODialog.FileName) = False Then
                            ' This is the same UNC-to-drive mapping as in the manifest save.
                            ' FileName is replaced only by a non-empty server path that passes
                            ' IsFilePathValid.
                            If IsUNCPathValid(SaveSeminarAuthorMFODialog.FileName) = True Then
                                Dim ServerFilePath As String = GetFullServerFilePathForUNCPath(SaveSeminarAuthorMFODialog.FileName)
                                If ServerFilePath <> Nothing Then
                                    If ServerFilePath <> "" Then
                                        If IsFilePathValid(ServerFilePath) = True Then
                                            SaveSeminarAuthorMFODialog.FileName = ServerFilePath
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        ' Check file path is valid
                        If IsFilePathValid(SaveSeminarAuthorMFODialog.FileName) = True Then

                            ' Check filename is valid
                            If IsFilenameValid(GetEndFilenameFromCompleteFilePath(SaveSeminarAuthorMFODialog.FileName).ToLower) = True Then

                                ' Check filename is correct
                                If GetFileExtensionFromFilename(GetEndFilenameFromCompleteFilePath(SaveSeminarAuthorMFODialog.FileName).ToLower).ToLower = ".mfo" Then
                                    'Check filename matches ModuleID (looks for [Module]ModuleID=<MODULEID>)
                                    If GetEndFilenameFromCompleteFilePath(SaveSeminarAuthorMFODialog.FileName) = GetKey_A_FromSection_B_FromINIFileString_C("ModuleID", "Module", SeminarAuthorMFOCompleteFileStringTextBox.Text) & ".mfo" Then

                                        ' Don't over write - Safeguard
                                        If DoesFileExistAtFullServerFilePath(SaveSeminarAuthorMFODialog.FileName) <> True Then
                                            ' The folder is everything before the last backslash or slash,
                                            ' as for the manifest save.
                                            Dim TargetFolder As String = SaveSeminarAuthorMFODialog.FileName
                                            ' The folder is derived exactly as in the manifest
                                            ' save, cutting at the last backslash or slash.
                                            If TargetFolder.IndexOfAny("\/".ToCharArray) <> -1 Then
                                                TargetFolder = TargetFolder.Substring(0, TargetFolder.LastIndexOfAny("\/".ToCharArray))
                                            End If

                                            ' The written name is rebuilt from the ModuleID rather
                                            ' than taken from the dialog. It refers to the same
                                            ' file as the dialog path checked next because the
                                            ' equality test above required the end name to match
                                            ' ModuleID plus .mfo.
                                            If CreateTextFilename_A_AtFullServerFilePath_B_WithContents_C(GetKey_A_FromSection_B_FromINIFileString_C("ModuleID", "Module", SeminarAuthorMFOCompleteFileStringTextBox.Text) & ".mfo", TargetFolder, GetSanitisedNewLineTextStringFromTextString(Me.SeminarAuthorMFOCompleteFileStringTextBox.Text)) = True Then
                                                ' As in the manifest save, success also requires the
                                                ' file to be found at the dialog's path after the
                                                ' create call reports True.
                                                If DoesFileExistAtFullServerFilePath(SaveSeminarAuthorMFODialog.FileName) = True Then
                                                    FileSaveOK = True

                                                    Dim SavedString As String = "MFO File saved successfully."

                                                    MessageBox.Show(SavedString, "MFO File Saved Successfully", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                    ' Only the MFO menu item is disabled, and the
                                                    ' manifest save item is left as it was.
                                                    FileSaveSeminarAuthorMFOMenuItem.Enabled = False
                                                Else
                                                    FileSaveOK = False

                                                    Dim ProblemSavingString As String = "Error saving MFO File!"
                                                    ProblemSavingString = ProblemSavingString & ControlChars.NewLine
                                                    ProblemSavingString = ProblemSavingString & ControlChars.NewLine & "Please check you have permission to save to this location & try again."

                                                    MessageBox.Show(ProblemSavingString, "Problem Saving!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                                End If
                                            Else
                                                FileSaveOK = False

                                                Dim ProblemSavingString As String = "Error saving MFO File!"
                                                ProblemSavingString = ProblemSavingString & ControlChars.NewLine
                                                ProblemSavingString = ProblemSavingString & ControlChars.NewLine & "Please check you have permission to save to this location & try again."

                                                MessageBox.Show(ProblemSavingString, "Problem Saving!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                            End If
                                        Else
                                            ' An existing file is deleted and then recreated,
                                            ' mirroring the manifest save. This includes the
                                            ' second existence check that confirms the delete
                                            ' before writing.
                                            If DeleteFileAtFullServerFilePath(SaveSeminarAuthorMFODialog.FileName) = True Then
                                                If DoesFileExistAtFullServerFilePath(SaveSeminarAuthorMFODialog.FileName) <> True Then
                                                    ' This block repeats the new-file branch above, so
                                                    ' changes to the folder, name or content passed to
                                                    ' the create call must be made in both.
                                                    Dim TargetFolder As String = SaveSeminarAuthorMFODialog.FileName
                                                    If TargetFolder.IndexOfAny("\/".ToCharArray) <> -1 Then
                                                        TargetFolder = TargetFolder.Substring(0, TargetFolder.LastIndexOfAny("\/".ToCharArray))
                                                    End If

                                                    If CreateTextFilename_A_AtFullServerFilePath_B_WithContents_C(GetKey_A_FromSection_B_FromINIFileString_C("ModuleID", "Module", SeminarAuthorMFOCompleteFileStringTextBox.Text) & ".mfo", TargetFolder, GetSanitisedNewLineTextStringFromTextString(Me.SeminarAuthorMFOCompleteFileStringTextBox.Text)) = True Then
                                                        If DoesFileExistAtFullServerFilePath(SaveSeminarAuthorMFODialog.FileName) = True Then
                                                            FileSaveOK = True

                                                            Dim SavedString As String = "MFO File saved successfully."

                                                            MessageBox.Show(SavedString, "MFO File Saved Successfully", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                            FileSaveSeminarAuthorMFOMenuItem.Enabled = False
                                                        Else
                                                            FileSaveOK = False

                                                            Dim ProblemSavingString As String = "Error saving MFO File!"
                                                            ProblemSavingString = ProblemSavingString & ControlChars.NewLine
                                                            ProblemSavingString = ProblemSavingString & ControlChars.NewLine & "Please check you have permission to save to this location & try again."

                                                            MessageBox.Show(ProblemSavingString, "Problem Saving!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                                        End If
                                                    Else
                                                        FileSaveOK = False

                                                        Dim ProblemSavingString As String = "Error saving MFO File!"
                                                        ProblemSavingString = ProblemSavingString & ControlChars.NewLine
                                                        ProblemSavingString = ProblemSavingString & ControlChars.NewLine & "Please check you have permission to save to this location & try again."

                                                        MessageBox.Show(ProblemSavingString, "Problem Saving!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                                    End If
                                                Else
                                                    ' The delete reported success, but the file is still
                                                    ' found, so nothing is written.
                                                    FileSaveOK = False

                                                    Dim ProblemSavingString As String = "Error saving MFO File!"
                                                    ProblemSavingString = ProblemSavingString & ControlChars.NewLine
                                                    ProblemSavingString = ProblemSavingString & ControlChars.NewLine & "Unable to overwrite previous file."

                                                    MessageBox.Show(ProblemSavingString, "Problem Saving!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                                End If
                                            Else
                                                ' The delete call reported failure. The same
                                                ' overwrite message is shown as for a file still
                                                ' present after deletion.
                                                FileSaveOK = False

                                                Dim ProblemSavingString As String = "Error saving MFO File!"
                                                ProblemSavingString = ProblemSavingString & ControlChars.NewLine
                                                ProblemSavingString = ProblemSavingString & ControlChars.NewLine & "Unable to overwrite previous file."

                                                MessageBox.Show(ProblemSavingString, "Problem Saving!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                            End If
                                        End If
                                    Else
                                        'Wrong Filename
                                        FileSaveOK = False

                                        ' Reached when the extension is .mfo but the end name
                                        ' differs from ModuleID plus .mfo. Unlike the extension
                                        ' test, this comparison uses the end name without
                                        ' lowercasing it.
                                        Dim FilenameString As String = "Invalid Filename!"
                                        FilenameString = FilenameString & ControlChars.NewLine
                                        ' The message quotes the expected name built from the
                                        ' current ModuleID, for example "ABC123.mfo", so the user
                                        ' sees exactly what to type.
                                        FilenameString = FilenameString & ControlChars.NewLine & "The file (based on your selections) must be called " & ControlChars.Quote & GetKey_A_FromSection_B_FromINIFileString_C("ModuleID", "Module", SeminarAuthorMFOCompleteFileStringTextBox.Text) & ".mfo" & ControlChars.Quote & "!"

                                        MessageBox.Show(FilenameString, "Invalid Filename!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    End If
                                Else
                                    'Wrong Extension
                                    FileSaveOK = False

                                    ' Reached for any extension that is not .mfo once lowercased.
                                    ' A name ending in .MFO passes that test and never reaches
                                    ' here.
                                    Dim ExtensionString As String = "Invalid Filename!"
                                    ExtensionString = ExtensionString & ControlChars.NewLine
                                    ExtensionString = ExtensionString & ControlChars.NewLine & "The file must be a MFO file!"

                                    MessageBox.Show(ExtensionString, "Invalid Filename!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                End If
                            Else
                                'Bad filename
                                FileSaveOK = False

                                ' IsFilenameValid rejected the lowercased end name chosen in the
                                ' dialog, even though ModuleID plus .mfo passed the same check
                                ' before the dialog opened.
                                Dim BadFilenameString As String = "Invalid Filename!"
                                BadFilenameString = BadFilenameString & ControlChars.NewLine
                                BadFilenameString = BadFilenameString & ControlChars.NewLine & "Please select an alternate filename & try again."

                                MessageBox.Show(BadFilenameString, "Invalid Filename!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            End If
                        ElseIf IsUNCPathValid(SaveSeminarAuthorMFODialog.FileName) = True Then
                            'UNCPath
                            FileSaveOK = False

                            ' The path is still a UNC path that could not be mapped to a valid
                            ' drive path, so nothing is written.
                            Dim UNCPathString As String = "UNC Network Paths are not supported!"
                            UNCPathString = UNCPathString & ControlChars.NewLine
                            UNCPathString = UNCPathString & ControlChars.NewLine & "Please select an alternate location & try again."

                            MessageBox.Show(UNCPathString, "UNC Network Path!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Else
                            'Bad File Path
                            FileSaveOK = False

                            ' The path passed neither IsFilePathValid nor IsUNCPathValid.
                            Dim BadFilePathString As String = "Invalid File Path!"
                            BadFilePathString = BadFilePathString & ControlChars.NewLine
                            BadFilePathString = BadFilePathString & ControlChars.NewLine & "Please select an alternate location & try again."

                            MessageBox.Show(BadFilePathString, "Invalid File Path!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If
                    Else
                        ' A cancelled or closed dialog returns False without a message.
                        FileSaveOK = False
                    End If
                Else

                    ' ModuleID plus .mfo failed IsFilenameValid, so the method returns False
                    ' without showing the dialog or any message.
                    FileSaveOK = False
                End If
            Else

                FileSaveOK = False
            End If
        Else

            ' The ModuleID lookup gave no text, so nothing is shown and False is returned.
            FileSaveOK = False
        End If

        ' The caller gets True only from the two success branches that found the written file at
        ' the dialog's path.
        Return FileSaveOK

    End Function

#End Region
#End Region

End Class
