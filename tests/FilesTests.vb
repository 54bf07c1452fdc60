Imports System.IO

''' <summary>
''' Each test gets its own empty folder under the system temp path. xUnit builds a new instance for
''' each test, so the constructor creates the folder, Dispose deletes it with everything in it, and
''' InRoot keeps every path inside it.
''' </summary>
Public Class FilesTests
    Implements IDisposable

    ''' <summary>
    ''' The GUID in "N" form (32 hex digits, no hyphens) keeps separate runs from sharing a folder.
    ''' </summary>
    Private ReadOnly mstrRoot As String = Path.Combine(Path.GetTempPath(), "FenbeNixTests" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(mstrRoot)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(mstrRoot, True)
    End Sub

    ''' <summary>
    ''' Joins the root and the given parts with Path.Combine; a rooted part would make Path.Combine
    ''' drop everything before it.
    ''' </summary>
    Private Function InRoot(ParamArray strParts() As String) As String
        Return Path.Combine({mstrRoot}.Concat(strParts).ToArray())
    End Function

    <Fact>
    Public Sub FoldersAreManaged()
        Dim strFolder As String = InRoot("Work")
        ' True only when the folder is created; a second call on the existing folder gives False.
        Assert.True(ssFileServices.ssAddFolder(strFolder))
        Assert.False(ssFileServices.ssAddFolder(strFolder))
        Assert.True(ssFileServices.ssFolderExists(strFolder))
        Assert.True(ssFileServices.ssFolderWriteAccessOK(strFolder & "/"))
        File.WriteAllText(Path.Combine(strFolder, "a.txt"), "a")
        Directory.CreateDirectory(Path.Combine(strFolder, "Sub"))
        ' A folder that holds a file and a subfolder is not replaced.
        Assert.False(ssFileServices.ssReplaceFolder(strFolder))
        ' Emptying removes the files but leaves the subfolder, which is deleted on its own next;
        ' only then does the replace succeed.
        Assert.True(ssFileServices.ssEmptyFolder(strFolder))
        Assert.Empty(Directory.GetFiles(strFolder))
        Assert.True(ssFileServices.ssDeleteFolder(Path.Combine(strFolder, "Sub")))
        Assert.True(ssFileServices.ssReplaceFolder(strFolder))
        ' The second argument is a bare name, and the folder stays in the same parent.
        Assert.True(ssFileServices.ssRenameFolder(strFolder, "Renamed"))
        Assert.True(Directory.Exists(InRoot("Renamed")))
        File.WriteAllText(InRoot("Renamed", "b.txt"), "b")
        ' A folder that holds a file is kept unless the second argument is True.
        Assert.False(ssFileServices.ssDeleteFolder(InRoot("Renamed")))
        Assert.True(ssFileServices.ssDeleteFolder(InRoot("Renamed"), True))
        ' Deleting a folder that no longer exists still reports True, unlike ssDeleteFile further
        ' down.
        Assert.True(ssFileServices.ssDeleteFolder(InRoot("Renamed")))
        ' The current folder is shared by the whole process, so it is saved here and restored in
        ' Finally whatever the assertions do.
        Dim strCurrent As String = ssFileServices.ssGetCurrentFolder()
        Try
            Assert.True(ssFileServices.ssSetCurrentFolder(mstrRoot))
            Assert.Equal(Path.GetFullPath(mstrRoot), ssFileServices.ssGetCurrentFolder())
            ' A missing folder is refused with False rather than an exception.
            Assert.False(ssFileServices.ssSetCurrentFolder(InRoot("Missing")))
        Finally
            ssFileServices.ssSetCurrentFolder(strCurrent)
        End Try
    End Sub

    <Fact>
    Public Sub WriteAccessFailsForAMissingFolder()
        Assert.False(ssFileServices.ssFolderWriteAccessOK(InRoot("Missing") & "/"))
    End Sub

    <Fact>
    Public Sub FilesAreManaged()
        Dim strFile As String = InRoot("report.txt")
        Assert.True(ssFileServices.ssCreateFile(strFile))
        Assert.True(ssFileServices.ssFileExists(strFile))
        Dim dblSize As Double, strMessage As String = Nothing
        ' An empty file fails the check whatever the type code, and the message says zero-size;
        ' the size and the message come back through ByRef arguments.
        Assert.False(ssFileServices.ssCheckFileSize(strFile, "Z", dblSize, strMessage))
        Assert.Contains("zero-size", strMessage)
        ' 3000 × 1024 one-byte characters make 3,072,000 bytes, reported as 3000 (Kb).
        File.WriteAllText(strFile, New String("x"c, 3000 * 1024))
        ' The "UDO" code carries a 2000Kb limit, named in the message, so 3000 fails; "Other"
        ' passes at the same size.
        Assert.False(ssFileServices.ssCheckFileSize(strFile, "UDO", dblSize, strMessage))
        Assert.Equal(3000.0, dblSize)
        Assert.Contains("(2000Kb)", strMessage)
        Assert.True(ssFileServices.ssCheckFileSize(strFile, "Other", dblSize, strMessage))
        File.WriteAllText(strFile, "data")
        Assert.True(ssFileServices.ssFileAccessible(strFile, True))
        Assert.False(ssFileServices.ssFileAccessible(InRoot("none.txt"), False))
        ' False once the writes above have closed the file.
        Assert.False(ssFileServices.ssFileInUse(strFile))
        Assert.True(ssFileServices.ssRenameFile(strFile, "renamed.txt"))
        strFile = InRoot("renamed.txt")
        Assert.True(ssFileServices.ssCopyFile(strFile, InRoot("copy.txt"), False))
        ' With the third argument False an existing target blocks the copy; setting the fifth
        ' argument to True lets it go ahead.
        Assert.False(ssFileServices.ssCopyFile(strFile, InRoot("copy.txt"), False))
        Assert.True(ssFileServices.ssCopyFile(strFile, InRoot("copy.txt"), False, False, True))
        ' With the third argument True the copy takes a free name, copy[1].txt, instead.
        Assert.True(ssFileServices.ssCopyFile(strFile, InRoot("copy.txt"), True))
        Assert.True(File.Exists(InRoot("copy[1].txt")))
        ' copy.txt and copy[1].txt both exist, so the next free square-bracket name is
        ' copy[2].txt; True switches to braces, and copy{1}.txt is free.
        Assert.Equal(InRoot("copy[2].txt"), ssFileServices.ssAddFreeSuffix(InRoot("copy.txt")))
        Assert.Equal(InRoot("copy{1}.txt"), ssFileServices.ssAddFreeSuffix(InRoot("copy.txt"), True))
        ' new.txt does not exist, so the default call returns the name unchanged, while the last
        ' two flags force an underscore suffix, new_1.txt.
        Assert.Equal(InRoot("new_1.txt"), ssFileServices.ssAddFreeSuffix(InRoot("new.txt"), False, True, True))
        Assert.Equal(InRoot("new.txt"), ssFileServices.ssAddFreeSuffix(InRoot("new.txt")))
        ' Moving onto an existing file fails with the third argument False; (True, True) moves to
        ' the free brace name renamed{1}.txt, and a fifth argument of True moves over the existing
        ' target.
        Assert.False(ssFileServices.ssMoveFile(InRoot("copy.txt"), strFile, False))
        Assert.True(ssFileServices.ssMoveFile(InRoot("copy.txt"), strFile, True, True))
        Assert.True(File.Exists(InRoot("renamed{1}.txt")))
        Assert.True(ssFileServices.ssMoveFile(InRoot("renamed{1}.txt"), strFile, False, False, True))
        Assert.False(ssFileServices.ssMoveFile(InRoot("gone.txt"), strFile, False))
        Directory.CreateDirectory(InRoot("Backup"))
        Assert.True(ssFileServices.ssBackupFile(strFile, InRoot("Backup")))
        ' The second backup does not replace the first but takes the free name renamed{1}.txt.
        Assert.True(ssFileServices.ssBackupFile(strFile, InRoot("Backup")))
        Assert.True(File.Exists(InRoot("Backup", "renamed{1}.txt")))
        ' Only the top level is counted: the root holds renamed.txt and copy[1].txt, and the two
        ' files in Backup are left out.
        Assert.Equal(2, ssFileServices.ssFileCount(mstrRoot, "*.txt"))
        ' Rows hold bare file names; "REN*" matches whatever the case, and the copy in Backup is
        ' not listed.
        Assert.Equal({"renamed.txt"}, ssFileServices.ssListFiles(mstrRoot, "txt", "REN*").Rows.Cast(Of DataRow).Select(Function(r) r(0)))
        Assert.Equal(0, ssFileServices.ssListFiles(mstrRoot, "txt", "zzz*").Rows.Count)
        ' The search goes into subfolders, ignores case and returns the full path; a miss gives
        ' "".
        Assert.Equal(InRoot("Backup", "renamed{1}.txt"), ssFileServices.ssFindFileRecursively(mstrRoot, "RENAMED{1}.TXT"))
        Assert.Equal("", ssFileServices.ssFindFileRecursively(mstrRoot, "NONE.TXT"))
        ' Removes copy[1].txt and leaves renamed.txt.
        ssFileServices.ssDeleteFilesMatchingPattern(mstrRoot, "copy*.txt")
        Assert.Equal(1, ssFileServices.ssFileCount(mstrRoot, "*.txt"))
        Assert.True(ssFileServices.ssDeleteFile(strFile))
        ' A file that is already gone gives False.
        Assert.False(ssFileServices.ssDeleteFile(strFile))
    End Sub

    <Fact>
    Public Sub PathsAreTakenApart()
        Dim strFile As String = InRoot("data.csv")
        File.WriteAllText(strFile, "a")
        ' The folder comes back without a trailing separator.
        Assert.Equal(mstrRoot, ssFileServices.ssFilePath(strFile))
        Assert.Equal("/", ssFileServices.ssPathRoot(strFile))
        Assert.Equal("data.csv", ssFileServices.ssFileName(strFile, True))
        Assert.Equal("data", ssFileServices.ssFileName(strFile, False))
        Assert.Equal(".csv", ssFileServices.ssFileExtension(strFile))
        ' The file-based helpers give "" for a file that does not exist, while the FromPathString
        ' helpers below work on the text alone.
        Assert.Equal("", ssFileServices.ssFileName(InRoot("none.csv"), True))
        ' The parent keeps its trailing backslash, down to the drive root.
        Assert.Equal("C:\A\", ssFileServices.ssGetParentFolder("C:\A\B\file.txt"))
        Assert.Equal("C:\", ssFileServices.ssGetParentFolder("C:\file.txt"))
        Assert.Equal("file.txt", ssFileServices.ssFileNameFromPathString("C:\A\file.txt"))
        Assert.Equal("file", ssFileServices.ssFileNameFromPathString("C:\A\file.txt", True))
        Assert.Equal("C:\A\", ssFileServices.ssFilePathFromPathString("C:\A\file.txt"))
        ' With no backslash the whole string comes back.
        Assert.Equal("file.txt", ssFileServices.ssFilePathFromPathString("file.txt"))
        Assert.Equal("page.html", ssFileServices.ssFileNameFromURLString("http://example.test/a/page.html"))
        ' Works for a file not yet created and ends the folder with a backslash.
        Assert.Equal(mstrRoot & "\", ssFileServices.ssFilePathNewFile(InRoot("new.txt")))
    End Sub

    <Fact>
    Public Sub TextFilesAreReadAndWritten()
        Dim strFile As String = InRoot("notes.txt")
        Dim strError As String = ""
        ' Returns 1 on success; the second call's flags append to the existing text, since all
        ' three lines read back.
        Assert.Equal(1, ssFileServices.ssStreamWriteTextFile(strFile, "one" & vbCrLf & "two", True, False, True, False))
        Assert.Equal(1, ssFileServices.ssStreamWriteTextFile(strFile, vbCrLf & "three", False, True, True, False))
        Assert.Equal({"one", "two", "three"}, ssFileServices.ssReadTextFileToArray(strFile, True))
        ' The text comes back exactly as written, so neither write added a trailing line break.
        Assert.Equal("one" & vbCrLf & "two" & vbCrLf & "three", ssFileServices.GetTextFromFile(strFile, False))
        Dim strData As String = Nothing
        Assert.Equal(1, ssFileServices.ssStreamReadTextFile(strFile, strData, False, True))
        Assert.StartsWith("one", strData)
        ' A missing file gives 0 here, a one-element array holding "" from the array reader, and
        ' "" from GetTextFromFile.
        Assert.Equal(0, ssFileServices.ssStreamReadTextFile(InRoot("none.txt"), strData, False, False))
        Assert.Equal({""}, ssFileServices.ssReadTextFileToArray(InRoot("none.txt"), False))
        Assert.Equal("", ssFileServices.GetTextFromFile(InRoot("none.txt"), False))
        ' Writing into a missing folder gives 0 and fills the optional error text instead of
        ' throwing.
        Assert.Equal(0, ssFileServices.ssStreamWriteTextFile(InRoot("Missing", "x.txt"), "x", False, False, False, False, strError))
        Assert.NotEqual("", strError)
    End Sub

    <Fact>
    Public Sub DialogsPickAFolderOrAFile()
        ' Each call is expected to show one dialog, which the closer dismisses, and then return ""
        ' as if cancelled; DoEvents lets pending window messages run before the count is read.
        Using closer As New DialogCloser()
            Assert.Equal("", ssFileServices.ssGetFolderName("Pick a folder", mstrRoot))
            Assert.Equal("", ssFileServices.ssLocateFile("Pick a file", "CSV", True, mstrRoot))
            Application.DoEvents()
            Assert.Equal(2, closer.Closed)
        End Using
    End Sub

    <Fact>
    Public Sub LogFilesCollectLines()
        Dim strLog As String = InRoot("app.log")
        ssLogFiles.AddToFile(strLog, "first")
        ssLogFiles.AddToFile(strLog, "second")
        ' The timestamped form ends with a tab followed by the text.
        ssLogFiles.AddToFileWithTimestamp(strLog, "third")
        Dim strLines() As String = File.ReadAllLines(strLog)
        Assert.Equal({"first", "second"}, strLines.Take(2))
        Assert.EndsWith(vbTab & "third", strLines(2))
        ' A path in a missing folder is expected to fail without an exception, since the test
        ' carries on.
        ssLogFiles.AddToFile(InRoot("Missing", "app.log"), "lost")
        ' WriteToFile replaces the whole file and adds no line break.
        ssLogFiles.WriteToFile(strLog, "only")
        Assert.Equal("only", File.ReadAllText(strLog))
    End Sub

    <Fact>
    Public Sub SettingsAndRegistryKeepValues()
        EnsureSoftwareKeys()
        Try
            ' Values saved this way live under Software\VB and VBA Program Settings in HKCU, the
            ' subtree the Finally block removes; a name with no value returns the given default.
            ssRegistryServices.ssSaveSetting("FenbeNixTests", "Main", "Colour", "Blue")
            Assert.Equal("Blue", ssRegistryServices.ssGetSetting("FenbeNixTests", "Main", "Colour", "Red"))
            Assert.Equal("Red", ssRegistryServices.ssGetSetting("FenbeNixTests", "Main", "Size", "Red"))
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\VB and VBA Program Settings\FenbeNixTests", False)
        End Try

        Dim strKey As String = "FenbeNixTests\Registry"
        ' The parent key is created before its subkeys.
        ssRegistryServices.ssCreateKeyInHKCU("FenbeNixTests")
        ssRegistryServices.ssCreateKeyInHKCU(strKey)
        ssRegistryServices.ssCreateKeyInHKCU("FenbeNixTests\Other")
        Try
            ssRegistryServices.ssWriteKeyInHKCU(strKey, "Item1", "a")
            ssRegistryServices.ssWriteKeyInHKCU(strKey, "Item2", "b")
            Assert.Equal("a", ssRegistryServices.ssReadKeyInHKCU(strKey, "Item1"))
            Assert.Equal("dflt", ssRegistryServices.ssReadKeyInHKCU(strKey, "Missing", "dflt"))
            ' With the fourth argument True a missing value gives "" instead of the default.
            Assert.Equal("", ssRegistryServices.ssReadKeyInHKCU(strKey, "Missing", "dflt", True))
            ' Element 0 is Nothing and the rest are name|value pairs for values whose names start
            ' with the prefix; a missing key gives only the Nothing element.
            Assert.Equal({Nothing, "Item1|a", "Item2|b"}, ssRegistryServices.ssGetKeyValueListinHKCU(strKey, "Item"))
            ' The names are sorted and their case evened out here, because neither the order nor
            ' the case of the returned names is asserted.
            Assert.Equal({"Other", "Registry"}, ssRegistryServices.ssGetSubKeyNameList("Software\FenbeNixTests").OrderBy(Function(s) s.ToLower).Select(Function(s) If(s.ToLower = "other", "Other", "Registry")))
            ' A missing key gives one empty string.
            Assert.Equal({""}, ssRegistryServices.ssGetSubKeyNameList("Software\FenbeNixTestsMissing"))
            Assert.Equal({Nothing}, ssRegistryServices.ssGetKeyValueListinHKCU("FenbeNixTestsMissing", "Item"))
        Finally
            ' Subkeys are deleted before their parent.
            ssRegistryServices.ssDeleteKeyInHKCU(strKey)
            ssRegistryServices.ssDeleteKeyInHKCU("FenbeNixTests\Other")
            ssRegistryServices.ssDeleteKeyInHKCU("FenbeNixTests")
        End Try
        ' Reading after deletion falls back to the default.
        Assert.Equal("gone", ssRegistryServices.ssReadKeyInHKCU(strKey, "Item1", "gone"))

        ' HKLM follows the same create, write, read and delete pattern.
        ssRegistryServices.ssCreateKeyInHKLM("FenbeNixTests")
        Try
            ssRegistryServices.ssWriteKeyInHKLM("FenbeNixTests", "Mode", "Live")
            Assert.Equal("Live", ssRegistryServices.ssReadKeyInHKLM("FenbeNixTests", "Mode"))
        Finally
            ssRegistryServices.ssDeleteKeyInHKLM("FenbeNixTests")
        End Try
        Assert.Equal("dflt", ssRegistryServices.ssReadKeyInHKLM("FenbeNixTests", "Mode", "dflt"))
    End Sub

    <Fact>
    Public Sub XmlValuesAreLookedUp()
        Dim strFile As String = InRoot("config.xml")
        File.WriteAllText(strFile, "<?xml version=""1.0""?><config><settings version=""2""><name>Main</name><name>Spare</name></settings></config>")
        File.WriteAllText(InRoot("version.xml"), "<?xml version=""1.0""?><config><settings version=""2""/></config>")
        ' The first element that carries the named attribute supplies the value, whether it is
        ' nested (2) or the root (3); the declaration's own version is not returned.
        Assert.Equal("2", ssXML.XMLByReader(InRoot("version.xml"), "version"))
        File.WriteAllText(InRoot("root.xml"), "<?xml version=""1.0""?><settings version=""3""/>")
        Assert.Equal("3", ssXML.XMLByReader(InRoot("root.xml"), "version"))
        ' Two name nodes match, and the later one, Spare, is returned.
        Assert.Equal("Spare", ssXML.XMLbyDoc(strFile, "/config/settings/name"))
        ' The node's text takes in all its descendants, so the two names run together.
        Assert.Equal("MainSpare", ssXML.XMLbyPath(strFile, "/config/settings"))
        Assert.Equal("", ssXML.XMLbyPath(strFile, "/config/none"))
        Using closer As New DialogCloser()
            ' A missing file shows one dialog and returns "".
            Assert.Equal("", ssXML.XMLbyDoc(InRoot("none.xml"), "/config"))
            Application.DoEvents()
            Assert.Equal(1, closer.Closed)
        End Using
    End Sub

End Class
