Imports System
Imports System.IO
Imports Microsoft.Win32
Imports System.Web.HttpServerUtility
Imports System.ServiceProcess
Imports System.Security.Cryptography
Imports System.DirectoryServices
Imports System.Windows.Forms
Imports System.Drawing.Printing

Partial Public Class IMSManifestGenerator
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Validates the title, description, launch page, launch data and custom ID in that order, then
    ''' fills the manifest and MFO text boxes. Every validation failure clears and hides both
    ''' outputs and the Generate button. Generation failures clear the outputs but leave the button
    ''' as it was.
    ''' </summary>
    Private Sub GenerateProjectFilesButton_Click(Sender As System.Object, e As System.EventArgs) Handles GenerateProjectFilesButton.Click
        ' In VB, a String compared with Nothing by <> treats Nothing as an empty string, so this
        ' already refuses an empty title. The next test refuses the same case again.
        If IMSManifestTitleTextBox.Text <> Nothing Then
            ' A title made only of spaces passes this test and the one before it, because nothing
            ' here trims it. The title text then goes unchanged to the SCORM 1.2, SCORM 2004 and
            ' MFO builders, so whatever passes here appears in every output.
            If IMSManifestTitleTextBox.Text <> "" Then
                ' Only a null description stops generation. An empty one is passed on as an empty
                ' string.
                If IMSManifestDescriptionRichTextBox.Text IsNot Nothing Then
                    ' An empty launch page is not refused here; it goes on to the filename, path
                    ' and query-string tests below. Whichever test it passes, the manifest
                    ' builders receive the typed text itself, with its forward slashes, because
                    ' the slash-to-backslash replacement below only builds a path for testing.
                    If IMSManifestLaunchPageTextBox.Text IsNot Nothing Then
                        ' Every route through the tests below assigns this flag explicitly, so the
                        ' starting False is always overwritten before the flag is read.
                        Dim LaunchPageIsValid As Boolean = False
                        ' A plain filename passes on its own. Otherwise a relative path with no
                        ' backslash passes if it is valid as a path and its last part is a valid
                        ' filename. Slashes become backslashes and x:\ is prefixed so the relative
                        ' text can be checked as a full path; for example, content/index.html is
                        ' checked as x:\content\index.html. Or and And do not short-circuit, so
                        ' every call here runs even when the first already succeeds.
                        If IsFilenameValid(IMSManifestLaunchPageTextBox.Text) Or ((IMSManifestLaunchPageTextBox.Text.IndexOf("\") = -1) And IsFilePathValid("x:\" & Replace(IMSManifestLaunchPageTextBox.Text, "/", "\")) And IsFilenameValid(GetEndFilenameFromCompleteFilePath("x:\" & Replace(IMSManifestLaunchPageTextBox.Text, "/", "\")))) Then
                            ' A launch page containing a backslash can reach this line only
                            ' through IsFilenameValid on the whole text. The path test requires no
                            ' backslash, and the query-string route below refuses one too. For
                            ' example, dir\page.html depends on IsFilenameValid alone.
                            LaunchPageIsValid = True
                        ElseIf IMSManifestLaunchPageTextBox.Text.IndexOf("?") <> -1 Then
                            ' Reached only when the text contains ?, which rules out empty text,
                            ' so the one-character Substring calls below cannot go out of range.
                            ' This route accepts a relative page with a query string and checks it
                            ' as a URL.
                            If IMSManifestLaunchPageTextBox.Text.IndexOf("\") = -1 Then
                                ' A leading / is refused, so root-relative pages cannot take this
                                ' route.
                                If IMSManifestLaunchPageTextBox.Text.Substring(0, 1) <> "/" Then
                                    ' The ? must have text on both sides, so ?id=3 and page.html?
                                    ' are both refused. And evaluates both Substring calls, which
                                    ' holds because the text has at least one character.
                                    If (IMSManifestLaunchPageTextBox.Text.Substring(0, 1) <> "?") And (IMSManifestLaunchPageTextBox.Text.Substring(IMSManifestLaunchPageTextBox.Text.Length - 1, 1) <> "?") Then
                                        ' Guards the seven-character Substring calls below, which
                                        ' would throw on shorter text. And evaluates both of them.
                                        If IMSManifestLaunchPageTextBox.Text.Length >= 7 Then
                                            If (IMSManifestLaunchPageTextBox.Text.ToLower().Substring(0, 7) <> "http://") And (IMSManifestLaunchPageTextBox.Text.ToLower().Substring(0, 7) <> "file://") Then
                                                If IMSManifestLaunchPageTextBox.Text.Length >= 8 Then
                                                    If IMSManifestLaunchPageTextBox.Text.ToLower().Substring(0, 8) <> "https://" Then
                                                        If IsURLValid("http://" & IMSManifestLaunchPageTextBox.Text) Then
                                                            ' A True here accepts text that failed the filename
                                                            ' and path tests but is taken as a relative page
                                                            ' with a query string.
                                                            LaunchPageIsValid = True
                                                        Else
                                                            ' Once the query-string route is entered, no other
                                                            ' route is tried, so a False from IsURLValid refuses
                                                            ' the page.
                                                            LaunchPageIsValid = False
                                                        End If
                                                    Else
                                                        LaunchPageIsValid = False
                                                    End If
                                                Else
                                                    If IsURLValid("http://" & IMSManifestLaunchPageTextBox.Text) Then
                                                        LaunchPageIsValid = True
                                                    Else
                                                        LaunchPageIsValid = False
                                                    End If
                                                End If
                                            Else
                                                LaunchPageIsValid = False
                                            End If
                                        Else
                                            ' Text under seven characters cannot carry any of the
                                            ' refused schemes, so it skips the scheme tests.
                                            If IsURLValid("http://" & IMSManifestLaunchPageTextBox.Text) Then
                                                LaunchPageIsValid = True
                                            Else
                                                LaunchPageIsValid = False
                                            End If
                                        End If
                                    Else
                                        ' Reached when the ? is the first or the last character,
                                        ' as in ?id=3 or page.html?.
                                        LaunchPageIsValid = False
                                    End If
                                Else
                                    ' Reached for a root-relative page such as /index.html?x=1.
                                    LaunchPageIsValid = False
                                End If
                            Else
                                ' Reached when the text holds both a backslash and a ?, such as
                                ' dir\page.html?x=1.
                                LaunchPageIsValid = False
                            End If
                        Else
                            ' Reached when the text has no ? and failed the filename and path
                            ' tests, so it has no second route.
                            LaunchPageIsValid = False
                        End If

                        ' Launch data and custom ID are checked only after the launch page has
                        ' passed.
                        If LaunchPageIsValid = True Then
                            ' The launch data is tested only for null; its content is never
                            ' checked. Only the two manifest builders read it. It never reaches
                            ' the MFO builder.
                            If IMSManifestLaunchDataRichTextBox.Text IsNot Nothing Then
                                ' The custom ID test below uses Or, which does not short-circuit,
                                ' so IsCustomModuleIDValid is still called when the custom ID is
                                ' empty; only its result is ignored. That test sits outside the
                                ' Try, so an exception raised by that call would leave this
                                ' handler with no message.
                                If IMSManifestCustomIDTextBox.Text IsNot Nothing Then
                                    ' An empty custom ID skips IsCustomModuleIDValid and is passed
                                    ' as is to the SCORM 1.2 manifest and MFO generators. A
                                    ' non-empty one must pass the check.
                                    If (IMSManifestCustomIDTextBox.Text = "") Or IsCustomModuleIDValid(IMSManifestCustomIDTextBox.Text) Then
                                        ' Only the item text assessment, in any letter case, reads
                                        ' the passmark. Every other module type passes -1 as the
                                        ' mastery score.
                                        If IMSManifestModuleTypeComboBox.GetItemText(IMSManifestModuleTypeComboBox.SelectedItem).ToLower() = "assessment" Then
                                            ' Only this assessment branch sits inside a Try.
                                            ' Exceptions on the other branch, such as
                                            ' Integer.Parse on the width or height, are not caught
                                            ' in this handler.
                                            Try


                                                ' The output controls are shown before their content
                                                ' is built. Any exception while building hides and
                                                ' clears them again in the Catch.
                                                IMSManifestGeneratorTabControlObject.Enabled = True
                                                ' These controls are turned back on at the start of
                                                ' each generation, because every failure branch,
                                                ' including those of an earlier click, leaves them
                                                ' disabled and hidden.
                                                IMSManifestGeneratorTabControlObject.Visible = True
                                                IMSManifestCompleteFileStringTextBox.Enabled = True
                                                IMSManifestCompleteFileStringTextBox.Visible = True
                                                ' Integer.Parse throws when the passmark combo has
                                                ' no numeric selection, and that lands in the Catch.
                                                ' RichTextBox text uses lone LF line breaks, so LF
                                                ' is widened to CRLF for the description and launch
                                                ' data. An empty field passes an empty string.
                                                IMSManifestCompleteFileStringTextBox.Text = GetCompleteSCORM12ManifestFileStringForSCOTitle_A_AndDescription_B_AndMasteryScore_C_AndLaunchPage_D_AndLaunchData_E_AndCustomModuleID_F(IMSManifestTitleTextBox.Text, IIf(IMSManifestDescriptionRichTextBox.Text <> "", Replace(IMSManifestDescriptionRichTextBox.Text, vbLf, vbCrLf), ""), Integer.Parse(IMSManifestPassmarkComboBox.GetItemText(IMSManifestPassmarkComboBox.SelectedItem)), IMSManifestLaunchPageTextBox.Text, IIf(IMSManifestLaunchDataRichTextBox.Text <> "", Replace(IMSManifestLaunchDataRichTextBox.Text, vbLf, vbCrLf), ""), IMSManifestCustomIDTextBox.Text)
                                                ' The MFO box is turned on only after the SCORM 1.2
                                                ' text is built. A throw from that builder, or from
                                                ' Integer.Parse on the passmark while its arguments
                                                ' are evaluated, leaves the MFO box as it was until
                                                ' the Catch hides it.
                                                SeminarAuthorMFOCompleteFileStringTextBox.Enabled = True
                                                SeminarAuthorMFOCompleteFileStringTextBox.Visible = True
                                                ' Width and height are parsed as integers here, so
                                                ' only text that Integer.Parse accepts reaches the
                                                ' Width and Height elements of the extension block
                                                ' later on this path.
                                                SeminarAuthorMFOCompleteFileStringTextBox.Text = GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E(IMSManifestTitleTextBox.Text, Integer.Parse(IMSManifestPassmarkComboBox.GetItemText(IMSManifestPassmarkComboBox.SelectedItem)), Integer.Parse(IMSManifestModuleWidthComboBox.GetItemText(IMSManifestModuleWidthComboBox.SelectedItem)), Integer.Parse(IMSManifestModuleHeightComboBox.GetItemText(IMSManifestModuleHeightComboBox.SelectedItem)), IMSManifestCustomIDTextBox.Text)

                                                ' Runs after both the manifest and MFO texts are
                                                ' filled and before anything reads the ModuleID key
                                                ' back from the MFO text. The SCORM 2004 rebuild and
                                                ' the extension block both depend on that order.
                                                CheckAndCorrectForMismatchedManifestIDs()

                                                ' The menu item's checked state selects SCORM 2004.
                                                ' When it is unchecked, the SCORM 1.2 text stays.
                                                If SCORMSCORM2004MenuItem.Checked = True Then
                                                    ' The SCORM 1.2 text built above is fully
                                                    ' overwritten here. The only input that differs is
                                                    ' the module ID. It is read back as the ModuleID key
                                                    ' of the Module section of the MFO text rather than
                                                    ' taken from the custom ID box, so the 2004 manifest
                                                    ' carries whatever ID the MFO text holds, even when
                                                    ' the custom ID box is empty. The MFO must therefore
                                                    ' be built, and the ID check run, before this call.
                                                    IMSManifestCompleteFileStringTextBox.Text = GetCompleteSCORM2004ManifestFileStringForSCOTitle_A_AndDescription_B_AndMasteryScore_C_AndLaunchPage_D_AndLaunchData_E_AndCustomModuleID_F(IMSManifestTitleTextBox.Text, IIf(IMSManifestDescriptionRichTextBox.Text <> "", Replace(IMSManifestDescriptionRichTextBox.Text, vbLf, vbCrLf), ""), Integer.Parse(IMSManifestPassmarkComboBox.GetItemText(IMSManifestPassmarkComboBox.SelectedItem)), IMSManifestLaunchPageTextBox.Text, IIf(IMSManifestLaunchDataRichTextBox.Text <> "", Replace(IMSManifestLaunchDataRichTextBox.Text, vbLf, vbCrLf), ""), GetKey_A_FromSection_B_FromINIFileString_C("ModuleID", "Module", SeminarAuthorMFOCompleteFileStringTextBox.Text))
                                                End If


                                                ' A failure in any step below clears and hides both
                                                ' outputs but does not stop the handler. When
                                                ' extensions are also on, the emptied manifest text
                                                ' then fails the line-break test, and a second,
                                                ' generic failure message follows the folder
                                                ' message.
                                                If IMSManifestFatManifestCheckBox.Checked = True Then
                                                    ' <> Nothing on a String is already a non-empty
                                                    ' test, so the next check repeats it. Both lead to
                                                    ' the same missing-path message.
                                                    If IMSManifestFatManifestSCOFolderFilePathTextBox.Text <> Nothing Then
                                                        ' A folder path made only of spaces passes both
                                                        ' empty tests and is left to IsFilePathValid.
                                                        If IMSManifestFatManifestSCOFolderFilePathTextBox.Text <> "" Then
                                                            ' The folder text is passed as typed, with no x:\
                                                            ' prefix and no slash replacement, unlike the
                                                            ' launch-page test that uses the same
                                                            ' IsFilePathValid helper.
                                                            If IsFilePathValid(IMSManifestFatManifestSCOFolderFilePathTextBox.Text) Then
                                                                ' The path must pass the syntax check before the
                                                                ' folder is looked up, so an invalid path and a
                                                                ' missing folder give different messages.
                                                                If DoesDirectoryExistAtFullServerFilePath(IMSManifestFatManifestSCOFolderFilePathTextBox.Text) = True Then
                                                                    ' Only a False result clears the outputs. On True,
                                                                    ' nothing else is done here.
                                                                    If ConvertToFatManifestUsingFullServerFilePath(IMSManifestFatManifestSCOFolderFilePathTextBox.Text) = False Then
                                                                        ' Only a False result from the conversion reaches
                                                                        ' this line. The Generate button is not touched, so
                                                                        ' the user can fix the folder and click again. The
                                                                        ' handler then goes on to the extension step with
                                                                        ' both outputs emptied.
                                                                        IMSManifestGeneratorTabControlObject.Enabled = False
                                                                        IMSManifestGeneratorTabControlObject.Visible = False
                                                                        IMSManifestCompleteFileStringTextBox.Enabled = False
                                                                        IMSManifestCompleteFileStringTextBox.Visible = False
                                                                        IMSManifestCompleteFileStringTextBox.Text = ""
                                                                        ' The MFO text is emptied as well, so any ModuleID
                                                                        ' read from it later in this click works on an empty
                                                                        ' string.
                                                                        SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
                                                                        SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
                                                                        SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
                                                                        ' MessageBox.Show is modal, so the outputs are
                                                                        ' already hidden and empty while the message is on
                                                                        ' screen, and the extension step waits until the
                                                                        ' user closes it.
                                                                        MessageBox.Show("There was an error reading the contents of the SCO Folder." & vbNewLine & vbNewLine & "Please check the folder contents & try again.", "Error Reading SCO Folder!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                                                    End If
                                                                Else
                                                                    ' Reached when the path passes the syntax check but
                                                                    ' DoesDirectoryExistAtFullServerFilePath does not
                                                                    ' return True.
                                                                    IMSManifestGeneratorTabControlObject.Enabled = False
                                                                    IMSManifestGeneratorTabControlObject.Visible = False
                                                                    IMSManifestCompleteFileStringTextBox.Enabled = False
                                                                    IMSManifestCompleteFileStringTextBox.Visible = False
                                                                    IMSManifestCompleteFileStringTextBox.Text = ""
                                                                    SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
                                                                    SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
                                                                    SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
                                                                    ' This message shares its caption with the
                                                                    ' read-failure message above, so only the body text
                                                                    ' tells a missing folder from one whose contents
                                                                    ' could not be read.
                                                                    MessageBox.Show("Unable to find the SCO Folder." & vbNewLine & vbNewLine & "Please check the file path & try again.", "Error Reading SCO Folder!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                                                End If
                                                            Else
                                                                ' Reached when IsFilePathValid refuses the folder
                                                                ' text. The folder is then never looked up.
                                                                IMSManifestGeneratorTabControlObject.Enabled = False
                                                                IMSManifestGeneratorTabControlObject.Visible = False
                                                                IMSManifestCompleteFileStringTextBox.Enabled = False
                                                                IMSManifestCompleteFileStringTextBox.Visible = False
                                                                IMSManifestCompleteFileStringTextBox.Text = ""
                                                                SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
                                                                SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
                                                                SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
                                                                ' This is the only SCO folder failure with the
                                                                ' caption Invalid File Path!; the others use a
                                                                ' folder caption.
                                                                MessageBox.Show("Invalid File Path for SCO Folder!" & vbNewLine & vbNewLine & "Please select an alternate location & try again.", "Invalid File Path!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                                            End If
                                                        Else
                                                            ' Reached by the inner empty test on the folder
                                                            ' path.
                                                            IMSManifestGeneratorTabControlObject.Enabled = False
                                                            IMSManifestGeneratorTabControlObject.Visible = False
                                                            IMSManifestCompleteFileStringTextBox.Enabled = False
                                                            IMSManifestCompleteFileStringTextBox.Visible = False
                                                            IMSManifestCompleteFileStringTextBox.Text = ""
                                                            SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
                                                            SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
                                                            SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
                                                            MessageBox.Show("Missing File Path for SCO Folder!" & vbNewLine & vbNewLine & "Please select the SCO Folder location & try again.", "Missing SCO Folder!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                                        End If
                                                    Else
                                                        ' Reached when the outer test finds the folder path
                                                        ' empty. It shows the same caption and text as the
                                                        ' branch above, so the user cannot tell the two
                                                        ' empty tests apart.
                                                        IMSManifestGeneratorTabControlObject.Enabled = False
                                                        IMSManifestGeneratorTabControlObject.Visible = False
                                                        IMSManifestCompleteFileStringTextBox.Enabled = False
                                                        IMSManifestCompleteFileStringTextBox.Visible = False
                                                        IMSManifestCompleteFileStringTextBox.Text = ""
                                                        SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
                                                        SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
                                                        SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
                                                        MessageBox.Show("Missing File Path for SCO Folder!" & vbNewLine & vbNewLine & "Please select the SCO Folder location & try again.", "Missing SCO Folder!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                                    End If
                                                End If

                                                ' The extension block is built as text and spliced
                                                ' into the manifest lines. It runs after the SCO
                                                ' folder step and applies to either SCORM version.
                                                If SCORMUseSumTotalSCORMExtensions.Checked = True Then
                                                    ' The whole block is built before the line-break
                                                    ' test below. After a failed SCO folder step it is
                                                    ' built from an emptied MFO text, and it is then
                                                    ' dropped when the manifest test fails.
                                                    Dim SCORMExtensionsOutput As String = ""
                                                    ' Every piece starts with CRLF and one tab per
                                                    ' nesting level. It starts at one tab, so
                                                    ' ItemDataExtra lines up with the </resources> line
                                                    ' it follows.
                                                    SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & "<c2lcp:ItemDataExtra>"
                                                    ' The Identifier is the ModuleID read from the MFO
                                                    ' text, the same value the SCORM 2004 manifest
                                                    ' receives.
                                                    SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & "<c2lcp:ItemData Identifier=""" & GetKey_A_FromSection_B_FromINIFileString_C("ModuleID", "Module", SeminarAuthorMFOCompleteFileStringTextBox.Text) & """ Type=""Course"">"
                                                    ' Each level of nesting adds one tab: ItemData at
                                                    ' two, ItemSpecificData at three, CourseData at
                                                    ' four, PackageProperties at five, CourseDisplay at
                                                    ' six, TOC at seven and the TOC settings at eight.
                                                    ' The closing tags below use the same depths, so an
                                                    ' added element needs its parent's tab count plus
                                                    ' one.
                                                    SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "<c2lcp:ItemSpecificData>"
                                                    SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "<c2lcp:CourseData>"
                                                    SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "<c2lcp:PackageProperties>"
                                                    SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "<c2lcp:CourseDisplay>"
                                                    ' TOC opens at seven tabs, and its three settings
                                                    ' below sit one level deeper.
                                                    SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "<c2lcp:TOC>"
                                                    ' The table of contents, scroll bar, background,
                                                    ' navigation bar and resize settings are fixed. Only
                                                    ' the identifier, width and height vary per package.
                                                    SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "<c2lcp:MaxWidth>1</c2lcp:MaxWidth>"
                                                    ' The three TOC settings and the ShowNavBar and
                                                    ' AllowResize values are literal text; no control on
                                                    ' this form changes them.
                                                    SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "<c2lcp:ScrollBar>no</c2lcp:ScrollBar>"
                                                    SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "<c2lcp:BackgroundColor>ffffff</c2lcp:BackgroundColor>"
                                                    SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "</c2lcp:TOC>"
                                                    ' ShowNavBar uses seven tabs, like TOC, because it
                                                    ' sits beside TOC inside CourseDisplay, not within
                                                    ' TOC.
                                                    SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "<c2lcp:ShowNavBar>no</c2lcp:ShowNavBar>"
                                                    SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "</c2lcp:CourseDisplay>"
                                                    ' Launch sits at six tabs beside CourseDisplay, and
                                                    ' both are inside PackageProperties.
                                                    SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "<c2lcp:Launch>"
                                                    ' The width and height text is inserted as selected,
                                                    ' without parsing or escaping here.
                                                    SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "<c2lcp:Width>" & IMSManifestModuleWidthComboBox.GetItemText(IMSManifestModuleWidthComboBox.SelectedItem) & "</c2lcp:Width>"
                                                    ' On this path the width and height selections have
                                                    ' already passed Integer.Parse when the MFO text was
                                                    ' built, or the Catch would have run instead. The
                                                    ' text inserted is the item text, not the parsed
                                                    ' number, so an item such as +800, or one with
                                                    ' spaces around it, passes the parse and appears
                                                    ' here unchanged.
                                                    SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "<c2lcp:Height>" & IMSManifestModuleHeightComboBox.GetItemText(IMSManifestModuleHeightComboBox.SelectedItem) & "</c2lcp:Height>"
                                                    ' AllowResize is the last child of Launch, so the
                                                    ' Launch close that follows drops back to six tabs.
                                                    SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "<c2lcp:AllowResize>no</c2lcp:AllowResize>"
                                                    SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "</c2lcp:Launch>"
                                                    SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "</c2lcp:PackageProperties>"
                                                    SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "</c2lcp:CourseData>"
                                                    SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "</c2lcp:ItemSpecificData>"
                                                    SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & "</c2lcp:ItemData>"
                                                    ' The block begins with CRLF, which puts
                                                    ' ItemDataExtra on its own line after </resources>.
                                                    ' It ends with no line break, so the join loop below
                                                    ' supplies the CRLF before the manifest's last
                                                    ' element.
                                                    SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & "</c2lcp:ItemDataExtra>"

                                                    ' The manifest text needs at least one CRLF. Empty
                                                    ' or single-line text goes to the failure branch.
                                                    If IMSManifestCompleteFileStringTextBox.Text.IndexOf(ControlChars.NewLine) <> -1 Then
                                                        ' Splitting on CR alone leaves the LF of each CRLF
                                                        ' at the start of every element after the first. The
                                                        ' checks below call Trim before comparing, so that
                                                        ' leading LF and any indentation do not affect the
                                                        ' match.
                                                        Dim CurrentManifestFileContentArray() As String = IMSManifestCompleteFileStringTextBox.Text.Split(ControlChars.Cr)
                                                        ' At least five elements are required, since element
                                                        ' 1 and the second-to-last element are both read
                                                        ' below.
                                                        If CurrentManifestFileContentArray.Length > 4 Then
                                                            ' Element 1 is the second line of the manifest. It
                                                            ' must start with the 31-character root prefix
                                                            ' <manifest identifier="manifest-, compared in lower
                                                            ' case. A second line shorter than 31 characters
                                                            ' after trimming makes Substring throw, and the
                                                            ' Catch below turns that into the generic failure
                                                            ' message.
                                                            If CurrentManifestFileContentArray(1).ToLower().Trim().Substring(0, 31) = "<manifest identifier=""manifest-" Then
                                                                ' Declares the c2lcp namespace just before the
                                                                ' xsi:schemaLocation attribute, so the prefix used
                                                                ' by the extension block is declared on the root
                                                                ' element. Replace leaves the line unchanged when
                                                                ' the search text is absent.
                                                                CurrentManifestFileContentArray(1) = Replace(CurrentManifestFileContentArray(1), """ xsi:schemaLocation=""", """ xmlns:c2lcp=""http://www.sumtotalsystems.com/xsd/c2l_cp_rootv1p1"" xsi:schemaLocation=""")
                                                                ' The extension schema pair is appended only when
                                                                ' schemaLocation ends with exactly the SCORM 1.2
                                                                ' adlcp_rootv1p2 entry followed by the closing quote
                                                                ' and >. Any other root line keeps its
                                                                ' schemaLocation as it was.
                                                                CurrentManifestFileContentArray(1) = Replace(CurrentManifestFileContentArray(1), "http://www.adlnet.org/xsd/adlcp_rootv1p2 adlcp_rootv1p2.xsd"">", "http://www.adlnet.org/xsd/adlcp_rootv1p2 adlcp_rootv1p2.xsd http://www.sumtotalsystems.com/xsd/c2l_cp_rootv1p1 c2l_cp_rootv1p1.xsd"">")

                                                                'Add the SCORM Extensions right before the ending </resources> tag:
                                                                If CurrentManifestFileContentArray(CurrentManifestFileContentArray.Length - 2).ToLower().Trim() = "</resources>" Then
                                                                    ' Reached only when the second-to-last element trims
                                                                    ' to </resources>, so exactly one line must follow
                                                                    ' it. A line break after the final line adds one
                                                                    ' more element and sends generation to the failure
                                                                    ' branch instead. The whole element is replaced,
                                                                    ' which drops its leading LF and original
                                                                    ' indentation for a single tab, and the extension
                                                                    ' block is appended after the closing tag.
                                                                    CurrentManifestFileContentArray(CurrentManifestFileContentArray.Length - 2) = ControlChars.Tab & "</resources>" & SCORMExtensionsOutput

                                                                    'Now make up the modified Manifest content:
                                                                    IMSManifestCompleteFileStringTextBox.Text = ""
                                                                    ' The For statement sets the counter to zero again,
                                                                    ' so this starting value does not affect the loop.
                                                                    Dim CurrentManifestFileContentArrayIndexCounter As Integer = 0
                                                                    ' The text box contents are rebuilt from the array,
                                                                    ' from index 0 through Length - 1. Element 1 carries
                                                                    ' the namespace changes, and element Length - 2
                                                                    ' carries the extension block.
                                                                    For CurrentManifestFileContentArrayIndexCounter = 0 To CurrentManifestFileContentArray.Length - 1
                                                                        ' CRLF goes only between elements, so no line break
                                                                        ' is added after the last one.
                                                                        If CurrentManifestFileContentArrayIndexCounter > 0 Then
                                                                            ' Index 0 gets no leading CRLF, so the rebuilt text
                                                                            ' begins exactly as element 0 does.
                                                                            IMSManifestCompleteFileStringTextBox.Text = IMSManifestCompleteFileStringTextBox.Text & ControlChars.NewLine
                                                                        End If
                                                                        ' Text is reassigned on every pass, so the box holds
                                                                        ' partial content until the last element is
                                                                        ' appended.
                                                                        IMSManifestCompleteFileStringTextBox.Text = IMSManifestCompleteFileStringTextBox.Text & CurrentManifestFileContentArray(CurrentManifestFileContentArrayIndexCounter)
                                                                    Next
                                                                Else
                                                                    ' Reached when the second-to-last line is not
                                                                    ' </resources>.
                                                                    IMSManifestGeneratorTabControlObject.Enabled = False
                                                                    ' Reaching this branch also drops the namespace
                                                                    ' changes already made to element 1, because the
                                                                    ' array is never joined back into the text box.
                                                                    IMSManifestGeneratorTabControlObject.Visible = False
                                                                    IMSManifestCompleteFileStringTextBox.Enabled = False
                                                                    IMSManifestCompleteFileStringTextBox.Visible = False
                                                                    IMSManifestCompleteFileStringTextBox.Text = ""
                                                                    SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
                                                                    SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
                                                                    SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
                                                                    ' The caption and text are the same as in the Catch
                                                                    ' below, so the message does not tell this case
                                                                    ' apart from an exception.
                                                                    MessageBox.Show("Error generating IMS Manifest & MFO content!" & vbNewLine & vbNewLine & "Please check your entries & try again.", "IMS Manifest Generation Failure!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                                                End If
                                                            Else
                                                                ' Reached when the second line does not start with
                                                                ' the manifest root prefix.
                                                                IMSManifestGeneratorTabControlObject.Enabled = False
                                                                ' Element 0 is never examined, so the root element
                                                                ' must be on the manifest's second line. If the
                                                                ' second line is something else, generation ends
                                                                ' here, or in the Catch when that line trims to
                                                                ' fewer than 31 characters.
                                                                IMSManifestGeneratorTabControlObject.Visible = False
                                                                IMSManifestCompleteFileStringTextBox.Enabled = False
                                                                IMSManifestCompleteFileStringTextBox.Visible = False
                                                                IMSManifestCompleteFileStringTextBox.Text = ""
                                                                SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
                                                                SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
                                                                SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
                                                                MessageBox.Show("Error generating IMS Manifest & MFO content!" & vbNewLine & vbNewLine & "Please check your entries & try again.", "IMS Manifest Generation Failure!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                                            End If
                                                        Else
                                                            ' Reached when the manifest text splits into four or
                                                            ' fewer elements.
                                                            IMSManifestGeneratorTabControlObject.Enabled = False
                                                            ' Example: a four-line text A CRLF B CRLF C CRLF D
                                                            ' splits into four elements and ends here. A fifth
                                                            ' line makes five elements, which passes.
                                                            IMSManifestGeneratorTabControlObject.Visible = False
                                                            IMSManifestCompleteFileStringTextBox.Enabled = False
                                                            IMSManifestCompleteFileStringTextBox.Visible = False
                                                            IMSManifestCompleteFileStringTextBox.Text = ""
                                                            SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
                                                            SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
                                                            SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
                                                            MessageBox.Show("Error generating IMS Manifest & MFO content!" & vbNewLine & vbNewLine & "Please check your entries & try again.", "IMS Manifest Generation Failure!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                                        End If
                                                    Else
                                                        ' Also reached after a failed SCO folder step,
                                                        ' because the outputs were cleared to an empty
                                                        ' string, which holds no line break.
                                                        IMSManifestGeneratorTabControlObject.Enabled = False
                                                        ' ControlChars.NewLine is CR followed by LF. Text
                                                        ' broken only by lone LF characters has no match, so
                                                        ' it fails here however many lines it holds.
                                                        IMSManifestGeneratorTabControlObject.Visible = False
                                                        IMSManifestCompleteFileStringTextBox.Enabled = False
                                                        IMSManifestCompleteFileStringTextBox.Visible = False
                                                        IMSManifestCompleteFileStringTextBox.Text = ""
                                                        SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
                                                        SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
                                                        SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
                                                        MessageBox.Show("Error generating IMS Manifest & MFO content!" & vbNewLine & vbNewLine & "Please check your entries & try again.", "IMS Manifest Generation Failure!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                                    End If
                                                End If
                                            Catch ex As Exception
                                                ' Catches failures on the assessment path only, such
                                                ' as Integer.Parse on the passmark, width or height,
                                                ' or Substring on a short root line. The Generate
                                                ' button is left as it was.
                                                IMSManifestGeneratorTabControlObject.Enabled = False
                                                ' The Catch also hides outputs that were filled
                                                ' before the throw. For example, the SCORM 1.2 text
                                                ' is already set when Integer.Parse fails on the
                                                ' module height. The SCO folder and extension steps
                                                ' are skipped, and the message is the same fixed
                                                ' text whatever the exception was.
                                                IMSManifestGeneratorTabControlObject.Visible = False
                                                IMSManifestCompleteFileStringTextBox.Enabled = False
                                                IMSManifestCompleteFileStringTextBox.Visible = False
                                                IMSManifestCompleteFileStringTextBox.Text = ""
                                                SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
                                                SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
                                                SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
                                                MessageBox.Show("Error generating IMS Manifest & MFO content!" & vbNewLine & vbNewLine & "Please check your entries & try again.", "IMS Manifest Generation Failure!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                            End Try
                                        Else
                                            ' The non-assessment path passes -1 as the mastery
                                            ' score to both generators and never reads the
                                            ' passmark combo. Otherwise it repeats the assessment
                                            ' steps, without a Try.
                                            IMSManifestGeneratorTabControlObject.Enabled = True
                                            ' This path has no Catch, so nothing here turns these
                                            ' four settings back off if a later call throws.
                                            IMSManifestGeneratorTabControlObject.Visible = True
                                            IMSManifestCompleteFileStringTextBox.Enabled = True
                                            IMSManifestCompleteFileStringTextBox.Visible = True
                                            ' IIf evaluates all its arguments, so Replace runs on
                                            ' the description and launch data even when they are
                                            ' empty; the condition only chooses which value is
                                            ' passed. The -1 sits in the mastery score position.
                                            IMSManifestCompleteFileStringTextBox.Text = GetCompleteSCORM12ManifestFileStringForSCOTitle_A_AndDescription_B_AndMasteryScore_C_AndLaunchPage_D_AndLaunchData_E_AndCustomModuleID_F(IMSManifestTitleTextBox.Text, IIf(IMSManifestDescriptionRichTextBox.Text <> "", Replace(IMSManifestDescriptionRichTextBox.Text, vbLf, vbCrLf), ""), -1, IMSManifestLaunchPageTextBox.Text, IIf(IMSManifestLaunchDataRichTextBox.Text <> "", Replace(IMSManifestLaunchDataRichTextBox.Text, vbLf, vbCrLf), ""), IMSManifestCustomIDTextBox.Text)
                                            SeminarAuthorMFOCompleteFileStringTextBox.Enabled = True
                                            SeminarAuthorMFOCompleteFileStringTextBox.Visible = True
                                            ' Both module sizes must parse as integers even though
                                            ' the module is not an assessment. A failed parse ends
                                            ' the handler while the SCORM 1.2 text set just above
                                            ' is still shown.
                                            SeminarAuthorMFOCompleteFileStringTextBox.Text = GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E(IMSManifestTitleTextBox.Text, -1, Integer.Parse(IMSManifestModuleWidthComboBox.GetItemText(IMSManifestModuleWidthComboBox.SelectedItem)), Integer.Parse(IMSManifestModuleHeightComboBox.GetItemText(IMSManifestModuleHeightComboBox.SelectedItem)), IMSManifestCustomIDTextBox.Text)

                                            ' Same ordering rule as the assessment path: it runs
                                            ' before the ModuleID key is read back from the MFO
                                            ' text.
                                            CheckAndCorrectForMismatchedManifestIDs()

                                            ' The SCORM 2004 rebuild takes its module ID from the
                                            ' MFO text here too, with -1 as the mastery score.
                                            If SCORMSCORM2004MenuItem.Checked = True Then
                                                ' The description and launch data are read from
                                                ' their boxes and widened to CRLF again rather than
                                                ' reused from the SCORM 1.2 call, so both manifest
                                                ' versions are built from the same input text.
                                                IMSManifestCompleteFileStringTextBox.Text = GetCompleteSCORM2004ManifestFileStringForSCOTitle_A_AndDescription_B_AndMasteryScore_C_AndLaunchPage_D_AndLaunchData_E_AndCustomModuleID_F(IMSManifestTitleTextBox.Text, IIf(IMSManifestDescriptionRichTextBox.Text <> "", Replace(IMSManifestDescriptionRichTextBox.Text, vbLf, vbCrLf), ""), -1, IMSManifestLaunchPageTextBox.Text, IIf(IMSManifestLaunchDataRichTextBox.Text <> "", Replace(IMSManifestLaunchDataRichTextBox.Text, vbLf, vbCrLf), ""), GetKey_A_FromSection_B_FromINIFileString_C("ModuleID", "Module", SeminarAuthorMFOCompleteFileStringTextBox.Text))
                                            End If


                                            ' This copy of the SCO folder step has no Try around
                                            ' it. An exception from the path helpers or from the
                                            ' conversion leaves the handler instead of showing a
                                            ' message.
                                            If IMSManifestFatManifestCheckBox.Checked = True Then
                                                If IMSManifestFatManifestSCOFolderFilePathTextBox.Text <> Nothing Then
                                                    If IMSManifestFatManifestSCOFolderFilePathTextBox.Text <> "" Then
                                                        If IsFilePathValid(IMSManifestFatManifestSCOFolderFilePathTextBox.Text) Then
                                                            ' The checks run in the same order as on the
                                                            ' assessment path: the outer empty test, the inner
                                                            ' empty test, path syntax and then folder existence.
                                                            ' The conversion is attempted only after all four
                                                            ' pass.
                                                            If DoesDirectoryExistAtFullServerFilePath(IMSManifestFatManifestSCOFolderFilePathTextBox.Text) = True Then
                                                                ' As on the assessment path, a failure clears the
                                                                ' outputs but the handler continues to the extension
                                                                ' step.
                                                                If ConvertToFatManifestUsingFullServerFilePath(IMSManifestFatManifestSCOFolderFilePathTextBox.Text) = False Then
                                                                    ' As on the assessment path, the Generate button
                                                                    ' stays enabled, and the extension step still runs
                                                                    ' afterwards on the emptied texts.
                                                                    IMSManifestGeneratorTabControlObject.Enabled = False
                                                                    IMSManifestGeneratorTabControlObject.Visible = False
                                                                    IMSManifestCompleteFileStringTextBox.Enabled = False
                                                                    IMSManifestCompleteFileStringTextBox.Visible = False
                                                                    IMSManifestCompleteFileStringTextBox.Text = ""
                                                                    SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
                                                                    SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
                                                                    SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
                                                                    ' This is the same modal message as on the
                                                                    ' assessment path. If extensions are turned on, that
                                                                    ' step follows once the message is closed.
                                                                    MessageBox.Show("There was an error reading the contents of the SCO Folder." & vbNewLine & vbNewLine & "Please check the folder contents & try again.", "Error Reading SCO Folder!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                                                End If
                                                            Else
                                                                ' Reached when the folder path passes the syntax
                                                                ' check but no folder is found there.
                                                                IMSManifestGeneratorTabControlObject.Enabled = False
                                                                IMSManifestGeneratorTabControlObject.Visible = False
                                                                IMSManifestCompleteFileStringTextBox.Enabled = False
                                                                IMSManifestCompleteFileStringTextBox.Visible = False
                                                                IMSManifestCompleteFileStringTextBox.Text = ""
                                                                SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
                                                                SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
                                                                SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
                                                                MessageBox.Show("Unable to find the SCO Folder." & vbNewLine & vbNewLine & "Please check the file path & try again.", "Error Reading SCO Folder!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                                            End If
                                                        Else
                                                            ' Reached when IsFilePathValid refuses the folder
                                                            ' text. The folder is not looked up.
                                                            IMSManifestGeneratorTabControlObject.Enabled = False
                                                            IMSManifestGeneratorTabControlObject.Visible = False
                                                            IMSManifestCompleteFileStringTextBox.Enabled = False
                                                            IMSManifestCompleteFileStringTextBox.Visible = False
                                                            IMSManifestCompleteFileStringTextBox.Text = ""
                                                            SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
                                                            SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
                                                            SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
                                                            MessageBox.Show("Invalid File Path for SCO Folder!" & vbNewLine & vbNewLine & "Please select an alternate location & try again.", "Invalid File Path!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                                        End If
                                                    Else
                                                        ' Reached by the inner empty test on the folder
                                                        ' path.
                                                        IMSManifestGeneratorTabControlObject.Enabled = False
                                                        IMSManifestGeneratorTabControlObject.Visible = False
                                                        IMSManifestCompleteFileStringTextBox.Enabled = False
                                                        IMSManifestCompleteFileStringTextBox.Visible = False
                                                        IMSManifestCompleteFileStringTextBox.Text = ""
                                                        SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
                                                        SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
                                                        SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
                                                        MessageBox.Show("Missing File Path for SCO Folder!" & vbNewLine & vbNewLine & "Please select the SCO Folder location & try again.", "Missing SCO Folder!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                                    End If
                                                Else
                                                    ' Reached when the outer test finds the folder path
                                                    ' empty. It gives the same caption and text as the
                                                    ' branch above.
                                                    IMSManifestGeneratorTabControlObject.Enabled = False
                                                    IMSManifestGeneratorTabControlObject.Visible = False
                                                    IMSManifestCompleteFileStringTextBox.Enabled = False
                                                    IMSManifestCompleteFileStringTextBox.Visible = False
                                                    IMSManifestCompleteFileStringTextBox.Text = ""
                                                    SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
                                                    SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
                                                    SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
                                                    MessageBox.Show("Missing File Path for SCO Folder!" & vbNewLine & vbNewLine & "Please select the SCO Folder location & try again.", "Missing SCO Folder!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                                End If
                                            End If

                                            ' Same extension block as the assessment path. A
                                            ' change to one copy must be made in the other.
                                            If SCORMUseSumTotalSCORMExtensions.Checked = True Then
                                                ' This block matches the one on the assessment path
                                                ' tab for tab, so both paths splice the same XML
                                                ' text.
                                                Dim SCORMExtensionsOutput As String = ""
                                                SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & "<c2lcp:ItemDataExtra>"
                                                ' The ModuleID is read here, after the SCO folder
                                                ' step. If that step emptied the MFO text, the read
                                                ' works on an empty string, and the result is
                                                ' dropped when the manifest test below fails. The
                                                ' value is concatenated into the attribute with no
                                                ' escaping.
                                                SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & "<c2lcp:ItemData Identifier=""" & GetKey_A_FromSection_B_FromINIFileString_C("ModuleID", "Module", SeminarAuthorMFOCompleteFileStringTextBox.Text) & """ Type=""Course"">"
                                                SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "<c2lcp:ItemSpecificData>"
                                                SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "<c2lcp:CourseData>"
                                                SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "<c2lcp:PackageProperties>"
                                                SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "<c2lcp:CourseDisplay>"
                                                SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "<c2lcp:TOC>"
                                                SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "<c2lcp:MaxWidth>1</c2lcp:MaxWidth>"
                                                SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "<c2lcp:ScrollBar>no</c2lcp:ScrollBar>"
                                                SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "<c2lcp:BackgroundColor>ffffff</c2lcp:BackgroundColor>"
                                                SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "</c2lcp:TOC>"
                                                SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "<c2lcp:ShowNavBar>no</c2lcp:ShowNavBar>"
                                                SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "</c2lcp:CourseDisplay>"
                                                SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "<c2lcp:Launch>"
                                                ' On this path the width and height item text has
                                                ' already passed Integer.Parse when the MFO text was
                                                ' built, or the handler would have ended there. The
                                                ' item text itself, not the parsed number, is
                                                ' inserted.
                                                SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "<c2lcp:Width>" & IMSManifestModuleWidthComboBox.GetItemText(IMSManifestModuleWidthComboBox.SelectedItem) & "</c2lcp:Width>"
                                                SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "<c2lcp:Height>" & IMSManifestModuleHeightComboBox.GetItemText(IMSManifestModuleHeightComboBox.SelectedItem) & "</c2lcp:Height>"
                                                SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "<c2lcp:AllowResize>no</c2lcp:AllowResize>"
                                                SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "</c2lcp:Launch>"
                                                SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "</c2lcp:PackageProperties>"
                                                SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "</c2lcp:CourseData>"
                                                SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "</c2lcp:ItemSpecificData>"
                                                SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & ControlChars.Tab & "</c2lcp:ItemData>"
                                                ' The block closes at one tab and with no trailing
                                                ' line break, the same as the assessment copy.
                                                SCORMExtensionsOutput = SCORMExtensionsOutput & ControlChars.NewLine & ControlChars.Tab & "</c2lcp:ItemDataExtra>"

                                                ' As on the assessment path, the manifest text must
                                                ' contain CRLF and split into at least five
                                                ' elements.
                                                If IMSManifestCompleteFileStringTextBox.Text.IndexOf(ControlChars.NewLine) <> -1 Then
                                                    ' Splitting on CR keeps each LF at the start of
                                                    ' every element after the first, as on the
                                                    ' assessment path. The Trim calls below depend on
                                                    ' that.
                                                    Dim CurrentManifestFileContentArray() As String = IMSManifestCompleteFileStringTextBox.Text.Split(ControlChars.Cr)
                                                    ' Example: a five-line manifest gives five elements
                                                    ' and passes. Four lines give four elements and end
                                                    ' in the failure branch.
                                                    If CurrentManifestFileContentArray.Length > 4 Then
                                                        ' This path has no Try, so a trimmed second line
                                                        ' under 31 characters makes Substring throw out of
                                                        ' this handler instead of showing a message.
                                                        If CurrentManifestFileContentArray(1).ToLower().Trim().Substring(0, 31) = "<manifest identifier=""manifest-" Then
                                                            ' Replace changes every occurrence of the search
                                                            ' text and compares case-sensitively. The prefix
                                                            ' test above compares in lower case, so attribute
                                                            ' text in another letter case is left as it was.
                                                            CurrentManifestFileContentArray(1) = Replace(CurrentManifestFileContentArray(1), """ xsi:schemaLocation=""", """ xmlns:c2lcp=""http://www.sumtotalsystems.com/xsd/c2l_cp_rootv1p1"" xsi:schemaLocation=""")
                                                            ' The two Replace calls are independent. The
                                                            ' namespace declaration can be added while the
                                                            ' schema pair is not, which happens for any
                                                            ' schemaLocation that does not end with the SCORM
                                                            ' 1.2 entry.
                                                            CurrentManifestFileContentArray(1) = Replace(CurrentManifestFileContentArray(1), "http://www.adlnet.org/xsd/adlcp_rootv1p2 adlcp_rootv1p2.xsd"">", "http://www.adlnet.org/xsd/adlcp_rootv1p2 adlcp_rootv1p2.xsd http://www.sumtotalsystems.com/xsd/c2l_cp_rootv1p1 c2l_cp_rootv1p1.xsd"">")

                                                            'Add the SCORM Extensions right before the ending </resources> tag:
                                                            If CurrentManifestFileContentArray(CurrentManifestFileContentArray.Length - 2).ToLower().Trim() = "</resources>" Then
                                                                ' Same second-to-last rule: exactly one line must
                                                                ' follow </resources>.
                                                                CurrentManifestFileContentArray(CurrentManifestFileContentArray.Length - 2) = ControlChars.Tab & "</resources>" & SCORMExtensionsOutput

                                                                'Now make up the modified Manifest content:
                                                                IMSManifestCompleteFileStringTextBox.Text = ""
                                                                Dim CurrentManifestFileContentArrayIndexCounter As Integer = 0
                                                                ' The rebuild joins the elements with CRLF and adds
                                                                ' none after the last one, the same as the
                                                                ' assessment path.
                                                                For CurrentManifestFileContentArrayIndexCounter = 0 To CurrentManifestFileContentArray.Length - 1
                                                                    If CurrentManifestFileContentArrayIndexCounter > 0 Then
                                                                        IMSManifestCompleteFileStringTextBox.Text = IMSManifestCompleteFileStringTextBox.Text & ControlChars.NewLine
                                                                    End If
                                                                    ' The box text grows by one element on each pass, so
                                                                    ' it is complete only after the loop ends.
                                                                    IMSManifestCompleteFileStringTextBox.Text = IMSManifestCompleteFileStringTextBox.Text & CurrentManifestFileContentArray(CurrentManifestFileContentArrayIndexCounter)
                                                                Next
                                                            Else
                                                                ' Reached when the second-to-last element is not
                                                                ' </resources>. The changes made to element 1 are
                                                                ' dropped with the array.
                                                                IMSManifestGeneratorTabControlObject.Enabled = False
                                                                IMSManifestGeneratorTabControlObject.Visible = False
                                                                IMSManifestCompleteFileStringTextBox.Enabled = False
                                                                IMSManifestCompleteFileStringTextBox.Visible = False
                                                                IMSManifestCompleteFileStringTextBox.Text = ""
                                                                SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
                                                                SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
                                                                SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
                                                                MessageBox.Show("Error generating IMS Manifest & MFO content!" & vbNewLine & vbNewLine & "Please check your entries & try again.", "IMS Manifest Generation Failure!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                                            End If
                                                        Else
                                                            ' Reached when the second line does not start with
                                                            ' the root prefix. A second line shorter than 31
                                                            ' characters throws before this test decides. This
                                                            ' path has no Try, so that exception leaves the
                                                            ' handler.
                                                            IMSManifestGeneratorTabControlObject.Enabled = False
                                                            IMSManifestGeneratorTabControlObject.Visible = False
                                                            IMSManifestCompleteFileStringTextBox.Enabled = False
                                                            IMSManifestCompleteFileStringTextBox.Visible = False
                                                            IMSManifestCompleteFileStringTextBox.Text = ""
                                                            SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
                                                            SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
                                                            SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
                                                            MessageBox.Show("Error generating IMS Manifest & MFO content!" & vbNewLine & vbNewLine & "Please check your entries & try again.", "IMS Manifest Generation Failure!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                                        End If
                                                    Else
                                                        ' Reached when the manifest text splits into four or
                                                        ' fewer elements.
                                                        IMSManifestGeneratorTabControlObject.Enabled = False
                                                        IMSManifestGeneratorTabControlObject.Visible = False
                                                        IMSManifestCompleteFileStringTextBox.Enabled = False
                                                        IMSManifestCompleteFileStringTextBox.Visible = False
                                                        IMSManifestCompleteFileStringTextBox.Text = ""
                                                        SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
                                                        SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
                                                        SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
                                                        MessageBox.Show("Error generating IMS Manifest & MFO content!" & vbNewLine & vbNewLine & "Please check your entries & try again.", "IMS Manifest Generation Failure!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                                    End If
                                                Else
                                                    ' Reached when the manifest text has no CRLF. That
                                                    ' includes text emptied by a failed SCO folder step,
                                                    ' and in that case this second message follows the
                                                    ' folder message.
                                                    IMSManifestGeneratorTabControlObject.Enabled = False
                                                    IMSManifestGeneratorTabControlObject.Visible = False
                                                    IMSManifestCompleteFileStringTextBox.Enabled = False
                                                    IMSManifestCompleteFileStringTextBox.Visible = False
                                                    IMSManifestCompleteFileStringTextBox.Text = ""
                                                    SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
                                                    SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
                                                    SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
                                                    MessageBox.Show("Error generating IMS Manifest & MFO content!" & vbNewLine & vbNewLine & "Please check your entries & try again.", "IMS Manifest Generation Failure!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                                End If
                                            End If
                                        End If
                                    Else
                                        ' Validation failures show no message, unlike generation
                                        ' failures. They also disable and hide the Generate
                                        ' button, and nothing in this handler makes it visible
                                        ' again.
                                        IMSManifestGeneratorTabControlObject.Enabled = False
                                        ' Reached when the custom ID is non-empty and
                                        ' IsCustomModuleIDValid returns False. Nothing is
                                        ' generated, and both outputs are emptied.
                                        IMSManifestGeneratorTabControlObject.Visible = False
                                        IMSManifestCompleteFileStringTextBox.Enabled = False
                                        IMSManifestCompleteFileStringTextBox.Visible = False
                                        IMSManifestCompleteFileStringTextBox.Text = ""
                                        SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
                                        SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
                                        SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
                                        ' This handler is this button's Click handler, so once the
                                        ' button is disabled and hidden, no further click can
                                        ' reach the handler until other code enables and shows the
                                        ' button again.
                                        GenerateProjectFilesButton.Enabled = False
                                        GenerateProjectFilesButton.Visible = False
                                    End If
                                Else
                                    ' Reached when the launch data text is null. Empty launch data
                                    ' passes.
                                    IMSManifestGeneratorTabControlObject.Enabled = False
                                    ' Reached when the custom ID text is null. The launch data has
                                    ' already passed its null test.
                                    IMSManifestGeneratorTabControlObject.Visible = False
                                    IMSManifestCompleteFileStringTextBox.Enabled = False
                                    IMSManifestCompleteFileStringTextBox.Visible = False
                                    IMSManifestCompleteFileStringTextBox.Text = ""
                                    SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
                                    SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
                                    SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
                                    GenerateProjectFilesButton.Enabled = False
                                    GenerateProjectFilesButton.Visible = False
                                End If
                            Else
                                ' Reached when the custom ID is non-empty and fails
                                ' IsCustomModuleIDValid.
                                IMSManifestGeneratorTabControlObject.Enabled = False
                                ' Reached when the launch data text is null. The custom ID is not
                                ' examined at all.
                                IMSManifestGeneratorTabControlObject.Visible = False
                                IMSManifestCompleteFileStringTextBox.Enabled = False
                                IMSManifestCompleteFileStringTextBox.Visible = False
                                IMSManifestCompleteFileStringTextBox.Text = ""
                                SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
                                SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
                                SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
                                GenerateProjectFilesButton.Enabled = False
                                GenerateProjectFilesButton.Visible = False
                            End If
                        Else
                            ' Reached when the launch page failed both the filename or path test
                            ' and the query-string route.
                            IMSManifestGeneratorTabControlObject.Enabled = False
                            ' On this route the launch data and custom ID are not examined.
                            IMSManifestGeneratorTabControlObject.Visible = False
                            IMSManifestCompleteFileStringTextBox.Enabled = False
                            IMSManifestCompleteFileStringTextBox.Visible = False
                            IMSManifestCompleteFileStringTextBox.Text = ""
                            SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
                            SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
                            SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
                            ' As in every validation failure, the Generate button is hidden along
                            ' with the outputs.
                            GenerateProjectFilesButton.Enabled = False
                            GenerateProjectFilesButton.Visible = False
                        End If
                    Else
                        ' Reached when the launch page text is null.
                        IMSManifestGeneratorTabControlObject.Enabled = False
                        ' Reached when the launch page text is null. Nothing after the description
                        ' is examined.
                        IMSManifestGeneratorTabControlObject.Visible = False
                        IMSManifestCompleteFileStringTextBox.Enabled = False
                        IMSManifestCompleteFileStringTextBox.Visible = False
                        IMSManifestCompleteFileStringTextBox.Text = ""
                        SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
                        SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
                        SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
                        GenerateProjectFilesButton.Enabled = False
                        GenerateProjectFilesButton.Visible = False
                    End If
                Else
                    ' Reached when the description text is null.
                    IMSManifestGeneratorTabControlObject.Enabled = False
                    ' Reached when the description text is null. The launch page, launch data and
                    ' custom ID are all left unexamined.
                    IMSManifestGeneratorTabControlObject.Visible = False
                    IMSManifestCompleteFileStringTextBox.Enabled = False
                    IMSManifestCompleteFileStringTextBox.Visible = False
                    IMSManifestCompleteFileStringTextBox.Text = ""
                    SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
                    SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
                    SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
                    GenerateProjectFilesButton.Enabled = False
                    GenerateProjectFilesButton.Visible = False
                End If
            Else
                ' Reached when the title is empty.
                IMSManifestGeneratorTabControlObject.Enabled = False
                ' An empty-title failure shows no message. The user sees only the outputs and the
                ' Generate button disappear.
                IMSManifestGeneratorTabControlObject.Visible = False
                IMSManifestCompleteFileStringTextBox.Enabled = False
                IMSManifestCompleteFileStringTextBox.Visible = False
                IMSManifestCompleteFileStringTextBox.Text = ""
                SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
                SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
                SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
                GenerateProjectFilesButton.Enabled = False
                GenerateProjectFilesButton.Visible = False
            End If
        Else
            ' Reached when the title is empty by the Nothing comparison, which treats Nothing and
            ' an empty string alike.
            IMSManifestGeneratorTabControlObject.Enabled = False
            ' Every validation failure leaves the same state: the tab control and both output
            ' boxes disabled, hidden and empty, and the Generate button disabled and hidden.
            IMSManifestGeneratorTabControlObject.Visible = False
            IMSManifestCompleteFileStringTextBox.Enabled = False
            IMSManifestCompleteFileStringTextBox.Visible = False
            IMSManifestCompleteFileStringTextBox.Text = ""
            SeminarAuthorMFOCompleteFileStringTextBox.Enabled = False
            SeminarAuthorMFOCompleteFileStringTextBox.Visible = False
            SeminarAuthorMFOCompleteFileStringTextBox.Text = ""
            GenerateProjectFilesButton.Enabled = False
            GenerateProjectFilesButton.Visible = False
        End If
    End Sub

End Class
