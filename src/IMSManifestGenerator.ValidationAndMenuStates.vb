' Validates the manifest generator form's inputs and keeps its menus in step with the state of its
' text boxes. CanTheGenerateButtonBeEnabled checks the title and the launch page. When their check
' boxes are ticked, it also checks the SCO folder path and the custom ID. It paints a blue or red
' marker beside each field and returns whether every active check passed. The SCORM version and
' extension menu handlers change a generation setting, then hide the tab control and both output
' text boxes and clear their text, so output built under the old setting does not stay on screen.
' The context menu Opening handlers enable each edit command only when it can act on its text box
' at that moment, and the Undo click handler calls Undo only when CanUndo allows it.
Imports Microsoft.Win32
Imports System.IO
Imports System.DirectoryServices
Imports System.ServiceProcess

Partial Public Class IMSManifestGenerator
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs every check in turn rather than stopping at the first failure, so each feedback label
    ''' is repainted on every call even after an earlier field has already failed. The Boolean
    ''' result is the AND of all active checks. The optional SCO folder and custom ID sections only
    ''' count while their check boxes are ticked.
    ''' </summary>
    Private Function CanTheGenerateButtonBeEnabled() As Boolean

        ' Starts True, and each failing branch sets it to False; nothing sets it back to True, so
        ' one failure in any section makes the whole result False.
        Dim CanTheGenerateButtonBeEnabledFlag As Boolean
        CanTheGenerateButtonBeEnabledFlag = True

        ' In Visual Basic a string compared with = Nothing is also True for an empty string, so an
        ' empty title takes the outer Else. A title of only spaces is not empty and passes.
        If Not IMSManifestTitleTextBox.Text = Nothing Then

            If Not IMSManifestTitleTextBox.Text = "" Then

                ' Blue with character 252 marks a field as passing, and red with character 251
                ' marks it as failing; every feedback label in this method uses the same pairing.
                IMSManifestTitleFeedbackLabel.ForeColor = Color.FromArgb(0, 0, 255)
                IMSManifestTitleFeedbackLabel.Text = Chr(252)

            Else

                CanTheGenerateButtonBeEnabledFlag = False

                IMSManifestTitleFeedbackLabel.ForeColor = Color.FromArgb(255, 0, 0)
                IMSManifestTitleFeedbackLabel.Text = Chr(251)

            End If

        Else

            CanTheGenerateButtonBeEnabledFlag = False

            IMSManifestTitleFeedbackLabel.ForeColor = Color.FromArgb(255, 0, 0)
            IMSManifestTitleFeedbackLabel.Text = Chr(251)

        End If

        ' The launch page passes either as a plain file name or relative path, or, failing that,
        ' as a query-bearing address without a scheme; every other value is marked red.
        If Not IMSManifestLaunchPageTextBox.Text = Nothing Then

            If Not IMSManifestLaunchPageTextBox.Text = "" Then

                ' Passes if the whole text is a valid file name. It also passes if the text has no
                ' backslash, the text prefixed with x:\ and with forward slashes turned into
                ' backslashes is a valid path, and that path's last segment is a valid file name.
                ' For example, content/start.htm is checked as x:\content\start.htm and then
                ' start.htm. Or and And here do not short-circuit, so all helper calls in the
                ' condition run.
                If (GlobalLibraryDLL.IsFilenameValid(IMSManifestLaunchPageTextBox.Text) = True) Or ((Not IMSManifestLaunchPageTextBox.Text.IndexOf("\") <> -1) And (GlobalLibraryDLL.IsFilePathValid("x:\" & Replace(IMSManifestLaunchPageTextBox.Text, "/", "\")) = True) And (GlobalLibraryDLL.IsFilenameValid(GlobalLibraryDLL.GetEndFilenameFromCompleteFilePath("x:\" & Replace(IMSManifestLaunchPageTextBox.Text, "/", "\"))) = True)) Then

                    IMSManifestLaunchPageFeedbackLabel.ForeColor = Color.FromArgb(0, 0, 255)
                    IMSManifestLaunchPageFeedbackLabel.Text = Chr(252)

                Else

                    ' Reached only when the file and path tests above failed. A value without a
                    ' question mark is rejected at once, so only values that carry a query string
                    ' get the URL test below.
                    If IMSManifestLaunchPageTextBox.Text.IndexOf("?") <> -1 Then

                        If Not IMSManifestLaunchPageTextBox.Text.IndexOf("\") <> -1 Then

                            ' Substring(0, 1) reads the first character; the text is known to be
                            ' non-empty here. A leading slash is rejected, so /page.htm?x=1 goes
                            ' red.
                            If Not (IMSManifestLaunchPageTextBox.Text.Substring(0, 1) = "/") Then

                                ' A value that is only a query, such as ?x=1, is rejected because
                                ' it names no page before the question mark.
                                If Not (IMSManifestLaunchPageTextBox.Text.Substring(0, 1) = "?") Then

                                    If Not ((IMSManifestLaunchPageTextBox.Text.ToLower.StartsWith("http://", StringComparison.Ordinal)) Or (IMSManifestLaunchPageTextBox.Text.ToLower.StartsWith("https://", StringComparison.Ordinal)) Or (IMSManifestLaunchPageTextBox.Text.ToLower.StartsWith("file://", StringComparison.Ordinal))) Then

                                        If GlobalLibraryDLL.IsURLValid("http://" & IMSManifestLaunchPageTextBox.Text) Then

                                            IMSManifestLaunchPageFeedbackLabel.ForeColor = Color.FromArgb(0, 0, 255)
                                            IMSManifestLaunchPageFeedbackLabel.Text = Chr(252)

                                        Else

                                            CanTheGenerateButtonBeEnabledFlag = False

                                            IMSManifestLaunchPageFeedbackLabel.ForeColor = Color.FromArgb(255, 0, 0)
                                            IMSManifestLaunchPageFeedbackLabel.Text = Chr(251)

                                        End If

                                    Else

                                        CanTheGenerateButtonBeEnabledFlag = False

                                        IMSManifestLaunchPageFeedbackLabel.ForeColor = Color.FromArgb(255, 0, 0)
                                        IMSManifestLaunchPageFeedbackLabel.Text = Chr(251)

                                    End If

                                Else

                                    CanTheGenerateButtonBeEnabledFlag = False

                                    IMSManifestLaunchPageFeedbackLabel.ForeColor = Color.FromArgb(255, 0, 0)
                                    IMSManifestLaunchPageFeedbackLabel.Text = Chr(251)

                                End If

                            Else

                                CanTheGenerateButtonBeEnabledFlag = False

                                IMSManifestLaunchPageFeedbackLabel.ForeColor = Color.FromArgb(255, 0, 0)
                                IMSManifestLaunchPageFeedbackLabel.Text = Chr(251)

                            End If

                        Else

                            CanTheGenerateButtonBeEnabledFlag = False

                            IMSManifestLaunchPageFeedbackLabel.ForeColor = Color.FromArgb(255, 0, 0)
                            IMSManifestLaunchPageFeedbackLabel.Text = Chr(251)

                        End If

                    Else

                        CanTheGenerateButtonBeEnabledFlag = False

                        IMSManifestLaunchPageFeedbackLabel.ForeColor = Color.FromArgb(255, 0, 0)
                        IMSManifestLaunchPageFeedbackLabel.Text = Chr(251)

                    End If

                End If

            Else

                CanTheGenerateButtonBeEnabledFlag = False

                IMSManifestLaunchPageFeedbackLabel.ForeColor = Color.FromArgb(255, 0, 0)
                IMSManifestLaunchPageFeedbackLabel.Text = Chr(251)

            End If

        Else

            CanTheGenerateButtonBeEnabledFlag = False

            IMSManifestLaunchPageFeedbackLabel.ForeColor = Color.FromArgb(255, 0, 0)
            IMSManifestLaunchPageFeedbackLabel.Text = Chr(251)

        End If

        ' The SCO folder is validated only while the fat manifest option is ticked. When it is
        ' unticked this method leaves the folder label's colour, text and visibility as they were.
        If IMSManifestFatManifestCheckBox.Checked = True Then

            If Not IMSManifestFatManifestSCOFolderFilePathTextBox.Text = Nothing Then

                If Not IMSManifestFatManifestSCOFolderFilePathTextBox.Text = "" Then

                    ' A syntax check on the path comes first, so the directory lookup below only
                    ' runs for a path that is well formed.
                    If GlobalLibraryDLL.IsFilePathValid(IMSManifestFatManifestSCOFolderFilePathTextBox.Text) = True Then

                        ' The folder must also exist at the given path; a well-formed path to a
                        ' missing directory still turns the label red and blocks generation.
                        If GlobalLibraryDLL.DoesDirectoryExistAtFullServerFilePath(IMSManifestFatManifestSCOFolderFilePathTextBox.Text) = True Then

                            IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.ForeColor = Color.FromArgb(0, 0, 255)
                            IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Text = Chr(252)
                            ' The label is enabled and made visible in every outcome of this
                            ' section, so ticking the check box always reveals a verdict on the
                            ' next call.
                            IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Enabled = True
                            IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Visible = True

                        Else

                            CanTheGenerateButtonBeEnabledFlag = False

                            IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.ForeColor = Color.FromArgb(255, 0, 0)
                            IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Text = Chr(251)
                            IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Enabled = True
                            IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Visible = True

                        End If

                    Else

                        CanTheGenerateButtonBeEnabledFlag = False

                        IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.ForeColor = Color.FromArgb(255, 0, 0)
                        IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Text = Chr(251)
                        IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Enabled = True
                        IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Visible = True

                    End If

                Else

                    CanTheGenerateButtonBeEnabledFlag = False

                    IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.ForeColor = Color.FromArgb(255, 0, 0)
                    IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Text = Chr(251)
                    IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Enabled = True
                    IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Visible = True

                End If

            Else

                CanTheGenerateButtonBeEnabledFlag = False

                IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.ForeColor = Color.FromArgb(255, 0, 0)
                IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Text = Chr(251)
                IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Enabled = True
                IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Visible = True

            End If

        End If

        ' The custom ID is checked only while its check box is ticked; otherwise its label is left
        ' untouched and the ID does not affect the result.
        If IMSManifestCustomIDCheckBox.Checked = True Then

            If Not IMSManifestCustomIDTextBox.Text = Nothing Then

                If Not IMSManifestCustomIDTextBox.Text = "" Then

                    ' The format rule for an acceptable ID lives in IsCustomModuleIDValid; this
                    ' method only maps its answer to the label and the flag.
                    If IsCustomModuleIDValid(IMSManifestCustomIDTextBox.Text) = True Then

                        IMSManifestCustomIDFeedbackLabel.ForeColor = Color.FromArgb(0, 0, 255)
                        IMSManifestCustomIDFeedbackLabel.Text = Chr(252)
                        IMSManifestCustomIDFeedbackLabel.Enabled = True
                        IMSManifestCustomIDFeedbackLabel.Visible = True

                    Else

                        CanTheGenerateButtonBeEnabledFlag = False

                        IMSManifestCustomIDFeedbackLabel.ForeColor = Color.FromArgb(255, 0, 0)
                        IMSManifestCustomIDFeedbackLabel.Text = Chr(251)
                        IMSManifestCustomIDFeedbackLabel.Enabled = True
                        IMSManifestCustomIDFeedbackLabel.Visible = True

                    End If

                Else

                    CanTheGenerateButtonBeEnabledFlag = False

                    IMSManifestCustomIDFeedbackLabel.ForeColor = Color.FromArgb(255, 0, 0)
                    IMSManifestCustomIDFeedbackLabel.Text = Chr(251)
                    IMSManifestCustomIDFeedbackLabel.Enabled = True
                    IMSManifestCustomIDFeedbackLabel.Visible = True

                End If

            Else

                CanTheGenerateButtonBeEnabledFlag = False

                IMSManifestCustomIDFeedbackLabel.ForeColor = Color.FromArgb(255, 0, 0)
                IMSManifestCustomIDFeedbackLabel.Text = Chr(251)
                IMSManifestCustomIDFeedbackLabel.Enabled = True
                IMSManifestCustomIDFeedbackLabel.Visible = True

            End If

        End If

        ' True only if the title and launch page passed and, for each ticked option, its field
        ' passed too.
        Return CanTheGenerateButtonBeEnabledFlag

    End Function

    ''' <summary>
    ''' Selects SCORM 1.2 as the generation target and discards any output made under the previous
    ''' target.
    ''' </summary>
    Private Sub SCORMSCORM12MenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles SCORMSCORM12MenuItem.Click

        ' Acts only when the item is not yet checked, so clicking the already checked version
        ' changes nothing and keeps the generated output. Each effective click clears the other
        ' version item, so the two stay mutually exclusive.
        If SCORMSCORM12MenuItem.Checked = False Then

            ' The item's checked state is set here in code rather than left to the click itself,
            ' which keeps the guard above meaningful.
            SCORMSCORM12MenuItem.Checked = True
            SCORMSCORM2004MenuItem.Checked = False
            ' Hides and disables the tab control and both output text boxes and empties the
            ' outputs. The visible results always match the current settings, and new output needs
            ' another generation run.
            IMSManifestGeneratorTabControlObject.Enabled = False
            IMSManifestGeneratorTabControlObject.Visible = False
            IMSManifestCompleteFileStringTextBox.Enabled = False
            IMSManifestCompleteFileStringTextBox.Visible = False
            IMSManifestCompleteFileStringTextBox.Text = ""
            SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
            SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
            SeminarAuthorMFOCompleteFileStringTextBox.Text = ""

        End If

    End Sub

    ''' <summary>
    ''' Mirror of the SCORM 1.2 handler: checks 2004, unchecks 1.2, and clears the output only when
    ''' the selection actually changes.
    ''' </summary>
    Private Sub SCORMSCORM2004MenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles SCORMSCORM2004MenuItem.Click

        If SCORMSCORM2004MenuItem.Checked = False Then

            SCORMSCORM12MenuItem.Checked = False
            SCORMSCORM2004MenuItem.Checked = True
            IMSManifestGeneratorTabControlObject.Enabled = False
            IMSManifestGeneratorTabControlObject.Visible = False
            IMSManifestCompleteFileStringTextBox.Enabled = False
            IMSManifestCompleteFileStringTextBox.Visible = False
            IMSManifestCompleteFileStringTextBox.Text = ""
            SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
            SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
            SeminarAuthorMFOCompleteFileStringTextBox.Text = ""

        End If

    End Sub

    ''' <summary>
    ''' Flips the extension option on every click, unlike the version items, which only ever turn
    ''' on.
    ''' </summary>
    Private Sub SCORMUseSumTotalSCORMExtensions_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles SCORMUseSumTotalSCORMExtensions.Click

        ' The toggle is done by hand: a checked item becomes unchecked and an unchecked one
        ' becomes checked.
        If SCORMUseSumTotalSCORMExtensions.Checked = True Then

            SCORMUseSumTotalSCORMExtensions.Checked = False

        Else

            SCORMUseSumTotalSCORMExtensions.Checked = True

        End If

        ' Runs after every click, because both directions of the toggle change what would be
        ' generated, so the previous output is hidden and cleared either way.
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
    ''' Sets each edit command of the title box's context menu just before it opens, so the menu
    ''' reflects the box's state at the moment of the right-click.
    ''' </summary>
    Private Sub IMSManifestTitleTextBoxContextMenuStrip_Opening(ByVal Sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles IMSManifestTitleTextBoxContextMenuStrip.Opening

        ' Undo is offered only when the text box has something to undo.
        If IMSManifestTitleTextBox.CanUndo = True Then
            IMSManifestTitleTextBoxContextMenuStripUndoToolStripMenuItem.Enabled = True
        Else
            IMSManifestTitleTextBoxContextMenuStripUndoToolStripMenuItem.Enabled = False
        End If

        ' Cut, Copy and Delete all act on the selection, so all three are enabled together only
        ' when some text is selected.
        If Not IMSManifestTitleTextBox.SelectedText = "" Then
            IMSManifestTitleTextBoxContextMenuStripCutToolStripMenuItem.Enabled = True
            IMSManifestTitleTextBoxContextMenuStripCopyToolStripMenuItem.Enabled = True
            IMSManifestTitleTextBoxContextMenuStripDeleteToolStripMenuItem.Enabled = True
        Else
            IMSManifestTitleTextBoxContextMenuStripCutToolStripMenuItem.Enabled = False
            IMSManifestTitleTextBoxContextMenuStripCopyToolStripMenuItem.Enabled = False
            IMSManifestTitleTextBoxContextMenuStripDeleteToolStripMenuItem.Enabled = False
        End If

        ' Paste is enabled only when the clipboard currently holds data in text format, so a
        ' clipboard holding only an image leaves Paste disabled.
        Dim ClipboardDataObject As IDataObject = Clipboard.GetDataObject()

        If ClipboardDataObject.GetDataPresent(DataFormats.Text) Then

            IMSManifestTitleTextBoxContextMenuStripPasteToolStripMenuItem.Enabled = True

        Else

            IMSManifestTitleTextBoxContextMenuStripPasteToolStripMenuItem.Enabled = False

        End If

        ' Select All is disabled for an empty box, and also when the whole text is already
        ' selected, because it would change nothing.
        If Not IMSManifestTitleTextBox.Text = "" Then

            ' The full selection is detected by comparing the selected text with the whole text.
            ' For example, with text abc and selection abc the item is disabled, and with
            ' selection ab it is enabled.
            If Not IMSManifestTitleTextBox.SelectedText = IMSManifestTitleTextBox.Text Then
                IMSManifestTitleTextBoxContextMenuStripSelectAllToolStripMenuItem.Enabled = True
            Else
                IMSManifestTitleTextBoxContextMenuStripSelectAllToolStripMenuItem.Enabled = False
            End If

        Else

            IMSManifestTitleTextBoxContextMenuStripSelectAllToolStripMenuItem.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Same rules as the title menu for the description rich text box, plus a Redo item, since the
    ''' rich text box exposes CanRedo.
    ''' </summary>
    Private Sub IMSManifestDescriptionRichTextBoxContextMenuStrip_Opening(ByVal Sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles IMSManifestDescriptionRichTextBoxContextMenuStrip.Opening

        If IMSManifestDescriptionRichTextBox.CanUndo = True Then
            IMSManifestDescriptionRichTextBoxContextMenuStripUndoToolStripMenuItem.Enabled = True
        Else
            IMSManifestDescriptionRichTextBoxContextMenuStripUndoToolStripMenuItem.Enabled = False
        End If

        ' Redo is offered only while the rich text box has an undone action that can be reapplied.
        If IMSManifestDescriptionRichTextBox.CanRedo = True Then
            IMSManifestDescriptionRichTextBoxContextMenuStripRedoToolStripMenuItem.Enabled = True
        Else
            IMSManifestDescriptionRichTextBoxContextMenuStripRedoToolStripMenuItem.Enabled = False
        End If

        If Not IMSManifestDescriptionRichTextBox.SelectedText = "" Then
            IMSManifestDescriptionRichTextBoxContextMenuStripCutToolStripMenuItem.Enabled = True
            IMSManifestDescriptionRichTextBoxContextMenuStripCopyToolStripMenuItem.Enabled = True
            IMSManifestDescriptionRichTextBoxContextMenuStripDeleteToolStripMenuItem.Enabled = True
        Else
            IMSManifestDescriptionRichTextBoxContextMenuStripCutToolStripMenuItem.Enabled = False
            IMSManifestDescriptionRichTextBoxContextMenuStripCopyToolStripMenuItem.Enabled = False
            IMSManifestDescriptionRichTextBoxContextMenuStripDeleteToolStripMenuItem.Enabled = False
        End If

        ' Paste again depends only on text being on the clipboard, not on the rich text formats
        ' the box could also accept.
        Dim ClipboardDataObject As IDataObject = Clipboard.GetDataObject()

        If ClipboardDataObject.GetDataPresent(DataFormats.Text) Then

            IMSManifestDescriptionRichTextBoxContextMenuStripPasteToolStripMenuItem.Enabled = True

        Else

            IMSManifestDescriptionRichTextBoxContextMenuStripPasteToolStripMenuItem.Enabled = False

        End If

        ' Select All follows the same empty and fully selected rules as the title box.
        If Not IMSManifestDescriptionRichTextBox.Text = "" Then

            If Not IMSManifestDescriptionRichTextBox.SelectedText = IMSManifestDescriptionRichTextBox.Text Then
                IMSManifestDescriptionRichTextBoxContextMenuStripSelectAllToolStripMenuItem.Enabled = True
            Else
                IMSManifestDescriptionRichTextBoxContextMenuStripSelectAllToolStripMenuItem.Enabled = False
            End If

        Else

            IMSManifestDescriptionRichTextBoxContextMenuStripSelectAllToolStripMenuItem.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Applies the title box rules unchanged to the launch page box: Undo by CanUndo, Cut, Copy and
    ''' Delete by selection, Paste by clipboard text, and Select All by content and selection.
    ''' </summary>
    Private Sub IMSManifestLaunchPageTextBoxContextMenuStrip_Opening(ByVal Sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles IMSManifestLaunchPageTextBoxContextMenuStrip.Opening

        If IMSManifestLaunchPageTextBox.CanUndo = True Then
            IMSManifestLaunchPageTextBoxContextMenuStripUndoToolStripMenuItem.Enabled = True
        Else
            IMSManifestLaunchPageTextBoxContextMenuStripUndoToolStripMenuItem.Enabled = False
        End If

        If Not IMSManifestLaunchPageTextBox.SelectedText = "" Then
            IMSManifestLaunchPageTextBoxContextMenuStripCutToolStripMenuItem.Enabled = True
            IMSManifestLaunchPageTextBoxContextMenuStripCopyToolStripMenuItem.Enabled = True
            IMSManifestLaunchPageTextBoxContextMenuStripDeleteToolStripMenuItem.Enabled = True
        Else
            IMSManifestLaunchPageTextBoxContextMenuStripCutToolStripMenuItem.Enabled = False
            IMSManifestLaunchPageTextBoxContextMenuStripCopyToolStripMenuItem.Enabled = False
            IMSManifestLaunchPageTextBoxContextMenuStripDeleteToolStripMenuItem.Enabled = False
        End If

        Dim ClipboardDataObject As IDataObject = Clipboard.GetDataObject()

        If ClipboardDataObject.GetDataPresent(DataFormats.Text) Then

            IMSManifestLaunchPageTextBoxContextMenuStripPasteToolStripMenuItem.Enabled = True

        Else

            IMSManifestLaunchPageTextBoxContextMenuStripPasteToolStripMenuItem.Enabled = False

        End If

        ' Select All is disabled when the launch page is empty or already wholly selected.
        If Not IMSManifestLaunchPageTextBox.Text = "" Then

            If Not IMSManifestLaunchPageTextBox.SelectedText = IMSManifestLaunchPageTextBox.Text Then
                IMSManifestLaunchPageTextBoxContextMenuStripSelectAllToolStripMenuItem.Enabled = True
            Else
                IMSManifestLaunchPageTextBoxContextMenuStripSelectAllToolStripMenuItem.Enabled = False
            End If

        Else

            IMSManifestLaunchPageTextBoxContextMenuStripSelectAllToolStripMenuItem.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Applies the description box rules, Redo included, to the launch data rich text box.
    ''' </summary>
    Private Sub IMSManifestLaunchDataRichTextBoxContextMenuStrip_Opening(ByVal Sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles IMSManifestLaunchDataRichTextBoxContextMenuStrip.Opening

        If IMSManifestLaunchDataRichTextBox.CanUndo = True Then
            IMSManifestLaunchDataRichTextBoxContextMenuStripUndoToolStripMenuItem.Enabled = True
        Else
            IMSManifestLaunchDataRichTextBoxContextMenuStripUndoToolStripMenuItem.Enabled = False
        End If

        ' Redo is enabled only while the launch data box can reapply an undone edit.
        If IMSManifestLaunchDataRichTextBox.CanRedo = True Then
            IMSManifestLaunchDataRichTextBoxContextMenuStripRedoToolStripMenuItem.Enabled = True
        Else
            IMSManifestLaunchDataRichTextBoxContextMenuStripRedoToolStripMenuItem.Enabled = False
        End If

        If Not IMSManifestLaunchDataRichTextBox.SelectedText = "" Then
            IMSManifestLaunchDataRichTextBoxContextMenuStripCutToolStripMenuItem.Enabled = True
            IMSManifestLaunchDataRichTextBoxContextMenuStripCopyToolStripMenuItem.Enabled = True
            IMSManifestLaunchDataRichTextBoxContextMenuStripDeleteToolStripMenuItem.Enabled = True
        Else
            IMSManifestLaunchDataRichTextBoxContextMenuStripCutToolStripMenuItem.Enabled = False
            IMSManifestLaunchDataRichTextBoxContextMenuStripCopyToolStripMenuItem.Enabled = False
            IMSManifestLaunchDataRichTextBoxContextMenuStripDeleteToolStripMenuItem.Enabled = False
        End If

        Dim ClipboardDataObject As IDataObject = Clipboard.GetDataObject()

        If ClipboardDataObject.GetDataPresent(DataFormats.Text) Then

            IMSManifestLaunchDataRichTextBoxContextMenuStripPasteToolStripMenuItem.Enabled = True

        Else

            IMSManifestLaunchDataRichTextBoxContextMenuStripPasteToolStripMenuItem.Enabled = False

        End If

        ' As in the other boxes, a fully selected or empty launch data box disables Select All.
        If Not IMSManifestLaunchDataRichTextBox.Text = "" Then

            If Not IMSManifestLaunchDataRichTextBox.SelectedText = IMSManifestLaunchDataRichTextBox.Text Then
                IMSManifestLaunchDataRichTextBoxContextMenuStripSelectAllToolStripMenuItem.Enabled = True
            Else
                IMSManifestLaunchDataRichTextBoxContextMenuStripSelectAllToolStripMenuItem.Enabled = False
            End If

        Else

            IMSManifestLaunchDataRichTextBoxContextMenuStripSelectAllToolStripMenuItem.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Applies the title box rules unchanged to the custom ID box.
    ''' </summary>
    Private Sub IMSManifestCustomIDTextBoxContextMenuStrip_Opening(ByVal Sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles IMSManifestCustomIDTextBoxContextMenuStrip.Opening

        If IMSManifestCustomIDTextBox.CanUndo = True Then
            IMSManifestCustomIDTextBoxContextMenuStripUndoToolStripMenuItem.Enabled = True
        Else
            IMSManifestCustomIDTextBoxContextMenuStripUndoToolStripMenuItem.Enabled = False
        End If

        If Not IMSManifestCustomIDTextBox.SelectedText = "" Then
            IMSManifestCustomIDTextBoxContextMenuStripCutToolStripMenuItem.Enabled = True
            IMSManifestCustomIDTextBoxContextMenuStripCopyToolStripMenuItem.Enabled = True
            IMSManifestCustomIDTextBoxContextMenuStripDeleteToolStripMenuItem.Enabled = True
        Else
            IMSManifestCustomIDTextBoxContextMenuStripCutToolStripMenuItem.Enabled = False
            IMSManifestCustomIDTextBoxContextMenuStripCopyToolStripMenuItem.Enabled = False
            IMSManifestCustomIDTextBoxContextMenuStripDeleteToolStripMenuItem.Enabled = False
        End If

        Dim ClipboardDataObject As IDataObject = Clipboard.GetDataObject()

        If ClipboardDataObject.GetDataPresent(DataFormats.Text) Then

            IMSManifestCustomIDTextBoxContextMenuStripPasteToolStripMenuItem.Enabled = True

        Else

            IMSManifestCustomIDTextBoxContextMenuStripPasteToolStripMenuItem.Enabled = False

        End If

        ' The custom ID box disables Select All when empty or when all of its text is already
        ' selected.
        If Not IMSManifestCustomIDTextBox.Text = "" Then

            If Not IMSManifestCustomIDTextBox.SelectedText = IMSManifestCustomIDTextBox.Text Then
                IMSManifestCustomIDTextBoxContextMenuStripSelectAllToolStripMenuItem.Enabled = True
            Else
                IMSManifestCustomIDTextBoxContextMenuStripSelectAllToolStripMenuItem.Enabled = False
            End If

        Else

            IMSManifestCustomIDTextBoxContextMenuStripSelectAllToolStripMenuItem.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' The generated manifest box offers only Copy and Select All, so its Opening handler sets just
    ''' those two items.
    ''' </summary>
    Private Sub IMSManifestCompleteFileStringTextBoxContextMenuStrip_Opening(ByVal Sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles IMSManifestCompleteFileStringTextBoxContextMenuStrip.Opening

        ' Copy is enabled only when part of the generated text is selected.
        If Not IMSManifestCompleteFileStringTextBox.SelectedText = "" Then
            IMSManifestCompleteFileStringTextBoxContextMenuStripCopyToolStripMenuItem.Enabled = True
        Else
            IMSManifestCompleteFileStringTextBoxContextMenuStripCopyToolStripMenuItem.Enabled = False
        End If

        ' An empty output box, as left by the menu handlers that clear it, has Select All
        ' disabled, as does a fully selected one.
        If Not IMSManifestCompleteFileStringTextBox.Text = "" Then

            If Not IMSManifestCompleteFileStringTextBox.SelectedText = IMSManifestCompleteFileStringTextBox.Text Then
                IMSManifestCompleteFileStringTextBoxContextMenuStripSelectAllToolStripMenuItem.Enabled = True
            Else
                IMSManifestCompleteFileStringTextBoxContextMenuStripSelectAllToolStripMenuItem.Enabled = False
            End If

        Else

            IMSManifestCompleteFileStringTextBoxContextMenuStripSelectAllToolStripMenuItem.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Same two-item rules as the manifest output box, applied to the second generated output box.
    ''' </summary>
    Private Sub SeminarAuthorMFOCompleteFileStringTextBoxContextMenuStrip_Opening(ByVal Sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SeminarAuthorMFOCompleteFileStringTextBoxContextMenuStrip.Opening

        If Not SeminarAuthorMFOCompleteFileStringTextBox.SelectedText = "" Then
            SeminarAuthorMFOCompleteFileStringTextBoxContextMenuStripCopyToolStripMenuItem.Enabled = True
        Else
            SeminarAuthorMFOCompleteFileStringTextBoxContextMenuStripCopyToolStripMenuItem.Enabled = False
        End If

        ' Select All is disabled when this output is empty or already wholly selected.
        If Not SeminarAuthorMFOCompleteFileStringTextBox.Text = "" Then

            If Not SeminarAuthorMFOCompleteFileStringTextBox.SelectedText = SeminarAuthorMFOCompleteFileStringTextBox.Text Then
                SeminarAuthorMFOCompleteFileStringTextBoxContextMenuStripSelectAllToolStripMenuItem.Enabled = True
            Else
                SeminarAuthorMFOCompleteFileStringTextBoxContextMenuStripSelectAllToolStripMenuItem.Enabled = False
            End If

        Else

            SeminarAuthorMFOCompleteFileStringTextBoxContextMenuStripSelectAllToolStripMenuItem.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Performs Undo on the title box when its context menu item is clicked.
    ''' </summary>
    Private Sub IMSManifestTitleTextBoxContextMenuStripUndoToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestTitleTextBoxContextMenuStripUndoToolStripMenuItem.Click

        ' Checks CanUndo again at click time, so a click does nothing if the box has lost its undo
        ' state since the menu opened.
        If IMSManifestTitleTextBox.CanUndo = True Then
            IMSManifestTitleTextBox.Undo()
        End If

    End Sub

End Class
