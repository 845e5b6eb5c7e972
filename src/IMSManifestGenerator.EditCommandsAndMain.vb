' Handles the context-menu edit commands for the form's text boxes and rich text boxes, and starts
' the application. Each click handler acts on one control and first checks that the command has
' something to work on, such as a non-empty selection, text on the clipboard or a recorded undo
' step, so a click with nothing to act on changes nothing. Main is the entry point. It accepts no
' command-line arguments. It opens the form only when the executable path ends in the expected
' name and the running process carries that name. Every other case shows a warning and returns
' without creating a form.
Imports System
Imports System.Environment
Imports System.Xml.XPath
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D

Partial Public Class IMSManifestGenerator
    Inherits System.Windows.Forms.Form

    Private Sub IMSManifestTitleTextBoxContextMenuStripCutToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestTitleTextBoxContextMenuStripCutToolStripMenuItem.Click
        ' An empty selection means there is nothing to move to the clipboard, so the clipboard
        ' keeps its current contents and the box is left as it is.
        If IMSManifestTitleTextBox.SelectedText <> "" Then
            IMSManifestTitleTextBox.Cut()
        End If
    End Sub
    Private Sub IMSManifestTitleTextBoxContextMenuStripCopyToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestTitleTextBoxContextMenuStripCopyToolStripMenuItem.Click
        ' Copy leaves the box's text untouched; the guard keeps an empty selection from reaching
        ' the clipboard call.
        If IMSManifestTitleTextBox.SelectedText <> "" Then
            IMSManifestTitleTextBox.Copy()
        End If
    End Sub
    Private Sub IMSManifestTitleTextBoxContextMenuStripPasteToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestTitleTextBoxContextMenuStripPasteToolStripMenuItem.Click
        ' The clipboard is read once only to test its format; pasting goes ahead only when the
        ' content can be read as text, so a clipboard holding only images or files leaves the box
        ' unchanged.
        Dim ClipboardDataObject As IDataObject = Clipboard.GetDataObject()
        If ClipboardDataObject.GetDataPresent(DataFormats.Text) Then
            IMSManifestTitleTextBox.Paste()
        End If
    End Sub
    Private Sub IMSManifestTitleTextBoxContextMenuStripDeleteToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestTitleTextBoxContextMenuStripDeleteToolStripMenuItem.Click
        ' Delete removes the selection without placing it on the clipboard, which is what
        ' separates it from Cut.
        If IMSManifestTitleTextBox.SelectedText <> "" Then
            ' Pasting an empty string replaces the current selection with nothing, so the selected
            ' characters vanish and the caret stays where the selection began.
            IMSManifestTitleTextBox.Paste("")
        End If
    End Sub
    Private Sub IMSManifestTitleTextBoxContextMenuStripSelectAllToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestTitleTextBoxContextMenuStripSelectAllToolStripMenuItem.Click
        ' An empty box has nothing to select, so the command stops here.
        If IMSManifestTitleTextBox.Text <> "" Then
            ' SelectAll is skipped when the whole text is already selected, leaving the existing
            ' selection as it is.
            If IMSManifestTitleTextBox.SelectedText <> IMSManifestTitleTextBox.Text Then
                IMSManifestTitleTextBox.SelectAll()
            End If
        End If
    End Sub
    Private Sub IMSManifestDescriptionRichTextBoxContextMenuStripUndoToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestDescriptionRichTextBoxContextMenuStripUndoToolStripMenuItem.Click
        ' CanUndo guards the call, so choosing Undo when the rich text box has no recorded edit
        ' does nothing.
        If IMSManifestDescriptionRichTextBox.CanUndo Then
            IMSManifestDescriptionRichTextBox.Undo()
        End If
    End Sub
    Private Sub IMSManifestDescriptionRichTextBoxContextMenuStripRedoToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestDescriptionRichTextBoxContextMenuStripRedoToolStripMenuItem.Click
        ' CanRedo is true only while the rich text box holds an undone step that can be reapplied,
        ' so Redo is a no-op otherwise.
        If IMSManifestDescriptionRichTextBox.CanRedo Then
            IMSManifestDescriptionRichTextBox.Redo()
        End If
    End Sub
    Private Sub IMSManifestDescriptionRichTextBoxContextMenuStripCutToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestDescriptionRichTextBoxContextMenuStripCutToolStripMenuItem.Click
        ' Cut moves the selected rich text to the clipboard and removes it from the box; with no
        ' selection there is nothing to move.
        If IMSManifestDescriptionRichTextBox.SelectedText <> "" Then
            IMSManifestDescriptionRichTextBox.Cut()
        End If
    End Sub
    Private Sub IMSManifestDescriptionRichTextBoxContextMenuStripCopyToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestDescriptionRichTextBoxContextMenuStripCopyToolStripMenuItem.Click
        If IMSManifestDescriptionRichTextBox.SelectedText <> "" Then
            IMSManifestDescriptionRichTextBox.Copy()
        End If
    End Sub
    Private Sub IMSManifestDescriptionRichTextBoxContextMenuStripPasteToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestDescriptionRichTextBoxContextMenuStripPasteToolStripMenuItem.Click
        Dim ClipboardDataObject As IDataObject = Clipboard.GetDataObject()
        ' Only the presence of a text form is tested, so clipboard content that offers text
        ' alongside other formats is still accepted by the rich text box's Paste.
        If ClipboardDataObject.GetDataPresent(DataFormats.Text) Then
            IMSManifestDescriptionRichTextBox.Paste()
        End If
    End Sub
    Private Sub IMSManifestDescriptionRichTextBoxContextMenuStripDeleteToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestDescriptionRichTextBoxContextMenuStripDeleteToolStripMenuItem.Click
        ' The rich text boxes delete by clearing the selection rather than by calling Paste with
        ' an empty string, as the plain text boxes do; both remove the selection and leave the
        ' clipboard alone.
        If IMSManifestDescriptionRichTextBox.SelectedText <> "" Then
            ' Assigning an empty string to SelectedText replaces the selected range in place, so
            ' the text after it shifts left by the selection's length.
            IMSManifestDescriptionRichTextBox.SelectedText = ""
        End If
    End Sub
    Private Sub IMSManifestDescriptionRichTextBoxContextMenuStripSelectAllToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestDescriptionRichTextBoxContextMenuStripSelectAllToolStripMenuItem.Click
        If IMSManifestDescriptionRichTextBox.Text <> "" Then
            ' Comparing the selected text with the full text detects an existing select-all; the
            ' call is made only when part of the text is unselected.
            If IMSManifestDescriptionRichTextBox.SelectedText <> IMSManifestDescriptionRichTextBox.Text Then
                IMSManifestDescriptionRichTextBox.SelectAll()
            End If
        End If
    End Sub
    Private Sub IMSManifestLaunchPageTextBoxContextMenuStripUndoToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestLaunchPageTextBoxContextMenuStripUndoToolStripMenuItem.Click
        ' A plain TextBox keeps a single undo level, so a second Undo reverses the first rather
        ' than stepping further back.
        If IMSManifestLaunchPageTextBox.CanUndo Then
            IMSManifestLaunchPageTextBox.Undo()
        End If
    End Sub
    Private Sub IMSManifestLaunchPageTextBoxContextMenuStripCutToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestLaunchPageTextBoxContextMenuStripCutToolStripMenuItem.Click
        ' With a selection, Cut both fills the clipboard and shortens the launch page text; the
        ' guard stops the call when nothing is selected.
        If IMSManifestLaunchPageTextBox.SelectedText <> "" Then
            IMSManifestLaunchPageTextBox.Cut()
        End If
    End Sub
    Private Sub IMSManifestLaunchPageTextBoxContextMenuStripCopyToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestLaunchPageTextBoxContextMenuStripCopyToolStripMenuItem.Click
        If IMSManifestLaunchPageTextBox.SelectedText <> "" Then
            IMSManifestLaunchPageTextBox.Copy()
        End If
    End Sub
    Private Sub IMSManifestLaunchPageTextBoxContextMenuStripPasteToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestLaunchPageTextBoxContextMenuStripPasteToolStripMenuItem.Click
        Dim ClipboardDataObject As IDataObject = Clipboard.GetDataObject()
        ' Non-text clipboard content is ignored here, so the launch page box only ever receives
        ' pasted text.
        If ClipboardDataObject.GetDataPresent(DataFormats.Text) Then
            IMSManifestLaunchPageTextBox.Paste()
        End If
    End Sub
    Private Sub IMSManifestLaunchPageTextBoxContextMenuStripDeleteToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestLaunchPageTextBoxContextMenuStripDeleteToolStripMenuItem.Click
        ' Replacing the selection with an empty string deletes it without touching what is already
        ' on the clipboard.
        If IMSManifestLaunchPageTextBox.SelectedText <> "" Then
            IMSManifestLaunchPageTextBox.Paste("")
        End If
    End Sub
    Private Sub IMSManifestLaunchPageTextBoxContextMenuStripSelectAllToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestLaunchPageTextBoxContextMenuStripSelectAllToolStripMenuItem.Click
        If IMSManifestLaunchPageTextBox.Text <> "" Then
            If IMSManifestLaunchPageTextBox.SelectedText <> IMSManifestLaunchPageTextBox.Text Then
                IMSManifestLaunchPageTextBox.SelectAll()
            End If
        End If
    End Sub
    Private Sub IMSManifestLaunchDataRichTextBoxContextMenuStripUndoToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestLaunchDataRichTextBoxContextMenuStripUndoToolStripMenuItem.Click
        ' The launch data box is a rich text box and keeps its own undo history, separate from the
        ' description box's.
        If IMSManifestLaunchDataRichTextBox.CanUndo Then
            IMSManifestLaunchDataRichTextBox.Undo()
        End If
    End Sub
    Private Sub IMSManifestLaunchDataRichTextBoxContextMenuStripRedoToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestLaunchDataRichTextBoxContextMenuStripRedoToolStripMenuItem.Click
        ' Redo reapplies the most recently undone edit in this box only.
        If IMSManifestLaunchDataRichTextBox.CanRedo Then
            IMSManifestLaunchDataRichTextBox.Redo()
        End If
    End Sub
    Private Sub IMSManifestLaunchDataRichTextBoxContextMenuStripCutToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestLaunchDataRichTextBoxContextMenuStripCutToolStripMenuItem.Click
        ' Cutting with a selection removes the selected launch data and puts it on the clipboard.
        If IMSManifestLaunchDataRichTextBox.SelectedText <> "" Then
            IMSManifestLaunchDataRichTextBox.Cut()
        End If
    End Sub
    Private Sub IMSManifestLaunchDataRichTextBoxContextMenuStripCopyToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestLaunchDataRichTextBoxContextMenuStripCopyToolStripMenuItem.Click
        If IMSManifestLaunchDataRichTextBox.SelectedText <> "" Then
            IMSManifestLaunchDataRichTextBox.Copy()
        End If
    End Sub
    Private Sub IMSManifestLaunchDataRichTextBoxContextMenuStripPasteToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestLaunchDataRichTextBoxContextMenuStripPasteToolStripMenuItem.Click
        Dim ClipboardDataObject As IDataObject = Clipboard.GetDataObject()
        ' The paste goes ahead only when the clipboard offers text; otherwise the click has no
        ' effect.
        If ClipboardDataObject.GetDataPresent(DataFormats.Text) Then
            IMSManifestLaunchDataRichTextBox.Paste()
        End If
    End Sub
    Private Sub IMSManifestLaunchDataRichTextBoxContextMenuStripDeleteToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestLaunchDataRichTextBoxContextMenuStripDeleteToolStripMenuItem.Click
        If IMSManifestLaunchDataRichTextBox.SelectedText <> "" Then
            ' Clearing SelectedText removes the selected launch data in place without going
            ' through the clipboard.
            IMSManifestLaunchDataRichTextBox.SelectedText = ""
        End If
    End Sub
    Private Sub IMSManifestLaunchDataRichTextBoxContextMenuStripSelectAllToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestLaunchDataRichTextBoxContextMenuStripSelectAllToolStripMenuItem.Click
        If IMSManifestLaunchDataRichTextBox.Text <> "" Then
            ' A box whose whole text is already selected is left untouched, as is an empty one.
            If IMSManifestLaunchDataRichTextBox.SelectedText <> IMSManifestLaunchDataRichTextBox.Text Then
                IMSManifestLaunchDataRichTextBox.SelectAll()
            End If
        End If
    End Sub
    Private Sub IMSManifestCustomIDTextBoxContextMenuStripUndoToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestCustomIDTextBoxContextMenuStripUndoToolStripMenuItem.Click
        ' The custom ID box is a plain TextBox, so Undo here toggles its last edit.
        If IMSManifestCustomIDTextBox.CanUndo Then
            IMSManifestCustomIDTextBox.Undo()
        End If
    End Sub
    Private Sub IMSManifestCustomIDTextBoxContextMenuStripCutToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestCustomIDTextBoxContextMenuStripCutToolStripMenuItem.Click
        ' Only a non-empty selection is cut; an empty selection leaves both the box and the
        ' clipboard unchanged.
        If IMSManifestCustomIDTextBox.SelectedText <> "" Then
            IMSManifestCustomIDTextBox.Cut()
        End If
    End Sub
    Private Sub IMSManifestCustomIDTextBoxContextMenuStripCopyToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestCustomIDTextBoxContextMenuStripCopyToolStripMenuItem.Click
        If IMSManifestCustomIDTextBox.SelectedText <> "" Then
            IMSManifestCustomIDTextBox.Copy()
        End If
    End Sub
    Private Sub IMSManifestCustomIDTextBoxContextMenuStripPasteToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestCustomIDTextBoxContextMenuStripPasteToolStripMenuItem.Click
        Dim ClipboardDataObject As IDataObject = Clipboard.GetDataObject()
        ' Pasting depends on text being on the clipboard, so the custom ID box only ever receives
        ' pasted text.
        If ClipboardDataObject.GetDataPresent(DataFormats.Text) Then
            IMSManifestCustomIDTextBox.Paste()
        End If
    End Sub
    Private Sub IMSManifestCustomIDTextBoxContextMenuStripDeleteToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestCustomIDTextBoxContextMenuStripDeleteToolStripMenuItem.Click
        If IMSManifestCustomIDTextBox.SelectedText <> "" Then
            ' An empty paste over the selection removes the selected part of the custom ID.
            IMSManifestCustomIDTextBox.Paste("")
        End If
    End Sub
    Private Sub IMSManifestCustomIDTextBoxContextMenuStripSelectAllToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestCustomIDTextBoxContextMenuStripSelectAllToolStripMenuItem.Click
        If IMSManifestCustomIDTextBox.Text <> "" Then
            ' SelectAll runs only when part of the custom ID is still unselected.
            If IMSManifestCustomIDTextBox.SelectedText <> IMSManifestCustomIDTextBox.Text Then
                IMSManifestCustomIDTextBox.SelectAll()
            End If
        End If
    End Sub
    Private Sub IMSManifestCompleteFileStringTextBoxContextMenuStripCopyToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestCompleteFileStringTextBoxContextMenuStripCopyToolStripMenuItem.Click
        ' These handlers change nothing in the complete-file box; its menu offers only Copy and
        ' Select All.
        If IMSManifestCompleteFileStringTextBox.SelectedText <> "" Then
            IMSManifestCompleteFileStringTextBox.Copy()
        End If
    End Sub
    Private Sub IMSManifestCompleteFileStringTextBoxContextMenuStripSelectAllToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles IMSManifestCompleteFileStringTextBoxContextMenuStripSelectAllToolStripMenuItem.Click
        If IMSManifestCompleteFileStringTextBox.Text <> "" Then
            ' The select-all check here matches the one used for the editable boxes.
            If IMSManifestCompleteFileStringTextBox.SelectedText <> IMSManifestCompleteFileStringTextBox.Text Then
                IMSManifestCompleteFileStringTextBox.SelectAll()
            End If
        End If
    End Sub
    Private Sub SeminarAuthorMFOCompleteFileStringTextBoxContextMenuStripCopyToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles SeminarAuthorMFOCompleteFileStringTextBoxContextMenuStripCopyToolStripMenuItem.Click
        ' This guard tests the box's whole text rather than its selection; Copy puts whatever is
        ' currently selected on the clipboard.
        If SeminarAuthorMFOCompleteFileStringTextBox.Text <> "" Then
            SeminarAuthorMFOCompleteFileStringTextBox.Copy()
        End If
    End Sub
    Private Sub SeminarAuthorMFOCompleteFileStringTextBoxContextMenuStripSelectAllToolStripMenuItem_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles SeminarAuthorMFOCompleteFileStringTextBoxContextMenuStripSelectAllToolStripMenuItem.Click
        ' An empty box or an existing full selection leaves the selection unchanged.
        If SeminarAuthorMFOCompleteFileStringTextBox.Text <> "" Then
            If SeminarAuthorMFOCompleteFileStringTextBox.SelectedText <> SeminarAuthorMFOCompleteFileStringTextBox.Text Then
                SeminarAuthorMFOCompleteFileStringTextBox.SelectAll()
            End If
        End If
    End Sub

    ''' <summary>
    ''' STAThread puts the main thread in a single-threaded apartment, which Windows Forms and the
    ''' clipboard calls in the paste handlers require.
    ''' </summary>
    <STAThread()> _
     Public Shared Sub Main()
        ' GetCommandLineArgs returns the executable path as element 0 followed by any arguments,
        ' so a length of exactly 1 means the program was started with no arguments.
        If System.Environment.GetCommandLineArgs.Length = 1 Then
            Dim Parameters() As String = System.Environment.GetCommandLineArgs
            Dim FinalFilename As String = ""
            ' The path is matched by its ending. A path ending in imsmanifestgenerator, which is
            ' 20 characters long, passes this first test. For C:\Tools\IMSManifestGenerator.exe,
            ' the last 20 lowercase characters are anifestgenerator.exe, which does not match, so
            ' the 24-character test below against imsmanifestgenerator.exe decides instead.
            If Parameters(0).Length >= 20 Then
                If Parameters(0).ToString.Trim.ToLower.Substring((Parameters(0).ToString.Trim.Length - 20), 20) = "imsmanifestgenerator" Then
                    ' FinalFilename receives the fixed name whenever either ending matches; every
                    ' other path leaves it empty.
                    FinalFilename = "IMSManifestGenerator.exe"
                Else
                    If Parameters(0).Length >= 24 Then
                        If Parameters(0).ToString.Trim.ToLower.Substring((Parameters(0).ToString.Trim.Length - 24), 24) = "imsmanifestgenerator.exe" Then
                            FinalFilename = "IMSManifestGenerator.exe"
                        Else
                            FinalFilename = ""
                        End If
                    Else
                        FinalFilename = ""
                    End If
                End If
            Else
                FinalFilename = ""
            End If
            ' In Visual Basic, comparing a String with Nothing treats Nothing as the empty string,
            ' so this test and the next one both pass only for a non-empty name.
            If FinalFilename <> Nothing Then
                If FinalFilename <> "" Then
                    ' FinalFilename only ever holds the fixed name or the empty string, so this
                    ' check passes whenever the path test passed.
                    If FinalFilename.Trim.ToLower = "imsmanifestgenerator.exe" Then
                        ' This is a second gate, on the name the process runs under. ProcessName
                        ' carries no extension, which is why it is compared with
                        ' imsmanifestgenerator rather than with the .exe form.
                        If System.Diagnostics.Process.GetCurrentProcess.ProcessName.ToString.ToLower = "imsmanifestgenerator" Then
                            ' EnableVisualStyles has to run before any control is created, so it
                            ' comes before the form is constructed; Run then blocks until that
                            ' form closes.
                            Application.EnableVisualStyles()
                            Application.Run(New IMSManifestGenerator)
                        Else
                            ' Every failing branch shows this same warning. Application.Exit is
                            ' called before any message loop has started, so Main then returns and
                            ' the process ends without a form.
                            MessageBox.Show("This executable has been renamed." & vbCrLf & vbCrLf & "The correct filename is ""IMSManifestGenerator.exe"".", "Executable Renamed!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Application.Exit()
                        End If
                    Else
                        MessageBox.Show("This executable has been renamed." & vbCrLf & vbCrLf & "The correct filename is ""IMSManifestGenerator.exe"".", "Executable Renamed!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Application.Exit()
                    End If
                Else
                    MessageBox.Show("This executable has been renamed." & vbCrLf & vbCrLf & "The correct filename is ""IMSManifestGenerator.exe"".", "Executable Renamed!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Application.Exit()
                End If
            Else
                MessageBox.Show("This executable has been renamed." & vbCrLf & vbCrLf & "The correct filename is ""IMSManifestGenerator.exe"".", "Executable Renamed!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
            End If
        Else
            ' Any extra argument leads here; the arguments are never read, only counted.
            MessageBox.Show("IMS Manifest Generator does not support parameters.", "Run With Parameters!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Application.Exit()
        End If
    End Sub

End Class
