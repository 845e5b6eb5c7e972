''' <summary>
''' File, path, URL and version helpers shared by the IMS Manifest Generator. Paths are checked by
''' their syntax only: a rooted Windows path (X:\...), a UNC path (\\server\share\...) or, where the
''' platform uses "/" (Mono on Linux), a "/"-rooted path. No member throws; strings come back as ""
''' rather than Nothing.
''' </summary>
Public Module GlobalLibraryDLL

    ''' <summary>
    ''' True for a bare file name: not empty, with no path separator, none of &lt; &gt; : " | ? * and no
    ''' control character.
    ''' </summary>
    Public Function IsFilenameValid(ByVal ReceivedFilename As String) As Boolean
        If ReceivedFilename = Nothing Then Return False
        For Each FilenameCharacter As Char In ReceivedFilename
            If AscW(FilenameCharacter) < 32 Or "\/<>:""|?*".IndexOf(FilenameCharacter) <> -1 Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' True for a rooted local path, "C:\Course\imsmanifest.xml" or "C:\Course\", or on a "/"
    ''' platform "/tmp/course". Either separator may follow the root; every part between separators
    ''' must be a valid file name, so empty parts, UNC paths and relative paths give False. The
    ''' file system is not looked at.
    ''' </summary>
    Public Function IsFilePathValid(ByVal ReceivedFilePath As String) As Boolean
        Dim PathBelowRoot As String

        If ReceivedFilePath = Nothing Then Return False
        If ReceivedFilePath Like "[A-Za-z]:\*" Then
            PathBelowRoot = ReceivedFilePath.Substring(3)
        ElseIf IO.Path.DirectorySeparatorChar = "/"c And ReceivedFilePath.StartsWith("/") Then
            PathBelowRoot = ReceivedFilePath.Substring(1)
        Else
            Return False
        End If

        'A trailing separator is allowed, any other empty part is not
        If PathBelowRoot.StartsWith("\") Or PathBelowRoot.StartsWith("/") Then Return False
        If PathBelowRoot.EndsWith("\") Or PathBelowRoot.EndsWith("/") Then PathBelowRoot = PathBelowRoot.Substring(0, PathBelowRoot.Length - 1)
        If PathBelowRoot = "" Then Return True
        For Each PathPart As String In PathBelowRoot.Split("\"c, "/"c)
            If IsFilenameValid(PathPart) = False Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' True for "\\server\share" with any further valid parts, e.g. "\\PC01\Courses\Fire\".
    ''' </summary>
    Public Function IsUNCPathValid(ByVal ReceivedUNCPath As String) As Boolean
        If ReceivedUNCPath = Nothing Then Return False
        If ReceivedUNCPath.StartsWith("\\") = False Then Return False

        Dim UNCPathParts As String() = ReceivedUNCPath.Substring(2).TrimEnd("\"c).Split("\"c)
        If UNCPathParts.Length < 2 Then Return False
        For Each UNCPathPart As String In UNCPathParts
            If IsFilenameValid(UNCPathPart) = False Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Turns "\\ThisMachine\Share\sub\file" into the local path behind the share, e.g.
    ''' "D:\Shared\sub\file", using this machine's share table (the LanmanServer Shares key, each
    ''' share a list holding "Path=..."). Gives "" for another server, an unknown share or any
    ''' failure.
    ''' </summary>
    Public Function GetFullServerFilePathForUNCPath(ByVal ReceivedUNCPath As String) As String
        If IsUNCPathValid(ReceivedUNCPath) = False Then Return ""

        Dim UNCPathParts As String() = ReceivedUNCPath.Substring(2).Split("\"c)
        If UNCPathParts(0).ToLower <> Environment.MachineName.ToLower And UNCPathParts(0).ToLower <> "localhost" Then Return ""

        Try
            Using SharesKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services\LanmanServer\Shares")
                If SharesKey Is Nothing Then Return ""
                Dim ShareSettings As String() = TryCast(SharesKey.GetValue(UNCPathParts(1)), String())
                If ShareSettings Is Nothing Then Return ""
                For Each ShareSetting As String In ShareSettings
                    If ShareSetting.StartsWith("Path=", StringComparison.OrdinalIgnoreCase) Then
                        Dim SharePath As String = ShareSetting.Substring(5).TrimEnd("\"c)
                        Dim PathBelowShare As String = String.Join("\", UNCPathParts, 2, UNCPathParts.Length - 2)
                        If PathBelowShare = "" Then Return SharePath
                        Return SharePath & "\" & PathBelowShare
                    End If
                Next
            End Using
        Catch ex As Exception
            Return ""
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' The text after the last "\" or "/", e.g. "index.html" for "C:\Course\index.html".
    ''' </summary>
    Public Function GetEndFilenameFromCompleteFilePath(ByVal ReceivedFilePath As String) As String
        If ReceivedFilePath = Nothing Then Return ""
        Return ReceivedFilePath.Substring(ReceivedFilePath.LastIndexOfAny(New Char() {"\"c, "/"c}) + 1)
    End Function

    ''' <summary>
    ''' The extension from the last dot on, dot included (".xml"), or "" when there is none.
    ''' </summary>
    Public Function GetFileExtensionFromFilename(ByVal ReceivedFilename As String) As String
        If ReceivedFilename = Nothing Then Return ""
        If ReceivedFilename.LastIndexOf(".") = -1 Then Return ""
        Return ReceivedFilename.Substring(ReceivedFilename.LastIndexOf("."))
    End Function

    Public Function DoesFileExistAtFullServerFilePath(ByVal ReceivedFilePath As String) As Boolean
        Return IO.File.Exists(ReceivedFilePath)
    End Function

    Public Function DoesDirectoryExistAtFullServerFilePath(ByVal ReceivedFolderPath As String) As Boolean
        Return IO.Directory.Exists(ReceivedFolderPath)
    End Function

    ''' <summary>
    ''' Lists every file below the folder, sub-folders included, each as the folder text exactly as
    ''' passed, then "\" and the path inside the folder with "\" between sub-folders: for folder
    ''' "/tmp/sco", "/tmp/sco\index.html" and "/tmp/sco\media\a.png". Files come before sub-folders,
    ''' each in name order. An unreadable folder gives an empty list.
    ''' </summary>
    Public Function GetAllFilePathsInFullServerFilePath(ByVal ReceivedFolderPath As String) As ArrayList
        Dim AllFilePaths As New ArrayList
        Try
            AddAllFilePathsInFolder(ReceivedFolderPath, ReceivedFolderPath, AllFilePaths)
        Catch ex As Exception
            AllFilePaths.Clear()
        End Try
        Return AllFilePaths
    End Function

    Private Sub AddAllFilePathsInFolder(ByVal ReceivedFolderPath As String, ByVal ReceivedListedFolderPath As String, ByVal AllFilePaths As ArrayList)
        Dim FolderFiles As String() = IO.Directory.GetFiles(ReceivedFolderPath)
        Dim SubFolders As String() = IO.Directory.GetDirectories(ReceivedFolderPath)
        Array.Sort(FolderFiles, StringComparer.OrdinalIgnoreCase)
        Array.Sort(SubFolders, StringComparer.OrdinalIgnoreCase)

        For Each FolderFile As String In FolderFiles
            AllFilePaths.Add(ReceivedListedFolderPath & "\" & GetEndFilenameFromCompleteFilePath(FolderFile))
        Next
        For Each SubFolder As String In SubFolders
            AddAllFilePathsInFolder(SubFolder, ReceivedListedFolderPath & "\" & GetEndFilenameFromCompleteFilePath(SubFolder), AllFilePaths)
        Next
    End Sub

    ''' <summary>
    ''' Writes the text to the named file in the folder, replacing any file already there. The
    ''' folder is a save dialog's path cut before its last separator, so a drive root comes as "C:".
    ''' True only when the write succeeded.
    ''' </summary>
    Public Function CreateTextFilename_A_AtFullServerFilePath_B_WithContents_C(ByVal ReceivedFilename As String, ByVal ReceivedFolderPath As String, ByVal ReceivedContents As String) As Boolean
        Try
            IO.File.WriteAllText(ReceivedFolderPath & IO.Path.DirectorySeparatorChar & ReceivedFilename, ReceivedContents)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True once no file is left at the path.
    ''' </summary>
    Public Function DeleteFileAtFullServerFilePath(ByVal ReceivedFilePath As String) As Boolean
        Try
            IO.File.Delete(ReceivedFilePath)
            Return IO.File.Exists(ReceivedFilePath) = False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Offline check that the text is an absolute http or https URL made only of characters a URL
    ''' may hold, e.g. "http://content/index.html?a=1&amp;b=2". Spaces and characters such as &lt; give
    ''' False.
    ''' </summary>
    Public Function IsURLValid(ByVal ReceivedURL As String) As Boolean
        Dim ParsedURL As Uri = Nothing

        If ReceivedURL = Nothing Then Return False
        For Each URLCharacter As Char In ReceivedURL
            If Not (IsCharacterAnAlphaCharacter(URLCharacter) Or IsCharacterANumericCharacter(URLCharacter) Or "-._~:/?#[]@!$&'()*+,;=%".IndexOf(URLCharacter) <> -1) Then Return False
        Next
        If Uri.TryCreate(ReceivedURL, UriKind.Absolute, ParsedURL) = False Then Return False
        Return ParsedURL.Scheme = Uri.UriSchemeHttp Or ParsedURL.Scheme = Uri.UriSchemeHttps
    End Function

    ''' <summary>
    ''' The body of an HTTP GET of the URL, or "" when it cannot be had within a few seconds. The
    ''' system proxy setting (http_proxy under Mono) is used.
    ''' </summary>
    Public Function GetRemoteFileInStringFormat(ByVal ReceivedURL As String) As String
        Try
            Dim RemoteFileRequest As Net.WebRequest = Net.WebRequest.Create(ReceivedURL)
            RemoteFileRequest.Timeout = 5000
            Using RemoteFileResponse As Net.WebResponse = RemoteFileRequest.GetResponse(), RemoteFileReader As New IO.StreamReader(RemoteFileResponse.GetResponseStream())
                Return RemoteFileReader.ReadToEnd()
            End Using
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' True for a version of two to four dot-separated whole numbers, e.g. "1.0" or "1.0.0.0".
    ''' </summary>
    Public Function IsAssemblyVersionValid(ByVal ReceivedVersion As String) As Boolean
        Dim VersionNumber As Integer

        If ReceivedVersion = Nothing Then Return False
        Dim VersionParts As String() = ReceivedVersion.Split("."c)
        If VersionParts.Length < 2 Or VersionParts.Length > 4 Then Return False
        For Each VersionPart As String In VersionParts
            If Integer.TryParse(VersionPart, Globalization.NumberStyles.None, Globalization.CultureInfo.InvariantCulture, VersionNumber) = False Then Return False
        Next
        Return True
    End Function

    Public Function IsCharacterAnAlphaCharacter(ByVal ReceivedCharacter As String) As Boolean
        Return KnowledgeCentreDatabaseAPI.IsCharacterAnAlphaCharacter(ReceivedCharacter)
    End Function

    Public Function IsCharacterANumericCharacter(ByVal ReceivedCharacter As String) As Boolean
        Return KnowledgeCentreDatabaseAPI.IsCharacterANumericCharacter(ReceivedCharacter)
    End Function

End Module
