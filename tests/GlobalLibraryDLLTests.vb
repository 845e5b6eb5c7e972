''' <summary>
''' The path, file name, URL and version rules that the form's checks and saves rest on.
''' </summary>
Public Class GlobalLibraryDLLTests

    ''' <summary>
    ''' Rooted paths pass, whether by drive letter or by a leading slash, even with mixed
    ''' separators. Empty, relative and UNC paths fail, as do a |, a second : and a doubled
    ''' separator.
    ''' </summary>
    <Theory>
    <InlineData("x:\content\index.html", True)>
    <InlineData("C:\Course\", True)>
    <InlineData("/tmp/sco\sub\a.html", True)>
    <InlineData("", False)>
    <InlineData("content\index.html", False)>
    <InlineData("\\server\share\index.html", False)>
    <InlineData("C:\Course\a|b.html", False)>
    <InlineData("C:\Course\a:b.html", False)>
    <InlineData("C:\Course\\index.html", False)>
    Public Sub IsFilePathValidTakesRootedPathsOnly(ByVal FilePath As String, ByVal Expected As Boolean)
        Assert.Equal(Expected, GlobalLibraryDLL.IsFilePathValid(FilePath))
    End Sub

    <Fact>
    Public Sub IsUNCPathValidNeedsAServerAndAShare()
        ' A UNC path passes when a server and a share follow the leading \\; a server alone, a ?
        ' in the share, or a drive path fails.
        Assert.True(GlobalLibraryDLL.IsUNCPathValid("\\server\share\sub\"))
        Assert.False(GlobalLibraryDLL.IsUNCPathValid("\\server"))
        Assert.False(GlobalLibraryDLL.IsUNCPathValid("\\server\sh?re"))
        Assert.False(GlobalLibraryDLL.IsUNCPathValid("C:\share\sub"))
        ' For this server name the answer is the empty string.
        Assert.Equal("", GlobalLibraryDLL.GetFullServerFilePathForUNCPath("\\not-this-machine\share\imsmanifest.xml"))
    End Sub

    <Fact>
    Public Sub IsFilenameValidRefusesSeparatorsAndReservedCharacters()
        ' Spaces, underscores, hyphens and several dots are all allowed in a name. Each bad name
        ' is passed as the assertion message, so a failure names it.
        Assert.True(GlobalLibraryDLL.IsFilenameValid("Module 01_v2-final.tar.mfo"))
        For Each BadName As String In {"", "a/b.xml", "a\b.xml", "a:b.xml", "a?.xml", "a*.xml", "a" & vbTab & ".xml"}
            Assert.False(GlobalLibraryDLL.IsFilenameValid(BadName), BadName)
        Next
    End Sub

    <Fact>
    Public Sub SplitsTheFileNameAndExtensionOnEitherSeparator()
        ' The name after the last separator is returned with its case kept, whether that separator
        ' is \ or /; Nothing gives the empty string.
        Assert.Equal("ImsManifest.XML", GlobalLibraryDLL.GetEndFilenameFromCompleteFilePath("C:\Course\ImsManifest.XML"))
        Assert.Equal("Module01.mfo", GlobalLibraryDLL.GetEndFilenameFromCompleteFilePath("/tmp/out/Module01.mfo"))
        Assert.Equal("", GlobalLibraryDLL.GetEndFilenameFromCompleteFilePath(Nothing))
        ' The extension starts at the last dot and keeps it, so "Module.01.mfo" gives ".mfo"; a
        ' name with no dot gives the empty string.
        Assert.Equal(".mfo", GlobalLibraryDLL.GetFileExtensionFromFilename("Module.01.mfo"))
        Assert.Equal("", GlobalLibraryDLL.GetFileExtensionFromFilename("README"))
    End Sub

    <Fact>
    Public Sub IsURLValidTakesAbsoluteHttpUrlsOfUrlCharacters()
        ' Only absolute http URLs pass. A space or angle brackets anywhere fail, as do another
        ' scheme and no scheme at all.
        Assert.True(GlobalLibraryDLL.IsURLValid("http://index.html?id=3"))
        Assert.True(GlobalLibraryDLL.IsURLValid("http://content/index.html?a=1&b=2"))
        Assert.False(GlobalLibraryDLL.IsURLValid("http://index page.html?id=3"))
        Assert.False(GlobalLibraryDLL.IsURLValid("http://index.html?id=<3>"))
        Assert.False(GlobalLibraryDLL.IsURLValid("ftp://index.html?id=3"))
        Assert.False(GlobalLibraryDLL.IsURLValid("index.html?id=3"))
    End Sub

    <Fact>
    Public Sub IsAssemblyVersionValidTakesTwoToFourNumbers()
        ' Two to four dot-separated numbers pass. One or five numbers fail, as do an empty part,
        ' letters, a minus sign and an empty string.
        Assert.True(GlobalLibraryDLL.IsAssemblyVersionValid("1.0"))
        Assert.True(GlobalLibraryDLL.IsAssemblyVersionValid("1.0.1.0"))
        For Each BadVersion As String In {"", "1", "1.0.0.0.0", "1..0", "1.0a", "hello", "1.-1"}
            Assert.False(GlobalLibraryDLL.IsAssemblyVersionValid(BadVersion), BadVersion)
        Next
    End Sub

    <Fact>
    Public Sub WritesOverwritesAndDeletesTextFiles()
        Dim Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "save-" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(Folder)
        Try
            Dim SavedFile As String = IO.Path.Combine(Folder, "imsmanifest.xml")
            ' The second save must overwrite the first rather than append, so the file then holds
            ' only the second contents.
            Assert.True(GlobalLibraryDLL.CreateTextFilename_A_AtFullServerFilePath_B_WithContents_C("imsmanifest.xml", Folder, "first"))
            Assert.True(GlobalLibraryDLL.CreateTextFilename_A_AtFullServerFilePath_B_WithContents_C("imsmanifest.xml", Folder, "<a/>" & vbCrLf))
            Assert.Equal("<a/>" & vbCrLf, IO.File.ReadAllText(SavedFile))
            Assert.True(GlobalLibraryDLL.DoesFileExistAtFullServerFilePath(SavedFile))
            Assert.True(GlobalLibraryDLL.DeleteFileAtFullServerFilePath(SavedFile))
            Assert.False(GlobalLibraryDLL.DoesFileExistAtFullServerFilePath(SavedFile))
            ' Saving into a folder that does not exist returns False.
            Assert.False(GlobalLibraryDLL.CreateTextFilename_A_AtFullServerFilePath_B_WithContents_C("imsmanifest.xml", IO.Path.Combine(Folder, "missing"), "x"))
        Finally
            IO.Directory.Delete(Folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub FetchesTheCurrentVersionThroughTheProxyAndNothingWhenNoneAnswers()
        ' Port 0 makes the system pick a free port. Stopping the listener frees that port for the
        ' update server to take.
        Dim PortFinder As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        PortFinder.Start()
        Dim Port As Integer = CType(PortFinder.LocalEndpoint, Net.IPEndPoint).Port
        PortFinder.Stop()

        'The stand-in update server, reached as the program reaches it: as the HTTP proxy
        Dim UpdateServerStart As New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "UpdateServer.exe") & """ " & Port & " 1.0.1.0") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        ' The server is launched with the port and with the version text it should answer.
        Dim UpdateServer As Process = Process.Start(UpdateServerStart)
        ' Every web request now goes through the local server as its proxy, so requests to the
        ' unreachable update host are answered locally.
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:" & Port)
        Try
            ' The server prints its first line only after its listener has started, so reading
            ' that line waits until requests can be answered.
            UpdateServer.StandardOutput.ReadLine()
            Assert.Equal("1.0.1.0", GlobalLibraryDLL.GetRemoteFileInStringFormat("http://currentversion.manifest-author.example/"))
        Finally
            ' Kill and then wait, so the port is closed before the next fetch.
            UpdateServer.Kill()
            UpdateServer.WaitForExit()
        End Try
        ' The proxy still points at the closed port, so the fetch fails and the empty string comes
        ' back.
        Assert.Equal("", GlobalLibraryDLL.GetRemoteFileInStringFormat("http://currentversion.manifest-author.example/"))
    End Sub

End Class
