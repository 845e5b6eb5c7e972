<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The form's jobs, driven as a user drives them: the form is made as Main makes it (its
''' constructor is Private), shown, filled in and Generate! clicked.
''' </summary>
Public Class FormJobTests
    Implements IDisposable

    ''' <summary>
    ''' xunit makes a new instance of this class for every test, so each test drives its own form.
    ''' The True argument lets Activator reach the Private constructor. Test parallelization is
    ''' turned off for the assembly, so no two forms run at once, and neither do two uses of the
    ''' shared clipboard or the default web proxy.
    ''' </summary>
    Private ReadOnly Form As IMSManifestGenerator = CType(Activator.CreateInstance(GetType(IMSManifestGenerator), True), IMSManifestGenerator)

    Public Sub New()
        ' Shown first because a WinForms control reports Visible as False while its form is
        ' hidden, so every Visible assertion below would read False.
        Form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' xunit calls this after each test, closing that test's window and freeing its handles.
        Form.Dispose()
    End Sub

    ''' <summary>
    ''' Only the two required fields are set here; the form shows or hides the Generate button as
    ''' these texts change (see the validation test), so any other field must be set before calling
    ''' this.
    ''' </summary>
    Private Sub Generate(ByVal Title As String, ByVal LaunchPage As String)
        Form.IMSManifestTitleTextBox.Text = Title
        Form.IMSManifestLaunchPageTextBox.Text = LaunchPage
        Form.GenerateProjectFilesButton.PerformClick()
    End Sub

    ''' <summary>
    ''' Index 1 of the module type list is the assessment choice, and the pass mark list is laid out
    ''' so that item n reads n. Choosing 80 selects index 80, which the later assertions find as 80
    ''' in both generated files.
    ''' </summary>
    Private Sub ChooseAssessmentWithPassMark(ByVal PassMark As Integer)
        Form.IMSManifestModuleTypeComboBox.SelectedIndex = 1
        Form.IMSManifestPassmarkComboBox.SelectedIndex = PassMark
    End Sub

    ''' <summary>
    ''' The generated manifest text, read from the box that the Generate click fills.
    ''' </summary>
    Private ReadOnly Property Manifest As String
        Get
            Return Form.IMSManifestCompleteFileStringTextBox.Text
        End Get
    End Property

    ''' <summary>
    ''' The generated MFO text, an INI-style file whose keys the SCORM 2004 test reads back with the
    ''' API's INI helper.
    ''' </summary>
    Private ReadOnly Property MFO As String
        Get
            Return Form.SeminarAuthorMFOCompleteFileStringTextBox.Text
        End Get
    End Property

    <Fact>
    Public Sub StartsWithTheMainWindowAndItsMenus()
        ' Before any input the Generate button is hidden; it shows only once both title and launch
        ' page pass their checks, as the next tests show.
        Assert.Equal("IMS Manifest Generator", Form.Text)
        Assert.Equal({"File", "SCORM", "Info"}, Form.Menu.MenuItems.Cast(Of MenuItem).Select(Function(Item) Item.Text).ToArray())
        Assert.False(Form.GenerateProjectFilesButton.Visible)
    End Sub

    <Fact>
    Public Sub GeneratesAScorm12ManifestAndMfoWithTheDefaults()
        Form.IMSManifestDescriptionRichTextBox.Text = "About fire"
        ' The title "Fire Safety (Part 2)" becomes the identifier FireSafetyPart2 in both files:
        ' spaces and brackets are dropped, while letters and digits are kept.
        Generate("Fire Safety (Part 2)", "index.html")

        Assert.True(Form.IMSManifestCompleteFileStringTextBox.Visible)
        Assert.Contains("<manifest identifier=""manifest-FireSafetyPart2""", Manifest)
        Assert.Contains("<title>Fire Safety (Part 2)</title>", Manifest)
        Assert.Contains("About fire", Manifest)
        Assert.Contains("href=""index.html""", Manifest)
        ' With width and height left alone, the defaults 800 by 600 are written; the reset test
        ' checks the same defaults in the boxes.
        Assert.Contains("<c2lcp:Width>800</c2lcp:Width>", Manifest)
        Assert.Contains("<c2lcp:Height>600</c2lcp:Height>", Manifest)
        ' The extension schema follows the SCORM 1.2 one because the extensions menu item starts
        ' checked; one click turns it off, as WithoutTheExtensionsNoC2lcpIsWritten shows.
        Assert.Contains("adlcp_rootv1p2.xsd http://www.sumtotalsystems.com/xsd/c2l_cp_rootv1p1 c2l_cp_rootv1p1.xsd""", Manifest)
        ' The MFO uses CRLF line endings and opens with its [Module] section.
        Assert.StartsWith("[Module]" & vbCrLf, MFO)
        Assert.Contains("ModuleID=FireSafetyPart2" & vbCrLf, MFO)
        ' Both save items become usable once there is generated text to save.
        Assert.True(Form.FileSaveIMSManifestMenuItem.Enabled)
        Assert.True(Form.FileSaveSeminarAuthorMFOMenuItem.Enabled)
    End Sub

    <Fact>
    Public Sub MarksTheTitleAndLaunchPageAndShowsGenerateOnlyWhenBothAreValid()
        Form.IMSManifestTitleTextBox.Text = "Fire Safety"
        ' A plain file, a subfolder path and a query string are all accepted launch pages.
        ' Chr(252) is the mark the feedback labels show for accepted input, and Chr(251) is the
        ' mark for refused input, as the assertions here pair them.
        For Each LaunchPage As String In {"index.html", "content/index.html", "page.html?id=3"}
            Form.IMSManifestLaunchPageTextBox.Text = LaunchPage
            Assert.True(Form.GenerateProjectFilesButton.Visible, LaunchPage)
            Assert.Equal(Chr(252).ToString, Form.IMSManifestLaunchPageFeedbackLabel.Text)
            Assert.Equal(Chr(252).ToString, Form.IMSManifestTitleFeedbackLabel.Text)
        Next

        ' A leading slash is refused, and it hides Generate even though the title is still valid.
        Form.IMSManifestLaunchPageTextBox.Text = "/index.html"
        Assert.False(Form.GenerateProjectFilesButton.Visible)
        Assert.Equal(Chr(251).ToString, Form.IMSManifestLaunchPageFeedbackLabel.Text)

        Form.IMSManifestLaunchPageTextBox.Text = "index.html"
        ' A valid launch page is restored and then the title is emptied, showing that either field
        ' alone can hide the button.
        Form.IMSManifestTitleTextBox.Text = ""
        Assert.False(Form.GenerateProjectFilesButton.Visible)
        Assert.Equal(Chr(251).ToString, Form.IMSManifestTitleFeedbackLabel.Text)
    End Sub

    <Fact>
    Public Sub AnAssessmentCarriesItsPassMarkIntoBothFiles()
        ChooseAssessmentWithPassMark(80)
        Generate("Fire Safety", "index.html")

        ' The pass mark appears as masteryscore in the manifest, and as Passmark right after
        ' RunMode=2 in the MFO.
        Assert.Contains("<adlcp:masteryscore>80</adlcp:masteryscore>", Manifest)
        Assert.Contains("RunMode=2" & vbCrLf & "Passmark=80" & vbCrLf, MFO)
    End Sub

    <Fact>
    Public Sub Scorm2004TakesTheMfoModuleIdAndThePassMarkAsItsObjective()
        ' The SCORM 2004 menu item switches format before the other choices are made.
        Form.SCORMSCORM2004MenuItem.PerformClick()
        ChooseAssessmentWithPassMark(80)
        Generate("Fire Safety", "index.html")

        ' The ID is read back from the MFO's [Module] section and then checked in three places in
        ' the manifest, so both files must share one identifier.
        Dim ModuleID As String = KnowledgeCentreDatabaseAPI.GetKey_A_FromSection_B_FromINIFileString_C("ModuleID", "Module", MFO)
        Assert.Equal("FireSafety", ModuleID)
        Assert.Contains("<manifest identifier=""manifest-" & ModuleID & """ version=""1.0"" xmlns=""http://www.imsglobal.org/xsd/imscp_v1p1""", Manifest)
        ' SCORM 2004 states the pass mark as a fraction: 80 becomes 0.8.
        Assert.Contains("<imsss:minNormalizedMeasure>0.8</imsss:minNormalizedMeasure>", Manifest)
        Assert.Contains("<c2lcp:ItemData Identifier=""" & ModuleID & """", Manifest)
    End Sub

    <Fact>
    Public Sub WithoutTheExtensionsNoC2lcpIsWritten()
        ' The extensions item starts checked, and one click clears it. After that, no c2lcp
        ' element or prefix appears anywhere in the manifest.
        Form.SCORMUseSumTotalSCORMExtensions.PerformClick()
        Generate("Fire Safety", "index.html")

        Assert.False(Form.SCORMUseSumTotalSCORMExtensions.Checked)
        Assert.Contains("<manifest identifier=""manifest-FireSafety""", Manifest)
        Assert.DoesNotContain("c2lcp", Manifest)
    End Sub

    <Fact>
    Public Sub ACustomIdNamesBothFilesAndMustBeAlphanumeric()
        ' With the custom ID box checked, its text replaces the ID built from the title in both
        ' files.
        Form.IMSManifestCustomIDCheckBox.Checked = True
        Form.IMSManifestCustomIDTextBox.Text = "Module01"
        Generate("Fire Safety", "index.html")

        Assert.Contains("<manifest identifier=""manifest-Module01""", Manifest)
        Assert.Contains("ModuleID=Module01" & vbCrLf, MFO)

        ' A hyphen makes the ID invalid, which hides Generate and puts the refused mark on the
        ' ID's label.
        Form.IMSManifestCustomIDTextBox.Text = "Module-01"
        Assert.False(Form.GenerateProjectFilesButton.Visible)
        Assert.Equal(Chr(251).ToString, Form.IMSManifestCustomIDFeedbackLabel.Text)
    End Sub

    <Fact>
    Public Sub AboutShowsVersion1000()
        'Application.ProductVersion, which About shows, is this attribute of the running program
        Dim ProductVersion As String = CType(Attribute.GetCustomAttribute(GetType(IMSManifestGenerator).Assembly, GetType(Reflection.AssemblyInformationalVersionAttribute)), Reflection.AssemblyInformationalVersionAttribute).InformationalVersion
        ' The same version also passes the library's version check, which takes two to four
        ' dot-separated numbers.
        Assert.Equal("1.0.0.0", ProductVersion)
        Assert.True(GlobalLibraryDLL.IsAssemblyVersionValid(ProductVersion))
    End Sub

    <Fact>
    Public Sub ListsEveryScoFolderFileAfterTheResourceMetadata()
        ' A fresh folder, named by a GUID, so no earlier run or other test leaves files in it.
        Dim SCOFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "sco-" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(IO.Path.Combine(SCOFolder, "media", "clips"))
        ' imsmanifest.xml is written into the folder but must be left out of the listing. The & in
        ' a file name must come out escaped as &amp;, and nested files are listed with forward
        ' slashes.
        For Each RelativePath As String In {"index.html", "imsmanifest.xml", "media/a&b.png", "media/clips/intro.mp4"}
            IO.File.WriteAllText(IO.Path.Combine(SCOFolder, RelativePath), "")
        Next
        Try
            Form.IMSManifestFatManifestCheckBox.Checked = True
            Form.IMSManifestFatManifestSCOFolderFilePathTextBox.Text = SCOFolder
            Generate("Fire Safety", "index.html")

            Dim Lines As String() = Manifest.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            ' The resource's metadata block closes on the last line indented by three tabs. The
            ' four lines after it, compared with indentation trimmed, must be the three file
            ' entries in this order and then the closing resource tag.
            Dim ResourceMetadataEnd As Integer = Array.LastIndexOf(Lines, vbTab & vbTab & vbTab & "</metadata>")
            Assert.Equal({"<file href=""index.html""/>", "<file href=""media/a&amp;b.png""/>", "<file href=""media/clips/intro.mp4""/>", "</resource>"}, Lines.Skip(ResourceMetadataEnd + 1).Take(4).Select(Function(Line) Line.Trim).ToArray())
            ' With the fat manifest and the default extensions, the ItemDataExtra extension
            ' element is written too.
            Assert.Contains("<c2lcp:ItemDataExtra>", Manifest)
        Finally
            ' Deleted in Finally so that a failed assertion still removes the folder and its
            ' subfolders.
            IO.Directory.Delete(SCOFolder, True)
        End Try
    End Sub

    <Fact>
    Public Sub NewProjectWithNothingEnteredResetsWithoutAsking()
        ' Three non-default choices are set while title and launch page stay empty; that empty
        ' case is the one in which New Project resets without asking.
        Form.IMSManifestModuleWidthComboBox.SelectedIndex = 0
        ChooseAssessmentWithPassMark(90)
        Form.IMSManifestFatManifestCheckBox.Checked = True

        Form.FileNewProjectMenuItem.PerformClick()

        ' Every field is back to its default: 800 by 600, and Learning with its pass mark box
        ' hidden at 75. The fat manifest is off with its folder box hidden, and Generate is
        ' hidden.
        Assert.Equal("800", Form.IMSManifestModuleWidthComboBox.Text)
        Assert.Equal("600", Form.IMSManifestModuleHeightComboBox.Text)
        Assert.Equal("Learning", Form.IMSManifestModuleTypeComboBox.Text)
        Assert.Equal("75", Form.IMSManifestPassmarkComboBox.Text)
        Assert.False(Form.IMSManifestPassmarkComboBox.Visible)
        Assert.False(Form.IMSManifestFatManifestCheckBox.Checked)
        Assert.False(Form.IMSManifestFatManifestSCOFolderFilePathTextBox.Visible)
        Assert.False(Form.GenerateProjectFilesButton.Visible)
    End Sub

    <Fact>
    Public Sub TheEditMenusActOnTheirBoxes()
        Form.IMSManifestTitleTextBox.Text = "Fire Safety"
        ' Select All then Copy puts the whole title on the clipboard, which the Paste checks below
        ' depend on.
        Form.IMSManifestTitleTextBoxContextMenuStripSelectAllToolStripMenuItem.PerformClick()
        Assert.Equal("Fire Safety", Form.IMSManifestTitleTextBox.SelectedText)
        Form.IMSManifestTitleTextBoxContextMenuStripCopyToolStripMenuItem.PerformClick()

        'Opening sets each item by the selection, the undo history and the clipboard
        Form.IMSManifestTitleTextBoxContextMenuStrip.Show(Form.IMSManifestTitleTextBox, Drawing.Point.Empty)
        Assert.True(Form.IMSManifestTitleTextBoxContextMenuStripCutToolStripMenuItem.Enabled)
        Assert.True(Form.IMSManifestTitleTextBoxContextMenuStripPasteToolStripMenuItem.Enabled)
        ' Select All is disabled because the whole text is already selected. Cut is enabled by the
        ' selection and Paste by the copied text.
        Assert.False(Form.IMSManifestTitleTextBoxContextMenuStripSelectAllToolStripMenuItem.Enabled)
        Form.IMSManifestTitleTextBoxContextMenuStrip.Close()

        ' Cut leaves the title box empty. Paste from the launch page box's own menu then brings
        ' the text across, so the clipboard, not the menu, carries it between boxes.
        Form.IMSManifestTitleTextBoxContextMenuStripCutToolStripMenuItem.PerformClick()
        Assert.Equal("", Form.IMSManifestTitleTextBox.Text)
        Form.IMSManifestLaunchPageTextBoxContextMenuStripPasteToolStripMenuItem.PerformClick()
        Assert.Equal("Fire Safety", Form.IMSManifestLaunchPageTextBox.Text)

        Form.IMSManifestDescriptionRichTextBox.Text = "About fire"
        Form.IMSManifestDescriptionRichTextBoxContextMenuStripSelectAllToolStripMenuItem.PerformClick()
        ' The rich text box has its own menu, and Delete after Select All removes all its text.
        Form.IMSManifestDescriptionRichTextBoxContextMenuStripDeleteToolStripMenuItem.PerformClick()
        Assert.Equal("", Form.IMSManifestDescriptionRichTextBox.Text)
    End Sub

End Class
