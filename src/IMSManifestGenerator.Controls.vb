' Builds the complete window of a Windows Forms tool that collects module details and shows two
' generated text outputs in tabs. The details are title, description, launch page, launch data,
' dimensions, type, pass mark, SCO folder and custom ID. Every control is created by its field
' initializer. The private constructor then sizes it, places it at fixed pixel coordinates, sets
' its text and font, and adds it to the form or to a tab page. The constructor first settles the
' window icon, then builds the menu bar, then lays out the input rows from top to bottom, and ends
' with the tab control and its read-only output boxes. Many menu items and controls start disabled
' or hidden, so the first view shows only the basic inputs. Because each field is declared
' WithEvents, any method of this partial class can react to its events with a Handles clause.
Option Explicit On
Option Strict On

Imports Microsoft.Win32
Imports System
Imports System.DirectoryServices
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Math
Imports System.Text.RegularExpressions
Imports System.Web.Mail
Imports System.Windows.Forms

Partial Public Class IMSManifestGenerator
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Visual Basic runs these field initializers right after MyBase.New in the constructor, so
    ''' every control below is already a live object when the constructor body starts setting
    ''' properties. MainMenu is the older menu type; it only appears once it is assigned to the
    ''' form's Menu property at the end of the menu region.
    ''' </summary>
    Friend WithEvents MainMenuContainerObject As New MainMenu
    Friend WithEvents FileMenuItem As New MenuItem
    Friend WithEvents SCORMMenuItem As New MenuItem
    Friend WithEvents InfoMenuItem As New MenuItem
    Friend WithEvents FileNewProjectMenuItem As New MenuItem
    Friend WithEvents FileSaveIMSManifestMenuItem As New MenuItem
    Friend WithEvents FileSaveSeminarAuthorMFOMenuItem As New MenuItem
    Friend WithEvents FileExitMenuItem As New MenuItem
    ''' <summary>
    ''' The two SCORM version items are separate MenuItems whose Checked flags are set
    ''' independently; MenuItem itself does not make checked items exclusive.
    ''' </summary>
    Friend WithEvents SCORMSCORM12MenuItem As New MenuItem
    Friend WithEvents SCORMSCORM2004MenuItem As New MenuItem
    Friend WithEvents SCORMUseSumTotalSCORMExtensions As New MenuItem
    Friend WithEvents InfoVisitWebsiteMenuItem As New MenuItem
    Friend WithEvents InfoCheckForUpdatesMenuItem As New MenuItem
    Friend WithEvents InfoAboutMenuItem As New MenuItem
    Friend WithEvents IMSManifestTitleLabel As New Label
    Friend WithEvents IMSManifestTitleTextBox As New TextBox
    ''' <summary>
    ''' Each text input gets its own ContextMenuStrip built from its own ToolStripMenuItem fields,
    ''' because a ToolStripItem belongs to only one strip at a time, and adding it to a second strip
    ''' would take it out of the first.
    ''' </summary>
    Friend WithEvents IMSManifestTitleTextBoxContextMenuStrip As New ContextMenuStrip
    Friend WithEvents IMSManifestTitleTextBoxContextMenuStripUndoToolStripMenuItem As New ToolStripMenuItem
    ''' <summary>
    ''' Separators are named after the item that follows them, so this one sits between Undo and
    ''' Cut, and the SelectAll separator sits between Delete and Select All.
    ''' </summary>
    Friend WithEvents IMSManifestTitleTextBoxContextMenuStripCutToolStripSeparator As New ToolStripSeparator
    Friend WithEvents IMSManifestTitleTextBoxContextMenuStripCutToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents IMSManifestTitleTextBoxContextMenuStripCopyToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents IMSManifestTitleTextBoxContextMenuStripPasteToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents IMSManifestTitleTextBoxContextMenuStripDeleteToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents IMSManifestTitleTextBoxContextMenuStripSelectAllToolStripSeparator As New ToolStripSeparator
    Friend WithEvents IMSManifestTitleTextBoxContextMenuStripSelectAllToolStripMenuItem As New ToolStripMenuItem
    ''' <summary>
    ''' Feedback labels sit just right of the field they belong to and show a red mark drawn with
    ''' the Wingdings font.
    ''' </summary>
    Friend WithEvents IMSManifestTitleFeedbackLabel As New Label
    Friend WithEvents IMSManifestDescriptionLabel As New Label
    Friend WithEvents IMSManifestDescriptionRichTextBox As New RichTextBox
    Friend WithEvents IMSManifestDescriptionRichTextBoxContextMenuStrip As New ContextMenuStrip
    ''' <summary>
    ''' Only the rich-text menus carry a Redo item, because RichTextBox supports redo while a plain
    ''' TextBox offers single-level undo only.
    ''' </summary>
    Friend WithEvents IMSManifestDescriptionRichTextBoxContextMenuStripUndoToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents IMSManifestDescriptionRichTextBoxContextMenuStripRedoToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents IMSManifestDescriptionRichTextBoxContextMenuStripCutToolStripSeparator As New ToolStripSeparator
    Friend WithEvents IMSManifestDescriptionRichTextBoxContextMenuStripCutToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents IMSManifestDescriptionRichTextBoxContextMenuStripCopyToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents IMSManifestDescriptionRichTextBoxContextMenuStripPasteToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents IMSManifestDescriptionRichTextBoxContextMenuStripDeleteToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents IMSManifestDescriptionRichTextBoxContextMenuStripSelectAllToolStripSeparator As New ToolStripSeparator
    Friend WithEvents IMSManifestDescriptionRichTextBoxContextMenuStripSelectAllToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents IMSManifestLaunchPageLabel As New Label
    Friend WithEvents IMSManifestLaunchPageTextBox As New TextBox
    Friend WithEvents IMSManifestLaunchPageTextBoxContextMenuStrip As New ContextMenuStrip
    Friend WithEvents IMSManifestLaunchPageTextBoxContextMenuStripUndoToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents IMSManifestLaunchPageTextBoxContextMenuStripCutToolStripSeparator As New ToolStripSeparator
    Friend WithEvents IMSManifestLaunchPageTextBoxContextMenuStripCutToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents IMSManifestLaunchPageTextBoxContextMenuStripCopyToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents IMSManifestLaunchPageTextBoxContextMenuStripPasteToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents IMSManifestLaunchPageTextBoxContextMenuStripDeleteToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents IMSManifestLaunchPageTextBoxContextMenuStripSelectAllToolStripSeparator As New ToolStripSeparator
    Friend WithEvents IMSManifestLaunchPageTextBoxContextMenuStripSelectAllToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents IMSManifestLaunchPageFeedbackLabel As New Label
    Friend WithEvents IMSManifestLaunchDataLabel As New Label
    Friend WithEvents IMSManifestLaunchDataRichTextBox As New RichTextBox
    Friend WithEvents IMSManifestLaunchDataRichTextBoxContextMenuStrip As New ContextMenuStrip
    Friend WithEvents IMSManifestLaunchDataRichTextBoxContextMenuStripUndoToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents IMSManifestLaunchDataRichTextBoxContextMenuStripRedoToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents IMSManifestLaunchDataRichTextBoxContextMenuStripCutToolStripSeparator As New ToolStripSeparator
    Friend WithEvents IMSManifestLaunchDataRichTextBoxContextMenuStripCutToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents IMSManifestLaunchDataRichTextBoxContextMenuStripCopyToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents IMSManifestLaunchDataRichTextBoxContextMenuStripPasteToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents IMSManifestLaunchDataRichTextBoxContextMenuStripDeleteToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents IMSManifestLaunchDataRichTextBoxContextMenuStripSelectAllToolStripSeparator As New ToolStripSeparator
    Friend WithEvents IMSManifestLaunchDataRichTextBoxContextMenuStripSelectAllToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents IMSManifestModuleDimensionsLabel As New Label
    ''' <summary>
    ''' Width and height are picked from fixed numeric lists rather than typed, so their text is
    ''' always one of the listed numbers.
    ''' </summary>
    Friend WithEvents IMSManifestModuleWidthComboBox As New ComboBox
    Friend WithEvents IMSManifestModuleDimensionsXLabel As New Label
    Friend WithEvents IMSManifestModuleHeightComboBox As New ComboBox
    Friend WithEvents IMSManifestModuleTypeLabel As New Label
    Friend WithEvents IMSManifestModuleTypeComboBox As New ComboBox
    Friend WithEvents IMSManifestPassmarkLabel As New Label
    Friend WithEvents IMSManifestPassmarkComboBox As New ComboBox
    Friend WithEvents IMSManifestFatManifestLabel As New Label
    Friend WithEvents IMSManifestFatManifestCheckBox As New CheckBox
    Friend WithEvents IMSManifestFatManifestSCOFolderFilePathTextBox As New TextBox
    ''' <summary>
    ''' This field uses the older ContextMenu type rather than a ContextMenuStrip, and no items are
    ''' added to it anywhere in this constructor.
    ''' </summary>
    Friend WithEvents IMSManifestFatManifestSCOFolderFilePathTextBoxContextMenu As New ContextMenu
    Friend WithEvents IMSManifestFatManifestSCOFolderFilePathFeedbackLabel As New Label
    Friend WithEvents IMSManifestFatManifestBrowseButton As New Button
    Friend WithEvents IMSManifestCustomIDLabel As New Label
    Friend WithEvents IMSManifestCustomIDCheckBox As New CheckBox
    Friend WithEvents IMSManifestCustomIDTextBox As New TextBox
    Friend WithEvents IMSManifestCustomIDTextBoxContextMenuStrip As New ContextMenuStrip
    Friend WithEvents IMSManifestCustomIDTextBoxContextMenuStripUndoToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents IMSManifestCustomIDTextBoxContextMenuStripCutToolStripSeparator As New ToolStripSeparator
    Friend WithEvents IMSManifestCustomIDTextBoxContextMenuStripCutToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents IMSManifestCustomIDTextBoxContextMenuStripCopyToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents IMSManifestCustomIDTextBoxContextMenuStripPasteToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents IMSManifestCustomIDTextBoxContextMenuStripDeleteToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents IMSManifestCustomIDTextBoxContextMenuStripSelectAllToolStripSeparator As New ToolStripSeparator
    Friend WithEvents IMSManifestCustomIDTextBoxContextMenuStripSelectAllToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents IMSManifestCustomIDFeedbackLabel As New Label
    Friend WithEvents GenerateProjectFilesButton As New Button
    ''' <summary>
    ''' The tab control holds the two output boxes; the page captions are fixed by the TabPage
    ''' constructors on the next two lines.
    ''' </summary>
    Friend WithEvents IMSManifestGeneratorTabControlObject As New TabControl
    Friend WithEvents IMSManifestGeneratorTabControlIMSManifestPage As New TabPage("IMS Manifest")
    Friend WithEvents IMSManifestGeneratorTabControlSeminarAuthorMFOPage As New TabPage("Module MFO")
    ''' <summary>
    ''' The two CompleteFileString boxes are read-only viewers, so their menus offer only Copy and
    ''' Select All.
    ''' </summary>
    Friend WithEvents IMSManifestCompleteFileStringTextBox As New TextBox
    Friend WithEvents IMSManifestCompleteFileStringTextBoxContextMenuStrip As New ContextMenuStrip
    Friend WithEvents IMSManifestCompleteFileStringTextBoxContextMenuStripCopyToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents IMSManifestCompleteFileStringTextBoxContextMenuStripSelectAllToolStripSeparator As New ToolStripSeparator
    Friend WithEvents IMSManifestCompleteFileStringTextBoxContextMenuStripSelectAllToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents SeminarAuthorMFOCompleteFileStringTextBox As New TextBox
    Friend WithEvents SeminarAuthorMFOCompleteFileStringTextBoxContextMenuStrip As New ContextMenuStrip
    Friend WithEvents SeminarAuthorMFOCompleteFileStringTextBoxContextMenuStripCopyToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents SeminarAuthorMFOCompleteFileStringTextBoxContextMenuStripSelectAllToolStripSeparator As New ToolStripSeparator
    Friend WithEvents SeminarAuthorMFOCompleteFileStringTextBoxContextMenuStripSelectAllToolStripMenuItem As New ToolStripMenuItem

    ''' <summary>
    ''' The constructor is Private, so only code inside this class can create the form.
    ''' </summary>
    Private Sub New()
        MyBase.New()

        Try
            ' Icon.ExtractAssociatedIcon rejects a UNC path with an exception, so a program
            ' started from a network share ends up in the Catch block below.
            Me.Icon = System.Drawing.Icon.ExtractAssociatedIcon(System.Reflection.Assembly.GetExecutingAssembly.Location())
        Catch ex As Exception
            ' The fallback is tried only when GlobalLibraryDLL.IsUNCPathValid accepts the assembly
            ' location; the path is then translated by GetFullServerFilePathForUNCPath and
            ' extraction is retried on the result.
            If GlobalLibraryDLL.IsUNCPathValid(System.Reflection.Assembly.GetExecutingAssembly.Location) Then
                Dim FullServerFilePath As String = GlobalLibraryDLL.GetFullServerFilePathForUNCPath(System.Reflection.Assembly.GetExecutingAssembly.Location)
                ' Together with the next test, this rejects a Nothing or empty translated path
                ' before any file checks run.
                If FullServerFilePath <> Nothing Then
                    If FullServerFilePath <> "" Then
                        ' The translated path must pass both helper checks, validity and
                        ' existence, before extraction is attempted a second time.
                        If GlobalLibraryDLL.IsFilePathValid(FullServerFilePath) Then
                            If GlobalLibraryDLL.DoesFileExistAtFullServerFilePath(FullServerFilePath) Then
                                Try
                                    ' The retry has its own Try, so a second failure is caught
                                    ' here instead of escaping the outer Catch and stopping the
                                    ' form from opening.
                                    Me.Icon = System.Drawing.Icon.ExtractAssociatedIcon(FullServerFilePath)
                                Catch iconEx As Exception
                                    ' Every branch that cannot produce an icon ends by hiding the
                                    ' icon slot, so a missing icon never prevents the window from
                                    ' being built.
                                    Me.ShowIcon = False
                                End Try
                            Else
                                Me.ShowIcon = False
                            End If
                        Else
                            Me.ShowIcon = False
                        End If
                    Else
                        Me.ShowIcon = False
                    End If
                Else
                    Me.ShowIcon = False
                End If
            Else
                ' Without an accepted UNC location there is nothing to retry; the icon is hidden.
                Me.ShowIcon = False
            End If
        End Try

        'Header info
        Me.Text = "IMS Manifest Generator"
        ' All coordinates below are absolute and sized for this 600 by 800 window. Inputs end at x
        ' 560, feedback marks span 570 to 590, and the tab control spans 5 to 590, so a size
        ' change means moving controls by hand.
        Me.Width = 600
        Me.Height = 800
        ' The window opens centred on the screen rather than at a position chosen by the system.
        Me.StartPosition = FormStartPosition.CenterScreen

        ' The fixed border and missing maximize button stop the user from resizing. The hard-coded
        ' layout depends on that, since no control here is anchored or docked.
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.MaximizeBox = False

        'Declare Controls 

#Region "Menu Item Declarations"

        '=================
        ' Menu items
        '=================

        FileMenuItem.Text = "File"
        ' Items appear in the File menu in the order they are added, so New comes first and Exit
        ' last.
        FileNewProjectMenuItem.Text = "New Manifest/MFO Project"
        FileMenuItem.MenuItems.Add(FileNewProjectMenuItem)
        FileSaveIMSManifestMenuItem.Text = "Save IMS Manifest"
        ' Both Save items start disabled, so nothing can be saved from the menu until something
        ' sets Enabled to True.
        FileSaveIMSManifestMenuItem.Enabled = False
        FileMenuItem.MenuItems.Add(FileSaveIMSManifestMenuItem)
        FileSaveSeminarAuthorMFOMenuItem.Text = "Save MFO"
        FileSaveSeminarAuthorMFOMenuItem.Enabled = False
        FileMenuItem.MenuItems.Add(FileSaveSeminarAuthorMFOMenuItem)
        FileExitMenuItem.Text = "Exit"
        FileMenuItem.MenuItems.Add(FileExitMenuItem)

        SCORMMenuItem.Text = "SCORM"
        SCORMSCORM12MenuItem.Text = "SCORM 1.2"
        ' SCORM 1.2 is the initial choice and SCORM 2004 starts unchecked; these flags are only
        ' starting states.
        SCORMSCORM12MenuItem.Checked = True
        SCORMMenuItem.MenuItems.Add(SCORMSCORM12MenuItem)
        SCORMSCORM2004MenuItem.Text = "SCORM 2004"
        SCORMSCORM2004MenuItem.Checked = False
        SCORMMenuItem.MenuItems.Add(SCORMSCORM2004MenuItem)
        SCORMMenuItem.MenuItems.Add("-") 'This denotes a separator (horizontal line) in the menu item
        ' Chr maps its code through the system ANSI code page, so the mark appended after the
        ' vendor name depends on that page.
        SCORMUseSumTotalSCORMExtensions.Text = "Use SumTotal" & Chr(153) & " SCORM Extensions"
        ' The extensions option starts switched on.
        SCORMUseSumTotalSCORMExtensions.Checked = True
        SCORMMenuItem.MenuItems.Add(SCORMUseSumTotalSCORMExtensions)

        InfoMenuItem.Text = "Info"
        InfoVisitWebsiteMenuItem.Text = "Visit Website"
        InfoMenuItem.MenuItems.Add(InfoVisitWebsiteMenuItem)
        InfoCheckForUpdatesMenuItem.Text = "Check For Updates"
        InfoMenuItem.MenuItems.Add(InfoCheckForUpdatesMenuItem)
        InfoAboutMenuItem.Text = "About"
        InfoMenuItem.MenuItems.Add(InfoAboutMenuItem)

        ' The order of these Adds fixes the menu bar order: File, SCORM, Info.
        MainMenuContainerObject.MenuItems.Add(FileMenuItem)
        MainMenuContainerObject.MenuItems.Add(SCORMMenuItem)
        MainMenuContainerObject.MenuItems.Add(InfoMenuItem)
        ' Assigning Menu attaches the bar to the form, and the bar then takes its height from the
        ' top of the client area.
        Menu = MainMenuContainerObject

#End Region

#Region "Control Declarations"

        '=================
        ' Form controls
        '=================

        'IMS Manifest Group

        IMSManifestTitleLabel.Size = New Size(130, 20)
        ' Each input row follows the same pattern: a 130 pixel label at x 2 and the input starting
        ' at x 150, with rows placed at y 20, 60, 160, 200, 280, 320, 360 and 400.
        IMSManifestTitleLabel.Location = New Point(2, 20)
        IMSManifestTitleLabel.TextAlign = ContentAlignment.MiddleLeft
        IMSManifestTitleLabel.Text = "Module Title"
        ' The new Font keeps the label's current family and size and changes only the style. Bold
        ' is given to the Title, Launch Page, Dimensions and Type labels.
        IMSManifestTitleLabel.Font = New Font(IMSManifestTitleLabel.Font.Name, IMSManifestTitleLabel.Font.Size, FontStyle.Bold)
        Me.Controls.Add(IMSManifestTitleLabel)

        ' At 410 pixels wide the box spans x 150 to 560, leaving room for the feedback mark at
        ' 570.
        IMSManifestTitleTextBox.Size = New Size(410, 20)
        IMSManifestTitleTextBox.Location = New Point(150, 20)
        Me.Controls.Add(IMSManifestTitleTextBox)

        IMSManifestTitleTextBoxContextMenuStripUndoToolStripMenuItem.Text = "Undo"
        IMSManifestTitleTextBoxContextMenuStrip.Items.Add(IMSManifestTitleTextBoxContextMenuStripUndoToolStripMenuItem)
        IMSManifestTitleTextBoxContextMenuStrip.Items.Add(IMSManifestTitleTextBoxContextMenuStripCutToolStripSeparator)
        IMSManifestTitleTextBoxContextMenuStripCutToolStripMenuItem.Text = "Cut"
        IMSManifestTitleTextBoxContextMenuStrip.Items.Add(IMSManifestTitleTextBoxContextMenuStripCutToolStripMenuItem)
        IMSManifestTitleTextBoxContextMenuStripCopyToolStripMenuItem.Text = "Copy"
        IMSManifestTitleTextBoxContextMenuStrip.Items.Add(IMSManifestTitleTextBoxContextMenuStripCopyToolStripMenuItem)
        IMSManifestTitleTextBoxContextMenuStripPasteToolStripMenuItem.Text = "Paste"
        IMSManifestTitleTextBoxContextMenuStrip.Items.Add(IMSManifestTitleTextBoxContextMenuStripPasteToolStripMenuItem)
        IMSManifestTitleTextBoxContextMenuStripDeleteToolStripMenuItem.Text = "Delete"
        IMSManifestTitleTextBoxContextMenuStrip.Items.Add(IMSManifestTitleTextBoxContextMenuStripDeleteToolStripMenuItem)
        IMSManifestTitleTextBoxContextMenuStrip.Items.Add(IMSManifestTitleTextBoxContextMenuStripSelectAllToolStripSeparator)
        IMSManifestTitleTextBoxContextMenuStripSelectAllToolStripMenuItem.Text = "Select All"
        IMSManifestTitleTextBoxContextMenuStrip.Items.Add(IMSManifestTitleTextBoxContextMenuStripSelectAllToolStripMenuItem)
        ' Assigning the strip replaces the text box's built-in edit menu, so right-click commands
        ' act only through the Click events of these items.
        IMSManifestTitleTextBox.ContextMenuStrip = IMSManifestTitleTextBoxContextMenuStrip

        ' A 20 pixel square at x 570 spans 570 to 590, which fits inside the 600 pixel window.
        IMSManifestTitleFeedbackLabel.Size = New Size(20, 20)
        IMSManifestTitleFeedbackLabel.Location = New Point(570, 20)
        IMSManifestTitleFeedbackLabel.TextAlign = ContentAlignment.MiddleCenter
        IMSManifestTitleFeedbackLabel.ForeColor = Color.FromArgb(255, 0, 0)
        ' The character code is shown through Wingdings, set two lines below, so what appears is a
        ' symbol from that font rather than a letter. This mark starts visible, while the SCO
        ' folder and custom ID marks start hidden.
        IMSManifestTitleFeedbackLabel.Text = Chr(251)
        ' The size is two points above the label's default so the symbol stands out next to the
        ' text box.
        IMSManifestTitleFeedbackLabel.Font = New Font("Wingdings", IMSManifestTitleFeedbackLabel.Font.Size + 2, FontStyle.Bold)
        Me.Controls.Add(IMSManifestTitleFeedbackLabel)

        IMSManifestDescriptionLabel.Size = New Size(130, 20)
        IMSManifestDescriptionLabel.Location = New Point(2, 60)
        IMSManifestDescriptionLabel.TextAlign = ContentAlignment.MiddleLeft
        IMSManifestDescriptionLabel.Text = "Module Description"
        Me.Controls.Add(IMSManifestDescriptionLabel)

        ' At 80 pixels tall the description spans y 60 to 140, so the next row starts at 160 with
        ' a 20 pixel gap.
        IMSManifestDescriptionRichTextBox.Size = New Size(410, 80)
        IMSManifestDescriptionRichTextBox.Location = New Point(150, 60)
        IMSManifestDescriptionRichTextBox.Multiline = True
        IMSManifestDescriptionRichTextBox.ScrollBars = RichTextBoxScrollBars.Both
        ' With word wrap off and both scroll bars on, long lines scroll sideways instead of
        ' wrapping.
        IMSManifestDescriptionRichTextBox.WordWrap = False
        ' AcceptsTab makes the Tab key insert a tab character into the text instead of moving
        ' focus to the next control.
        IMSManifestDescriptionRichTextBox.AcceptsTab = True
        Me.Controls.Add(IMSManifestDescriptionRichTextBox)

        IMSManifestDescriptionRichTextBoxContextMenuStripUndoToolStripMenuItem.Text = "Undo"
        IMSManifestDescriptionRichTextBoxContextMenuStrip.Items.Add(IMSManifestDescriptionRichTextBoxContextMenuStripUndoToolStripMenuItem)
        IMSManifestDescriptionRichTextBoxContextMenuStripRedoToolStripMenuItem.Text = "Redo"
        IMSManifestDescriptionRichTextBoxContextMenuStrip.Items.Add(IMSManifestDescriptionRichTextBoxContextMenuStripRedoToolStripMenuItem)
        IMSManifestDescriptionRichTextBoxContextMenuStrip.Items.Add(IMSManifestDescriptionRichTextBoxContextMenuStripCutToolStripSeparator)
        IMSManifestDescriptionRichTextBoxContextMenuStripCutToolStripMenuItem.Text = "Cut"
        IMSManifestDescriptionRichTextBoxContextMenuStrip.Items.Add(IMSManifestDescriptionRichTextBoxContextMenuStripCutToolStripMenuItem)
        IMSManifestDescriptionRichTextBoxContextMenuStripCopyToolStripMenuItem.Text = "Copy"
        IMSManifestDescriptionRichTextBoxContextMenuStrip.Items.Add(IMSManifestDescriptionRichTextBoxContextMenuStripCopyToolStripMenuItem)
        IMSManifestDescriptionRichTextBoxContextMenuStripPasteToolStripMenuItem.Text = "Paste"
        IMSManifestDescriptionRichTextBoxContextMenuStrip.Items.Add(IMSManifestDescriptionRichTextBoxContextMenuStripPasteToolStripMenuItem)
        IMSManifestDescriptionRichTextBoxContextMenuStripDeleteToolStripMenuItem.Text = "Delete"
        IMSManifestDescriptionRichTextBoxContextMenuStrip.Items.Add(IMSManifestDescriptionRichTextBoxContextMenuStripDeleteToolStripMenuItem)
        IMSManifestDescriptionRichTextBoxContextMenuStrip.Items.Add(IMSManifestDescriptionRichTextBoxContextMenuStripSelectAllToolStripSeparator)
        IMSManifestDescriptionRichTextBoxContextMenuStripSelectAllToolStripMenuItem.Text = "Select All"
        IMSManifestDescriptionRichTextBoxContextMenuStrip.Items.Add(IMSManifestDescriptionRichTextBoxContextMenuStripSelectAllToolStripMenuItem)
        ' The rich-text menu has the same order as the text-box menus with Redo inserted after
        ' Undo: Undo, Redo, separator, Cut, Copy, Paste, Delete, separator, Select All.
        IMSManifestDescriptionRichTextBox.ContextMenuStrip = IMSManifestDescriptionRichTextBoxContextMenuStrip


        IMSManifestLaunchPageLabel.Size = New Size(130, 20)
        IMSManifestLaunchPageLabel.Location = New Point(2, 160)
        IMSManifestLaunchPageLabel.TextAlign = ContentAlignment.MiddleLeft
        IMSManifestLaunchPageLabel.Text = "Module Launch Page"
        ' The launch page row is bold and has its own feedback mark at x 570, like the title row.
        IMSManifestLaunchPageLabel.Font = New Font(IMSManifestLaunchPageLabel.Font.Name, IMSManifestLaunchPageLabel.Font.Size, FontStyle.Bold)
        Me.Controls.Add(IMSManifestLaunchPageLabel)

        IMSManifestLaunchPageTextBox.Size = New Size(410, 20)
        IMSManifestLaunchPageTextBox.Location = New Point(150, 160)
        Me.Controls.Add(IMSManifestLaunchPageTextBox)

        IMSManifestLaunchPageTextBoxContextMenuStripUndoToolStripMenuItem.Text = "Undo"
        IMSManifestLaunchPageTextBoxContextMenuStrip.Items.Add(IMSManifestLaunchPageTextBoxContextMenuStripUndoToolStripMenuItem)
        IMSManifestLaunchPageTextBoxContextMenuStrip.Items.Add(IMSManifestLaunchPageTextBoxContextMenuStripCutToolStripSeparator)
        IMSManifestLaunchPageTextBoxContextMenuStripCutToolStripMenuItem.Text = "Cut"
        IMSManifestLaunchPageTextBoxContextMenuStrip.Items.Add(IMSManifestLaunchPageTextBoxContextMenuStripCutToolStripMenuItem)
        IMSManifestLaunchPageTextBoxContextMenuStripCopyToolStripMenuItem.Text = "Copy"
        IMSManifestLaunchPageTextBoxContextMenuStrip.Items.Add(IMSManifestLaunchPageTextBoxContextMenuStripCopyToolStripMenuItem)
        IMSManifestLaunchPageTextBoxContextMenuStripPasteToolStripMenuItem.Text = "Paste"
        IMSManifestLaunchPageTextBoxContextMenuStrip.Items.Add(IMSManifestLaunchPageTextBoxContextMenuStripPasteToolStripMenuItem)
        IMSManifestLaunchPageTextBoxContextMenuStripDeleteToolStripMenuItem.Text = "Delete"
        IMSManifestLaunchPageTextBoxContextMenuStrip.Items.Add(IMSManifestLaunchPageTextBoxContextMenuStripDeleteToolStripMenuItem)
        IMSManifestLaunchPageTextBoxContextMenuStrip.Items.Add(IMSManifestLaunchPageTextBoxContextMenuStripSelectAllToolStripSeparator)
        IMSManifestLaunchPageTextBoxContextMenuStripSelectAllToolStripMenuItem.Text = "Select All"
        IMSManifestLaunchPageTextBoxContextMenuStrip.Items.Add(IMSManifestLaunchPageTextBoxContextMenuStripSelectAllToolStripMenuItem)
        IMSManifestLaunchPageTextBox.ContextMenuStrip = IMSManifestLaunchPageTextBoxContextMenuStrip

        IMSManifestLaunchPageFeedbackLabel.Size = New Size(20, 20)
        ' This mark is level with the launch page box at y 160.
        IMSManifestLaunchPageFeedbackLabel.Location = New Point(570, 160)
        IMSManifestLaunchPageFeedbackLabel.TextAlign = ContentAlignment.MiddleCenter
        IMSManifestLaunchPageFeedbackLabel.ForeColor = Color.FromArgb(255, 0, 0)
        IMSManifestLaunchPageFeedbackLabel.Text = Chr(251)
        IMSManifestLaunchPageFeedbackLabel.Font = New Font("Wingdings", IMSManifestLaunchPageFeedbackLabel.Font.Size + 2, FontStyle.Bold)
        Me.Controls.Add(IMSManifestLaunchPageFeedbackLabel)

        IMSManifestLaunchDataLabel.Size = New Size(130, 20)
        IMSManifestLaunchDataLabel.Location = New Point(2, 200)
        IMSManifestLaunchDataLabel.TextAlign = ContentAlignment.MiddleLeft
        IMSManifestLaunchDataLabel.Text = "Module Launch Data"
        Me.Controls.Add(IMSManifestLaunchDataLabel)

        ' At 60 pixels tall the launch data box spans y 200 to 260, and the dimensions row follows
        ' at 280.
        IMSManifestLaunchDataRichTextBox.Size = New Size(410, 60)
        IMSManifestLaunchDataRichTextBox.Location = New Point(150, 200)
        IMSManifestLaunchDataRichTextBox.Multiline = True
        IMSManifestLaunchDataRichTextBox.ScrollBars = RichTextBoxScrollBars.Both
        IMSManifestLaunchDataRichTextBox.WordWrap = False
        ' Launch data takes tabs as text, like the description box.
        IMSManifestLaunchDataRichTextBox.AcceptsTab = True
        Me.Controls.Add(IMSManifestLaunchDataRichTextBox)

        IMSManifestLaunchDataRichTextBoxContextMenuStripUndoToolStripMenuItem.Text = "Undo"
        IMSManifestLaunchDataRichTextBoxContextMenuStrip.Items.Add(IMSManifestLaunchDataRichTextBoxContextMenuStripUndoToolStripMenuItem)
        IMSManifestLaunchDataRichTextBoxContextMenuStripRedoToolStripMenuItem.Text = "Redo"
        IMSManifestLaunchDataRichTextBoxContextMenuStrip.Items.Add(IMSManifestLaunchDataRichTextBoxContextMenuStripRedoToolStripMenuItem)
        IMSManifestLaunchDataRichTextBoxContextMenuStrip.Items.Add(IMSManifestLaunchDataRichTextBoxContextMenuStripCutToolStripSeparator)
        IMSManifestLaunchDataRichTextBoxContextMenuStripCutToolStripMenuItem.Text = "Cut"
        IMSManifestLaunchDataRichTextBoxContextMenuStrip.Items.Add(IMSManifestLaunchDataRichTextBoxContextMenuStripCutToolStripMenuItem)
        IMSManifestLaunchDataRichTextBoxContextMenuStripCopyToolStripMenuItem.Text = "Copy"
        IMSManifestLaunchDataRichTextBoxContextMenuStrip.Items.Add(IMSManifestLaunchDataRichTextBoxContextMenuStripCopyToolStripMenuItem)
        IMSManifestLaunchDataRichTextBoxContextMenuStripPasteToolStripMenuItem.Text = "Paste"
        IMSManifestLaunchDataRichTextBoxContextMenuStrip.Items.Add(IMSManifestLaunchDataRichTextBoxContextMenuStripPasteToolStripMenuItem)
        IMSManifestLaunchDataRichTextBoxContextMenuStripDeleteToolStripMenuItem.Text = "Delete"
        IMSManifestLaunchDataRichTextBoxContextMenuStrip.Items.Add(IMSManifestLaunchDataRichTextBoxContextMenuStripDeleteToolStripMenuItem)
        IMSManifestLaunchDataRichTextBoxContextMenuStrip.Items.Add(IMSManifestLaunchDataRichTextBoxContextMenuStripSelectAllToolStripSeparator)
        IMSManifestLaunchDataRichTextBoxContextMenuStripSelectAllToolStripMenuItem.Text = "Select All"
        IMSManifestLaunchDataRichTextBoxContextMenuStrip.Items.Add(IMSManifestLaunchDataRichTextBoxContextMenuStripSelectAllToolStripMenuItem)
        IMSManifestLaunchDataRichTextBox.ContextMenuStrip = IMSManifestLaunchDataRichTextBoxContextMenuStrip

        IMSManifestModuleDimensionsLabel.Size = New Size(130, 20)
        IMSManifestModuleDimensionsLabel.Location = New Point(2, 280)
        IMSManifestModuleDimensionsLabel.TextAlign = ContentAlignment.MiddleLeft
        IMSManifestModuleDimensionsLabel.Text = "Module Dimensions"
        IMSManifestModuleDimensionsLabel.Font = New Font(IMSManifestModuleDimensionsLabel.Font.Name, IMSManifestModuleDimensionsLabel.Font.Size, FontStyle.Bold)
        Me.Controls.Add(IMSManifestModuleDimensionsLabel)

        ' x and y are shared loop counters: y fills the width list and later the pass mark list,
        ' and x fills the height list.
        Dim x As Integer = 0
        Dim y As Integer = 0

        IMSManifestModuleWidthComboBox.Width = 70
        IMSManifestModuleWidthComboBox.Location = New Point(150, 280)
        ' DropDownList blocks typing, so the selection is always one of the listed entries.
        IMSManifestModuleWidthComboBox.DropDownStyle = ComboBoxStyle.DropDownList
        y = 100
        ' The loop adds 100 through 2000 inclusive, 1901 entries in all, and entry i holds 100 +
        ' i.
        Do While (y <= 2000)
            ' Entries are stored as strings, so any reader gets text such as "800" and must parse
            ' it to get a number.
            IMSManifestModuleWidthComboBox.Items.Add(y.ToString)
            y += 1
        Loop
        ' Since entry i is 100 + i, index 700 selects "800". Changing the loop's start value would
        ' change which number this index picks.
        IMSManifestModuleWidthComboBox.SelectedIndex = 700
        IMSManifestModuleWidthComboBox.SelectedValue = "800"
        IMSManifestModuleWidthComboBox.Enabled = True
        IMSManifestModuleWidthComboBox.Visible = True
        Me.Controls.Add(IMSManifestModuleWidthComboBox)

        IMSManifestModuleDimensionsXLabel.Size = New Size(20, 20)
        ' The "x" sits between the width box, which spans 150 to 220, and the height box, which
        ' starts at 270.
        IMSManifestModuleDimensionsXLabel.Location = New Point(240, 280)
        IMSManifestModuleDimensionsXLabel.TextAlign = ContentAlignment.MiddleLeft
        IMSManifestModuleDimensionsXLabel.Text = "x"
        Me.Controls.Add(IMSManifestModuleDimensionsXLabel)

        IMSManifestModuleHeightComboBox.Width = 70
        IMSManifestModuleHeightComboBox.Location = New Point(270, 280)
        IMSManifestModuleHeightComboBox.DropDownStyle = ComboBoxStyle.DropDownList
        x = 100
        ' Heights run from 100 through 1500 inclusive, 1401 entries in all, with entry i holding
        ' 100 + i.
        Do While (x <= 1500)
            IMSManifestModuleHeightComboBox.Items.Add(x.ToString)
            x += 1
        Loop
        ' Index 500 selects "600", so the module size starts at 800 by 600.
        IMSManifestModuleHeightComboBox.SelectedIndex = 500
        IMSManifestModuleHeightComboBox.SelectedValue = "600"
        IMSManifestModuleHeightComboBox.Enabled = True
        IMSManifestModuleHeightComboBox.Visible = True
        Me.Controls.Add(IMSManifestModuleHeightComboBox)

        IMSManifestModuleTypeLabel.Size = New Size(130, 20)
        IMSManifestModuleTypeLabel.Location = New Point(2, 320)
        IMSManifestModuleTypeLabel.TextAlign = ContentAlignment.MiddleLeft
        IMSManifestModuleTypeLabel.Text = "Module Type"
        IMSManifestModuleTypeLabel.Font = New Font(IMSManifestModuleTypeLabel.Font.Name, IMSManifestModuleTypeLabel.Font.Size, FontStyle.Bold)
        Me.Controls.Add(IMSManifestModuleTypeLabel)

        IMSManifestModuleTypeComboBox.Width = 100
        IMSManifestModuleTypeComboBox.Location = New Point(150, 320)
        IMSManifestModuleTypeComboBox.DropDownStyle = ComboBoxStyle.DropDownList
        ' The list has two fixed entries: index 0 is "Learning" and index 1 is "Assessment".
        IMSManifestModuleTypeComboBox.Items.AddRange(New Object() {"Learning", "Assessment"})
        ' Selecting index 0 makes "Learning" the initial type.
        IMSManifestModuleTypeComboBox.SelectedIndex = 0
        IMSManifestModuleTypeComboBox.SelectedValue = "Learning"
        Me.Controls.Add(IMSManifestModuleTypeComboBox)

        IMSManifestPassmarkLabel.Size = New Size(60, 20)
        ' The pass mark label and box share the type row at y 320, to the right of the type box,
        ' which ends at x 250. Both start hidden and disabled, so they take no part until
        ' something sets Enabled and Visible.
        IMSManifestPassmarkLabel.Location = New Point(300, 320)
        IMSManifestPassmarkLabel.TextAlign = ContentAlignment.MiddleLeft
        IMSManifestPassmarkLabel.Text = "Passmark"
        IMSManifestPassmarkLabel.Enabled = False
        IMSManifestPassmarkLabel.Visible = False
        Me.Controls.Add(IMSManifestPassmarkLabel)

        IMSManifestPassmarkComboBox.Width = 50
        IMSManifestPassmarkComboBox.Location = New Point(370, 320)
        IMSManifestPassmarkComboBox.DropDownStyle = ComboBoxStyle.DropDownList
        y = 0
        ' The pass mark list runs from 0 through 100 inclusive, 101 entries, so each index equals
        ' its value.
        Do While (y <= 100)
            IMSManifestPassmarkComboBox.Items.Add(y.ToString)
            y += 1
        Loop
        ' Because index equals value here, index 75 selects "75".
        IMSManifestPassmarkComboBox.SelectedIndex = 75
        IMSManifestPassmarkComboBox.SelectedValue = "75"
        IMSManifestPassmarkComboBox.Enabled = False
        IMSManifestPassmarkComboBox.Visible = False
        Me.Controls.Add(IMSManifestPassmarkComboBox)

        IMSManifestFatManifestLabel.Size = New Size(80, 20)
        IMSManifestFatManifestLabel.Location = New Point(2, 360)
        IMSManifestFatManifestLabel.TextAlign = ContentAlignment.MiddleLeft
        ' This row uses a narrower 80 pixel label so the checkbox fits at x 100, before the path
        ' box at 150.
        IMSManifestFatManifestLabel.Text = "SCO Folder"
        Me.Controls.Add(IMSManifestFatManifestLabel)

        IMSManifestFatManifestCheckBox.Size = New Size(20, 20)
        IMSManifestFatManifestCheckBox.Location = New Point(100, 360)
        ' The checkbox starts cleared, matching the hidden and disabled path box, feedback mark
        ' and Browse button that follow.
        IMSManifestFatManifestCheckBox.Checked = False
        Me.Controls.Add(IMSManifestFatManifestCheckBox)

        IMSManifestFatManifestSCOFolderFilePathTextBox.Size = New Size(270, 20)
        IMSManifestFatManifestSCOFolderFilePathTextBox.Location = New Point(150, 360)
        ' At 270 pixels wide the path box spans 150 to 420. It starts disabled and hidden.
        IMSManifestFatManifestSCOFolderFilePathTextBox.Enabled = False
        IMSManifestFatManifestSCOFolderFilePathTextBox.Visible = False
        ' ReadOnly keeps the user from typing a path, so only code can set its text.
        IMSManifestFatManifestSCOFolderFilePathTextBox.ReadOnly = True
        ' The empty ContextMenu takes the place of the built-in edit menu, so right-clicking the
        ' path box shows no commands.
        IMSManifestFatManifestSCOFolderFilePathTextBox.ContextMenu = IMSManifestFatManifestSCOFolderFilePathTextBoxContextMenu
        Me.Controls.Add(IMSManifestFatManifestSCOFolderFilePathTextBox)

        IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Size = New Size(20, 20)
        ' The folder's feedback mark sits at 430, just after the path box ends at 420, rather than
        ' at the usual 570.
        IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Location = New Point(430, 360)
        IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.TextAlign = ContentAlignment.MiddleCenter
        IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.ForeColor = Color.FromArgb(255, 0, 0)
        IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Text = Chr(251)
        IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Font = New Font("Wingdings", IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Font.Size + 2, FontStyle.Bold)
        IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Enabled = False
        IMSManifestFatManifestSCOFolderFilePathFeedbackLabel.Visible = False
        Me.Controls.Add(IMSManifestFatManifestSCOFolderFilePathFeedbackLabel)

        IMSManifestFatManifestBrowseButton.Size = New Size(70, 20)
        ' At 70 pixels wide from x 490, Browse ends at 560, the same right edge as the text boxes
        ' above.
        IMSManifestFatManifestBrowseButton.Location = New Point(490, 360)
        IMSManifestFatManifestBrowseButton.Text = "Browse"
        IMSManifestFatManifestBrowseButton.Enabled = False
        IMSManifestFatManifestBrowseButton.Visible = False
        Me.Controls.Add(IMSManifestFatManifestBrowseButton)

        IMSManifestCustomIDLabel.Size = New Size(80, 20)
        IMSManifestCustomIDLabel.Location = New Point(2, 400)
        IMSManifestCustomIDLabel.TextAlign = ContentAlignment.MiddleLeft
        IMSManifestCustomIDLabel.Text = "Custom ID"
        Me.Controls.Add(IMSManifestCustomIDLabel)

        IMSManifestCustomIDCheckBox.Size = New Size(20, 20)
        ' The custom ID row repeats the SCO folder row pattern: a short label, a checkbox at x
        ' 100, then an input that starts hidden and disabled.
        IMSManifestCustomIDCheckBox.Location = New Point(100, 400)
        IMSManifestCustomIDCheckBox.Checked = False
        Me.Controls.Add(IMSManifestCustomIDCheckBox)

        ' At 190 pixels wide the ID box spans 150 to 340, and its feedback mark follows at 350.
        IMSManifestCustomIDTextBox.Size = New Size(190, 20)
        IMSManifestCustomIDTextBox.Location = New Point(150, 400)
        IMSManifestCustomIDTextBox.Enabled = False
        IMSManifestCustomIDTextBox.Visible = False
        Me.Controls.Add(IMSManifestCustomIDTextBox)

        IMSManifestCustomIDTextBoxContextMenuStripUndoToolStripMenuItem.Text = "Undo"
        IMSManifestCustomIDTextBoxContextMenuStrip.Items.Add(IMSManifestCustomIDTextBoxContextMenuStripUndoToolStripMenuItem)
        IMSManifestCustomIDTextBoxContextMenuStrip.Items.Add(IMSManifestCustomIDTextBoxContextMenuStripCutToolStripSeparator)
        IMSManifestCustomIDTextBoxContextMenuStripCutToolStripMenuItem.Text = "Cut"
        IMSManifestCustomIDTextBoxContextMenuStrip.Items.Add(IMSManifestCustomIDTextBoxContextMenuStripCutToolStripMenuItem)
        IMSManifestCustomIDTextBoxContextMenuStripCopyToolStripMenuItem.Text = "Copy"
        IMSManifestCustomIDTextBoxContextMenuStrip.Items.Add(IMSManifestCustomIDTextBoxContextMenuStripCopyToolStripMenuItem)
        IMSManifestCustomIDTextBoxContextMenuStripPasteToolStripMenuItem.Text = "Paste"
        IMSManifestCustomIDTextBoxContextMenuStrip.Items.Add(IMSManifestCustomIDTextBoxContextMenuStripPasteToolStripMenuItem)
        IMSManifestCustomIDTextBoxContextMenuStripDeleteToolStripMenuItem.Text = "Delete"
        IMSManifestCustomIDTextBoxContextMenuStrip.Items.Add(IMSManifestCustomIDTextBoxContextMenuStripDeleteToolStripMenuItem)
        IMSManifestCustomIDTextBoxContextMenuStrip.Items.Add(IMSManifestCustomIDTextBoxContextMenuStripSelectAllToolStripSeparator)
        IMSManifestCustomIDTextBoxContextMenuStripSelectAllToolStripMenuItem.Text = "Select All"
        IMSManifestCustomIDTextBoxContextMenuStrip.Items.Add(IMSManifestCustomIDTextBoxContextMenuStripSelectAllToolStripMenuItem)
        ' The ID box gets the same Undo, Cut, Copy, Paste, Delete and Select All menu as the other
        ' single-line boxes.
        IMSManifestCustomIDTextBox.ContextMenuStrip = IMSManifestCustomIDTextBoxContextMenuStrip

        IMSManifestCustomIDFeedbackLabel.Size = New Size(20, 20)
        IMSManifestCustomIDFeedbackLabel.Location = New Point(350, 400)
        IMSManifestCustomIDFeedbackLabel.TextAlign = ContentAlignment.MiddleCenter
        IMSManifestCustomIDFeedbackLabel.ForeColor = Color.FromArgb(255, 0, 0)
        IMSManifestCustomIDFeedbackLabel.Text = Chr(251)
        IMSManifestCustomIDFeedbackLabel.Font = New Font("Wingdings", IMSManifestCustomIDFeedbackLabel.Font.Size + 2, FontStyle.Bold)
        IMSManifestCustomIDFeedbackLabel.Enabled = False
        IMSManifestCustomIDFeedbackLabel.Visible = False
        Me.Controls.Add(IMSManifestCustomIDFeedbackLabel)

        GenerateProjectFilesButton.Size = New Size(70, 20)
        ' The Generate button shares the type row at y 320 and the 490 to 560 slot used by Browse.
        ' It starts hidden and disabled.
        GenerateProjectFilesButton.Location = New Point(490, 320)
        GenerateProjectFilesButton.Text = "Generate!"
        GenerateProjectFilesButton.Enabled = False
        GenerateProjectFilesButton.Visible = False
        Me.Controls.Add(GenerateProjectFilesButton)

        ' The tab control spans x 5 to 590 and y 440 to 742. The menu bar and window frame reduce
        ' the client area, so the space left below it is less than the 58 pixels the raw numbers
        ' suggest.
        IMSManifestGeneratorTabControlObject.Size = New Size(585, 302)
        IMSManifestGeneratorTabControlObject.Location = New Point(5, 440)
        IMSManifestGeneratorTabControlObject.Controls.Add(IMSManifestGeneratorTabControlIMSManifestPage)
        ' Pages are added in order, so index 0, selected on the next line, is the IMS Manifest
        ' page and index 1 is the MFO page.
        IMSManifestGeneratorTabControlObject.Controls.Add(IMSManifestGeneratorTabControlSeminarAuthorMFOPage)
        IMSManifestGeneratorTabControlObject.SelectedIndex = 0
        IMSManifestGeneratorTabControlObject.Enabled = False
        ' The whole tab control starts hidden and disabled, so the output area appears only once
        ' both flags are set.
        IMSManifestGeneratorTabControlObject.Visible = False
        Me.Controls.Add(IMSManifestGeneratorTabControlObject)

        ' The output box fills the page from (1,1) at 575 by 275 pixels, just inside the page's
        ' client area.
        IMSManifestCompleteFileStringTextBox.Size = New Size(575, 275)
        IMSManifestCompleteFileStringTextBox.Location = New Point(1, 1)
        IMSManifestCompleteFileStringTextBox.Multiline = True
        IMSManifestCompleteFileStringTextBox.ScrollBars = ScrollBars.Both
        IMSManifestCompleteFileStringTextBox.WordWrap = False
        ' With AcceptsReturn and AcceptsTab off, Enter and Tab keep their usual form behaviour;
        ' this matters little because the box is read-only.
        IMSManifestCompleteFileStringTextBox.AcceptsReturn = False
        IMSManifestCompleteFileStringTextBox.AcceptsTab = False
        ' The explicit white background matters because a read-only TextBox otherwise paints with
        ' the system control colour.
        IMSManifestCompleteFileStringTextBox.BackColor = Color.FromArgb(255, 255, 255)
        IMSManifestCompleteFileStringTextBox.ForeColor = Color.FromArgb(0, 0, 255)
        ' Only the size changes to 8 points; the family stays whatever the box already uses.
        IMSManifestCompleteFileStringTextBox.Font = New Font(IMSManifestCompleteFileStringTextBox.Font.Name, 8)
        IMSManifestCompleteFileStringTextBox.ReadOnly = True
        IMSManifestCompleteFileStringTextBox.Enabled = False
        IMSManifestCompleteFileStringTextBox.Visible = False
        ' The box is added to its tab page, not to the form, so it shows only when its tab is
        ' selected and the tab control itself is visible.
        IMSManifestGeneratorTabControlIMSManifestPage.Controls.Add(IMSManifestCompleteFileStringTextBox)

        IMSManifestCompleteFileStringTextBoxContextMenuStripCopyToolStripMenuItem.Text = "Copy"
        ' Only Copy and Select All are offered because the box is read-only.
        IMSManifestCompleteFileStringTextBoxContextMenuStrip.Items.Add(IMSManifestCompleteFileStringTextBoxContextMenuStripCopyToolStripMenuItem)
        IMSManifestCompleteFileStringTextBoxContextMenuStrip.Items.Add(IMSManifestCompleteFileStringTextBoxContextMenuStripSelectAllToolStripSeparator)
        IMSManifestCompleteFileStringTextBoxContextMenuStripSelectAllToolStripMenuItem.Text = "Select All"
        IMSManifestCompleteFileStringTextBoxContextMenuStrip.Items.Add(IMSManifestCompleteFileStringTextBoxContextMenuStripSelectAllToolStripMenuItem)
        IMSManifestCompleteFileStringTextBox.ContextMenuStrip = IMSManifestCompleteFileStringTextBoxContextMenuStrip

        ' The MFO output box copies the manifest box's settings one for one on the second page;
        ' keeping the two identical keeps both tabs looking the same.
        SeminarAuthorMFOCompleteFileStringTextBox.Size = New Size(575, 275)
        SeminarAuthorMFOCompleteFileStringTextBox.Location = New Point(1, 1)
        SeminarAuthorMFOCompleteFileStringTextBox.Multiline = True
        SeminarAuthorMFOCompleteFileStringTextBox.ScrollBars = ScrollBars.Both
        SeminarAuthorMFOCompleteFileStringTextBox.WordWrap = False
        SeminarAuthorMFOCompleteFileStringTextBox.AcceptsReturn = False
        SeminarAuthorMFOCompleteFileStringTextBox.AcceptsTab = False
        SeminarAuthorMFOCompleteFileStringTextBox.BackColor = Color.FromArgb(255, 255, 255)
        SeminarAuthorMFOCompleteFileStringTextBox.ForeColor = Color.FromArgb(0, 0, 255)
        SeminarAuthorMFOCompleteFileStringTextBox.Font = New Font(SeminarAuthorMFOCompleteFileStringTextBox.Font.Name, 8)
        SeminarAuthorMFOCompleteFileStringTextBox.ReadOnly = True
        SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
        SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
        ' As with the manifest box, it lives on its tab page and stays hidden and disabled at
        ' first.
        IMSManifestGeneratorTabControlSeminarAuthorMFOPage.Controls.Add(SeminarAuthorMFOCompleteFileStringTextBox)

        SeminarAuthorMFOCompleteFileStringTextBoxContextMenuStripCopyToolStripMenuItem.Text = "Copy"
        SeminarAuthorMFOCompleteFileStringTextBoxContextMenuStrip.Items.Add(SeminarAuthorMFOCompleteFileStringTextBoxContextMenuStripCopyToolStripMenuItem)
        SeminarAuthorMFOCompleteFileStringTextBoxContextMenuStrip.Items.Add(SeminarAuthorMFOCompleteFileStringTextBoxContextMenuStripSelectAllToolStripSeparator)
        SeminarAuthorMFOCompleteFileStringTextBoxContextMenuStripSelectAllToolStripMenuItem.Text = "Select All"
        SeminarAuthorMFOCompleteFileStringTextBoxContextMenuStrip.Items.Add(SeminarAuthorMFOCompleteFileStringTextBoxContextMenuStripSelectAllToolStripMenuItem)
        ' The MFO strip has the same two commands as the manifest strip and is attached last,
        ' which completes the constructor's layout.
        SeminarAuthorMFOCompleteFileStringTextBox.ContextMenuStrip = SeminarAuthorMFOCompleteFileStringTextBoxContextMenuStrip

#End Region

    End Sub

End Class
