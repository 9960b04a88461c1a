''' <summary>
''' Exercises the main form's search against real files in a fresh temporary folder, covering folder
''' lists with environment variables, pattern matching, recursion into subfolders, searching inside
''' files, warnings for missing folders, stopping a running search and sorting by column. Each test
''' starts from a first-run state and builds its own files. It then drives the form through helpers
''' that click buttons and answer windows, and reads back the result rows, status bar and totals.
''' The assertions compare each row as name|folder|size, so an empty middle field means a path
''' relative to the single folder searched.
''' </summary>
Public Class SearchTests
    Inherits AppTest

    <Test> Public Sub SearchesSeveralExpandedFoldersForPatternsWithAndWithoutSubfolders()
        FirstStart()
        Dim strRoot As String = NewFolder()
        MakeFile(strRoot & "/a/one.log", 6)
        MakeFile(strRoot & "/a/two.tmp", 7)
        MakeFile(strRoot & "/a/three.txt", 8)
        MakeFile(strRoot & "/a/deep/four.log", 9)
        MakeFile(strRoot & "/b/five.log", 10)
        Environment.SetEnvironmentVariable("DJ_TEST_ROOT", strRoot)
        Dim frm As frmMain = NewMainForm()

        ' The lower-case variable name is expected to expand as well. "log" and "tmp" contain no
        ' asterisk, so they are searched as *log* and *tmp*, which leaves three.txt out. With two
        ' folders, the folder column holds full directories.
        Search(frm, "%dj_test_root%\a;%DJ_TEST_ROOT%\b", "log;tmp")

        Assert.That(Rows(frm), Iz.EquivalentTo({"one.log|" & strRoot & "/a|6 bytes", "two.tmp|" & strRoot & "/a|7 bytes",
                                               "four.log|" & strRoot & "/a/deep|9 bytes", "five.log|" & strRoot & "/b|10 bytes"}))
        Assert.That(Results(frm).Items(0).SubItems(3).Text, Iz.EqualTo(File.GetLastWriteTime(strRoot & "/a/one.log").ToString))
        Assert.That(frm.sbarResults.Panels(1).Text, Iz.EqualTo("4"))
        ' The four matches total 6 + 7 + 9 + 10 = 32 bytes. four.log counts because subfolders are
        ' searched.
        Assert.That(frm.txtTotalFilesBefore.Text, Iz.EqualTo("32 bytes (4 files)"))
        Assert.That(frm.txtFreeDiskBefore.Lines(0), Does.Match("^[0-9.]+ [KMGT]?B(ytes)? of [0-9.]+ [KMGT]?B(ytes)? \(/\)$"))
        ' Each folder's line is followed by a newline, so two folders give three lines and the
        ' last one is empty.
        Assert.That(frm.txtFreeDiskBefore.Lines.Length, Iz.EqualTo(3), "one line per folder")

        frm.chkSubfolders.Checked = False
        ' An empty pattern becomes *, so every file in a matches. With one folder the folder
        ' column is relative, and the root itself gives an empty string.
        Search(frm, strRoot & "/a", "")
        Assert.That(Rows(frm), Iz.EquivalentTo({"one.log||6 bytes", "two.tmp||7 bytes", "three.txt||8 bytes"}), "one folder: paths relative to it")

        ' Searching inside files, which read 4097 bytes at a time: "NEEDLE" across the first
        ' boundary is found; "DLE" early on and a last chunk of "NEE" are not one match.
        Dim bytesAcross() As Byte = Enumerable.Repeat(CByte(AscW("x")), 4100).ToArray()
        ' NEEDLE at 4094 puts NEE in the last three bytes of the first 4097-byte chunk and DLE at
        ' the start of the second. It is found only through the five characters, the text's length
        ' minus one, carried over from the first chunk.
        Text.Encoding.ASCII.GetBytes("NEEDLE").CopyTo(bytesAcross, 4094)
        File.WriteAllBytes(strRoot & "/b/across.txt", bytesAcross)
        Dim bytesApart() As Byte = Enumerable.Repeat(CByte(AscW("x")), 4100).ToArray()
        Text.Encoding.ASCII.GetBytes("DLE").CopyTo(bytesApart, 3)
        ' The last chunk holds only NEE, and the five characters carried before it are all x, so
        ' nothing matches.
        Text.Encoding.ASCII.GetBytes("NEE").CopyTo(bytesApart, 4097)
        File.WriteAllBytes(strRoot & "/b/apart.txt", bytesApart)
        ' SearchDir only appends rows, so old rows are removed first.
        Results(frm).Items.Clear()
        ' Called directly with text to find, the *.txt pattern, no folder rows, relative paths and
        ' no subfolders. The literal 0 stands in for the ByRef size total.
        frm.SearchDir(New DirectoryInfo(strRoot & "/b"), "*.txt", 0, "NEEDLE", strRoot & "/b", False, True, False)
        Assert.That(Rows(frm).Select(Function(r) r.Split("|"c)(0)), Iz.EqualTo({"across.txt"}))
    End Sub

    <Test> Public Sub AMissingFolderOrBareDriveIsAWarningAndTheRestIsSearched()
        FirstStart()
        Dim strRoot As String = NewFolder()
        MakeFile(strRoot & "/found.log", 5)
        Dim frm As frmMain = NewMainForm()

        ' A bare C: becomes C:\ before the existence check. Each missing folder adds a warning and
        ' the loop goes on to the next folder.
        Search(frm, strRoot & "/missing;C:;" & strRoot)

        ' Warnings are appended with no separator between them.
        Assert.That(Member(frm, "strSearchWarnings"), Iz.EqualTo("Directory not found: '" & strRoot & "/missing'Directory not found: 'C:\'"))
        Assert.That(Rows(frm).Select(Function(r) r.Split("|"c)(0)), Iz.EqualTo({"found.log"}))
    End Sub

    <Test> Public Sub StopEndsARunningSearch()
        FirstStart()
        Dim strRoot As String = NewFolder()
        For i As Integer = 1 To 150
            MakeFile(strRoot & "/d" & i & "/f.log", 1)
        Next
        Dim frm As frmMain = NewMainForm()
        Dim btnSearch As Button = DirectCast(Named(frm, "btnSearch"), Button)
        ' The click fires about 200 ms later, while the search is pumping messages. It re-enters
        ' the search and sets the Stopping caption that every SearchDir call checks.
        Later(Sub() btnSearch.PerformClick())

        Search(frm, strRoot)

        Assert.That(frm.sbarResults.Panels(0).Text, Iz.EqualTo("Done."))
        ' The search stopped partway, so some but not all of the 150 one-file folders were
        ' searched.
        Assert.That(Results(frm).Items.Count, Iz.GreaterThan(0).And.LessThan(150))
        Assert.That(btnSearch.Text, Iz.EqualTo("&Search"))
    End Sub

    <Test> Public Sub ColumnClicksSortByTextSizeAndDateAndASecondClickReverses()
        FirstStart()
        Dim strRoot As String = NewFolder()
        ' Sizes and ages are in a different order from the names, so the name, size and date sorts
        ' each give a different sequence.
        MakeFile(strRoot & "/b.log", 2048, 1)
        MakeFile(strRoot & "/a.log", 900, 30)
        MakeFile(strRoot & "/c.log", 1024, 5)
        Dim frm As frmMain = NewMainForm()
        Search(frm, strRoot)
        Dim names As Func(Of String) = Function() String.Join(",", Results(frm).Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        ' Invokes the private handler through reflection. The list's Tag keeps the last column and
        ' direction, so clicking the same column again flips the order.
        Dim sortBy As Action(Of Integer) = Sub(intCol) Run(frm, "lstvwResults_ColumnClick", Results(frm), New ColumnClickEventArgs(intCol))

        sortBy(0)
        Assert.That(names(), Iz.EqualTo("a.log,b.log,c.log"))
        sortBy(0)
        Assert.That(names(), Iz.EqualTo("c.log,b.log,a.log"))
        ' A different column starts ascending again.
        sortBy(2)
        Assert.That(names(), Iz.EqualTo("a.log,c.log,b.log"), "900 bytes < 1.00 KB < 2.00 KB")
        ' a is 30 days old, c is 5 and b is 1.
        sortBy(3)
        Assert.That(names(), Iz.EqualTo("a.log,c.log,b.log"), "oldest first")
        sortBy(3)
        Assert.That(names(), Iz.EqualTo("b.log,c.log,a.log"))
    End Sub

End Class
