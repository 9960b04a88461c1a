Imports Ralvovex

Public Class FileUtilsTests

    ''' <summary>
    ''' The SetUp method reassigns this before each test, so every test works under the folder
    ''' NewFolder returns.
    ''' </summary>
    Private strRoot As String

    <SetUp> Public Sub MakeRoot()
        strRoot = NewFolder()
    End Sub

    <Test> Public Sub PathPartsOfLocalDriveAndSharePaths()
        ' Declaration order of the first four enum values yields the folder, the file name, the
        ' name without its extension and the extension; only the last ".gz" is split off.
        Assert.That([Enum].GetValues(GetType(clsFileUtils.PathParts)).Cast(Of clsFileUtils.PathParts).Take(4).Select(Function(p) clsFileUtils.PathPart("/srv/x/a.tar.gz", p)),
                    Iz.EqualTo({"/srv/x", "a.tar.gz", "a.tar", ".gz"}))
        ' The drive letter comes back upper-cased even when the input uses lower case.
        Assert.That(clsFileUtils.PathPart("c:\dir\f.txt", clsFileUtils.PathParts.Drive), Iz.EqualTo("C:"))
        Assert.That(clsFileUtils.PathPart("c:\dir\f.txt", clsFileUtils.PathParts.FromDrive), Iz.EqualTo("\dir\f.txt"))
        Assert.That(clsFileUtils.PathPart("\\srv\share\dir\f.txt", clsFileUtils.PathParts.ServerShare), Iz.EqualTo("\\srv\share"))
        ' For a share path, FromDrive drops both the server and the share and keeps the rest.
        Assert.That(clsFileUtils.PathPart("\\srv\share\dir\f.txt", clsFileUtils.PathParts.FromDrive), Iz.EqualTo("\dir\f.txt"))
        Assert.That(clsFileUtils.PathPart("\\srv\share", clsFileUtils.PathParts.Server), Iz.EqualTo("srv"))
        ' A share path has no drive letter, so Drive gives Nothing or an empty string.
        Assert.That(clsFileUtils.PathPart("\\srv\share", clsFileUtils.PathParts.Drive), Iz.Null.Or.Empty)
    End Sub

    <Test> Public Sub DeepestExistingFolderWalksUpUntilAFolderExists()
        ' Both levels are created in one call, and the backslash form is accepted just like the
        ' forward-slash form checked next.
        clsFileUtils.FolderCreate(strRoot & "\a\b")
        Assert.That(Directory.Exists(strRoot & "/a/b"), Iz.True)
        Assert.That(clsFileUtils.GetDeepestExistingFolder(strRoot & "\a\b"), Iz.EqualTo(strRoot & "\a\b"))
        ' It walks up from the deepest path: a\missing\deeper and a\missing do not exist, so the
        ' result is a.
        Assert.That(clsFileUtils.GetDeepestExistingFolder(strRoot & "\a\missing\deeper"), Iz.EqualTo(strRoot & "\a"))
        ' When even the drive root is missing, the walk ends with an empty string.
        Assert.That(clsFileUtils.GetDeepestExistingFolder("Q:\no\such"), Iz.EqualTo(""), "a missing drive root")
    End Sub

    <Test> Public Sub WriteReadCompareCopyAndList()
        clsFileUtils.FolderCreate(strRoot & "/src/sub")
        clsFileUtils.FileWrite(strRoot & "/src/one.txt", "line 1" & vbCrLf & "line 2")
        clsFileUtils.FileWrite(strRoot & "/src/sub/two.txt", "two")
        ' A fixed time lets the copy checks below see whether timestamps are carried over.
        File.SetLastWriteTimeUtc(strRoot & "/src/one.txt", #1/2/2026 3:04:05 AM#)
        ' By default, line breaks come back as "<br>"; passing "" as the second argument keeps
        ' them.
        Assert.That(clsFileUtils.ReadTextFileIntoString(strRoot & "/src/one.txt"), Iz.EqualTo("line 1<br>line 2"))
        Assert.That(clsFileUtils.ReadTextFileIntoString(strRoot & "/src/one.txt", ""), Iz.EqualTo("line 1" & vbCrLf & "line 2"))
        ' A missing file returns the error text instead of throwing.
        Assert.That(clsFileUtils.ReadTextFileIntoString(strRoot & "/none.txt"), Iz.EqualTo("Couldn't find file '" & strRoot & "/none.txt'"))

        ' False copies only the top-level files, while the default in the next call also copies
        ' subfolders.
        clsFileUtils.FolderCopy(strRoot & "/src", strRoot & "/top", False)
        clsFileUtils.FolderCopy(strRoot & "/src", strRoot & "/all")
        Assert.That(File.Exists(strRoot & "/top/one.txt") And Not Directory.Exists(strRoot & "/top/sub"), Iz.True)
        Assert.That(File.ReadAllText(strRoot & "/all/sub/two.txt"), Iz.EqualTo("two"))

        ' The copy keeps size and last write time, so FileCompare counts it as equal.
        Assert.That(clsFileUtils.FileCompare(strRoot & "/src/one.txt", strRoot & "/all/one.txt"), Iz.True)
        File.SetLastWriteTimeUtc(strRoot & "/all/one.txt", #1/2/2026 3:04:06 AM#)
        ' One second of difference is enough to make the files unequal, so time is compared as
        ' well as size.
        Assert.That(clsFileUtils.FileCompare(strRoot & "/src/one.txt", strRoot & "/all/one.txt"), Iz.False, "same size, other time")
        Assert.That(clsFileUtils.FileCompare(strRoot & "/src/one.txt", strRoot & "/all/sub/two.txt"), Iz.False)
        ' A missing second file gives False rather than an exception.
        Assert.That(clsFileUtils.FileCompare(strRoot & "/src/one.txt", strRoot & "/none.txt"), Iz.False)

        ' The default listing recurses into subfolders; its order is not fixed, so only the
        ' contents are compared.
        Assert.That(clsFileUtils.FolderToArray(strRoot & "/src"), Iz.EquivalentTo({strRoot & "/src/one.txt", strRoot & "/src/sub/two.txt"}))
        ' With "*.txt" and 0, only the top-level file is listed.
        Assert.That(clsFileUtils.FolderToArray(strRoot & "/src", "*.txt", 0), Iz.EqualTo({strRoot & "/src/one.txt"}))
        ' A folder that does not exist gives Nothing, not an empty array.
        Assert.That(clsFileUtils.FolderToArray(strRoot & "/none"), Iz.Null)
    End Sub

    <Test> Public Sub CopyWithProgressMatchesTheSourceAndCountsBytes()
        ' VB sizes the array by its upper bound, so this makes 2,500,001 bytes; the last byte is
        ' set so a lost tail shows up.
        Dim bytes(2500000) As Byte
        bytes(2500000) = 7
        File.WriteAllBytes(strRoot & "/big.bin", bytes)
        File.SetLastWriteTimeUtc(strRoot & "/big.bin", #1/2/2026 3:04:05 AM#)
        ' The target starts longer than the source, so the copy must truncate it.
        File.WriteAllText(strRoot & "/copy.bin", New String("x"c, 3000000))
        Dim pbar As New ProgressBar
        Dim lbl As New Label With {.Text = "100"}

        ' The source is held open for reading elsewhere, so the copy has to open it with read
        ' sharing.
        Using fsOpenElsewhere As New FileStream(strRoot & "/big.bin", FileMode.Open, FileAccess.Read, FileShare.Read)
            clsFileUtils.FileCopyWithProgress(strRoot & "/big.bin", strRoot & "/copy.bin", pbar, lbl)
        End Using

        Assert.That(File.ReadAllBytes(strRoot & "/copy.bin"), Iz.EqualTo(bytes))
        Assert.That(clsFileUtils.FileCompare(strRoot & "/big.bin", strRoot & "/copy.bin"), Iz.True)
        Assert.That(pbar.Value, Iz.EqualTo(100))
        ' The label starts at "100", and the copier adds the bytes copied to it: 100 + 2,500,001 =
        ' 2,500,101.
        Assert.That(lbl.Text, Iz.EqualTo(CStr(100 + bytes.Length)))
    End Sub

    <Test> Public Sub UniqueNamesCountVersionsUp()
        ' A free name comes back unchanged except that its separator becomes a backslash.
        Assert.That(clsFileUtils.FileUniqueName(strRoot & "/rep.txt"), Iz.EqualTo(strRoot & "\rep.txt"))
        File.WriteAllText(strRoot & "/rep.txt", "")
        Assert.That(clsFileUtils.FileUniqueName(strRoot & "/rep.txt"), Iz.EqualTo(strRoot & "\rep_v01.txt"))
        File.WriteAllText(strRoot & "/rep_v01.txt", "")
        Assert.That(clsFileUtils.FileUniqueName(strRoot & "/rep.txt"), Iz.EqualTo(strRoot & "\rep_v02.txt"))
        ' Even though rep_v03.txt does not exist, a name that already carries a version is counted
        ' up to _v04.
        Assert.That(clsFileUtils.FileUniqueName(strRoot & "/rep_v03.txt"), Iz.EqualTo(strRoot & "\rep_v04.txt"))
    End Sub

    <Test> Public Sub AttribSetsAndClearsThroughAFolder()
        clsFileUtils.FolderCreate(strRoot & "/d")
        clsFileUtils.FileWrite(strRoot & "/d/a.txt", "a")
        ' Setting the flag on a folder reaches the files inside it; passing False as the third
        ' argument clears it again.
        clsFileUtils.Attrib(strRoot & "/d", FileAttributes.ReadOnly)
        Assert.That(File.GetAttributes(strRoot & "/d/a.txt") And FileAttributes.ReadOnly, Iz.EqualTo(FileAttributes.ReadOnly))
        clsFileUtils.Attrib(strRoot & "/d", FileAttributes.ReadOnly, False)
        Assert.That(File.GetAttributes(strRoot & "/d/a.txt") And FileAttributes.ReadOnly, Iz.EqualTo(CType(0, FileAttributes)))
    End Sub

    <Test> Public Sub ExploreBrowseFileAndBrowseFolder()
        Dim strHome As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        Dim strFile As String = Path.Combine(strHome, "pick.txt")
        ' A real file in Documents gives the file dialog something to return.
        File.WriteAllText(strFile, "")
        Dim strFileResult As String = Nothing, strFolderResult As String = Nothing, strCancelled As String = Nothing

        Dim explorer As New ExplorerRecorder(strRoot)
        ' The first delegate makes the calls, and each later handler answers one window in order:
        ' OK on the missing-folder message, Open, OK, then Cancel.
        Dim seen As List(Of String) = Answering(Sub()
                                                    clsFileUtils.FolderExplore(strRoot & "/missing")
                                                    clsFileUtils.FolderExplore(strRoot & "/bin")
                                                    strFileResult = clsFileUtils.BrowseForFile(strFile)
                                                    strFolderResult = clsFileUtils.BrowseForFolder(strHome)
                                                    strCancelled = clsFileUtils.BrowseForFolder(strRoot & "\gone")
                                                End Sub,
                                                Sub(f) Click(f, "OK"),
                                                Sub(f)
                                                    Pump(1000)
                                                    Click(f, "Open")
                                                End Sub,
                                                Sub(f)
                                                    Pump(1000)
                                                    Click(f, "OK")
                                                End Sub,
                                                Sub(f) Click(f, "Cancel"))

        explorer.Dispose()
        ' The missing folder raised a message instead of opening anything.
        Assert.That(seen(0), Iz.EqualTo(": Couldn't find folder : " & strRoot & "/missing"))
        ' Only the call for the bin folder reached the recorder.
        Assert.That(explorer.Calls, Iz.EqualTo({strRoot & "/bin"}))
        ' Cancelling the browse that started at the missing gone folder returns its existing
        ' parent, strRoot.
        Assert.That({strFileResult, strFolderResult, strCancelled}, Iz.EqualTo({strFile, strHome, strRoot}))
    End Sub

End Class
