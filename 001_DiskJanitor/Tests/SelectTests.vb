''' <summary>
''' The rules of Re-calc Checks on four files: a 1 KB 400 days old, b 3 KB 40 days, c 10 KB 10
''' days, d 2 KB 1 day.
''' </summary>
Public Class SelectTests
    Inherits AppTest

    Private frm As frmMain

    ''' <summary>
    ''' Runs before each test, so every test starts from a fresh search of the same four files.
    ''' </summary>
    <SetUp> Public Sub SearchFourFiles()
        FirstStart()
        Dim strRoot As String = NewFolder()
        MakeFile(strRoot & "/a", 1024, 400)
        MakeFile(strRoot & "/b", 3072, 40)
        MakeFile(strRoot & "/c", 10240, 10)
        MakeFile(strRoot & "/d", 2048, 1)
        frm = NewMainForm()
        Search(frm, strRoot)
    End Sub

    ''' <summary>
    ''' Picks the criterion and order, presses Re-calc Checks and gives the checked names.
    ''' </summary>
    Private Function Checked(ByVal rb As RadioButton, Optional ByVal num As NumericUpDown = Nothing, Optional ByVal strAmount As String = "",
                             Optional ByVal cbo As ComboBox = Nothing, Optional ByVal strUnit As String = "", Optional ByVal rbOrder As RadioButton = Nothing) As String
        rb.Checked = True
        If Not num Is Nothing Then num.Text = strAmount
        If Not cbo Is Nothing Then cbo.Text = strUnit
        ' Oldest first is the order used when a test names none.
        If rbOrder Is Nothing Then rbOrder = frm.rbOrderOldest
        rbOrder.Checked = True
        DirectCast(Named(frm, "btnSelect"), Button).PerformClick()
        ' Names are sorted, so the result does not depend on the list's row order.
        Return String.Join("", Results(frm).Items.Cast(Of ListViewItem).Where(Function(i) i.Checked).Select(Function(i) i.Text).OrderBy(Function(n) n))
    End Function

    <Test> Public Sub OlderThanCountsDaysWeeksMonthsAndYears()
        ' At 5 days, a, b and c are older and d at 1 day is not. Two weeks is 14 days, which drops
        ' c at 10. Two months drops b at 40, and two years is more than a's 400 days.
        Assert.That(Checked(frm.rbDelAge, frm.numDelAge, "5", frm.cboDelAge, "days"), Iz.EqualTo("abc"))
        Assert.That(Checked(frm.rbDelAge, frm.numDelAge, "2", frm.cboDelAge, "weeks"), Iz.EqualTo("ab"))
        Assert.That(Checked(frm.rbDelAge, frm.numDelAge, "2", frm.cboDelAge, "months"), Iz.EqualTo("a"))
        Assert.That(Checked(frm.rbDelAge, frm.numDelAge, "2", frm.cboDelAge, "years"), Iz.EqualTo(""))
    End Sub

    <Test> Public Sub BiggerThanIsStrictlyBigger()
        ' 2 KB is 2048 bytes, exactly d's size, so d is not bigger. Likewise a, at exactly 1024
        ' bytes, is left out below.
        Assert.That(Checked(frm.rbDelSize, frm.numDelSize, "2", frm.cboDelSize, "KB"), Iz.EqualTo("bc"))
        Assert.That(Checked(frm.rbDelSize, frm.numDelSize, "1024", frm.cboDelSize, "bytes"), Iz.EqualTo("bcd"))
        Assert.That(Checked(frm.rbDelSize, frm.numDelSize, "1", frm.cboDelSize, "MB"), Iz.EqualTo(""))
    End Sub

    <Test> Public Sub AllExceptKeepsTheLastFilesOfEachOrder()
        ' Oldest order is a, b, c, d, and keeping the last one spares d. Biggest order is c, b, d,
        ' a and spares a. Smallest order is a, d, b, c, and keeping two spares b and c. Keeping
        ' four spares every file.
        Assert.That(Checked(frm.rbDelCount, frm.numDelCount, "1"), Iz.EqualTo("abc"))
        Assert.That(Checked(frm.rbDelCount, frm.numDelCount, "1", rbOrder:=frm.rbOrderBiggest), Iz.EqualTo("bcd"))
        Assert.That(Checked(frm.rbDelCount, frm.numDelCount, "2", rbOrder:=frm.rbOrderSmallest), Iz.EqualTo("ad"))
        Assert.That(Checked(frm.rbDelCount, frm.numDelCount, "4"), Iz.EqualTo(""))
    End Sub

    <Test> Public Sub LimitingTheListKeepsTheLastFilesUnderTheLimitAndTotalsFollow()
        ' Working back from the end of oldest order, d's 2 KB fits under 5 KB but adding c's 10 KB
        ' does not. So a, b and c are checked: 1 + 3 + 10 = 14 KB.
        Assert.That(Checked(frm.rbDelUse, frm.numDelUse, "5", frm.cboDelUse, "KB"), Iz.EqualTo("abc"))
        Assert.That(frm.txtDeleteFiles.Text, Iz.EqualTo("14.0 KB (3 files)"))
        Assert.That(frm.txtTotalFilesAfter.Text, Iz.EqualTo("2.00 KB (1 files)"))
        ' Index 1, because the drive array starts with an empty entry 0 and each folder searched
        ' is added after it. drv is a copy and is only read.
        Dim drv As frmMain.DriveStats = DirectCast(Member(frm, "arrDrvDrives"), frmMain.DriveStats())(1)
        ' Free space after = free before + 14 × 1024 = 14336 bytes.
        Assert.That(frm.txtFreeDiskAfter.Text, Iz.EqualTo(Ralvovex.clsFileSize.FormatBytes(drv.dblFreeBytes + 14336) & " of " &
                                                         Ralvovex.clsFileSize.FormatBytes(drv.dblTotalBytes) & " (/)" & Environment.NewLine))

        ' In biggest order (c, b, d, a), a, d and b total 6 KB, under 13 KB, and adding c would
        ' make 16 KB, so only c is checked. All 16 KB fit under 1 MB, so nothing is checked.
        Assert.That(Checked(frm.rbDelUse, frm.numDelUse, "13", frm.cboDelUse, "KB", frm.rbOrderBiggest), Iz.EqualTo("c"))
        Assert.That(Checked(frm.rbDelUse, frm.numDelUse, "1", frm.cboDelUse, "MB", frm.rbOrderSmallest), Iz.EqualTo(""))
    End Sub

    <Test> Public Sub EnsureFreeSpaceShowsTheErrorMarkOnlyWhenTheListCantFreeEnough()
        Dim errors As ErrorProvider = DirectCast(Member(frm, "_errFrmMain"), ErrorProvider)
        ' A 1-byte target needs nothing deleted here, and no error mark is set.
        Assert.That(Checked(frm.rbDelFree, frm.numDelFree, "1", frm.cboDelFree, "bytes"), Iz.EqualTo(""))
        Assert.That(errors.GetError(frm.lblFilesToDelete), Iz.EqualTo(""))

        ' 10000 GB can't be freed, so every file is checked and the error mark is still set.
        Assert.That(Checked(frm.rbDelFree, frm.numDelFree, "10000", frm.cboDelFree, "GB", frm.rbOrderBiggest), Iz.EqualTo("abcd"))
        Assert.That(errors.GetError(frm.lblFilesToDelete), Iz.EqualTo("Couldn't free enough space even by deleting everything in list"))

        ' 15.5 KB still needed: c, b and d give 15 KB, only the last row, a, completes it.
        DirectCast(Member(frm, "arrDrvDrives"), frmMain.DriveStats())(1).dblFreeBytes = 1024 ^ 3 - 15872
        ' The 1 GB target needs 15872 more bytes. c, b and d give 10240 + 3072 + 2048 = 15360,
        ' which is 512 short, so a's 1024 bytes are needed too.
        Assert.That(Checked(frm.rbDelFree, frm.numDelFree, "1", frm.cboDelFree, "GB", frm.rbOrderBiggest), Iz.EqualTo("abcd"))
        Assert.That(errors.GetError(frm.lblFilesToDelete), Iz.EqualTo(""))
    End Sub

    <Test> Public Sub AllCheckAllCheckNoneAndAHandCheckRecalculateTheTotals()
        Assert.That(Checked(frm.rbDelAll), Iz.EqualTo("abcd"))
        frm.btnChecknone.PerformClick()
        Assert.That(Results(frm).CheckedItems.Count, Iz.EqualTo(0))
        frm.btnCheckall.PerformClick()
        Assert.That(Results(frm).CheckedItems.Count, Iz.EqualTo(4))
        ' Lets queued messages and timers run so the totals are recalculated before they are read.
        Pump(500)
        Assert.That(frm.txtDeleteFiles.Text, Iz.EqualTo("16.0 KB (4 files)"))

        Results(frm).Items.Cast(Of ListViewItem).First(Function(i) i.Text = "c").Checked = False
        Pump(500)

        ' Without c's 10 KB, 1 + 3 + 2 = 6 KB over three files are checked, and c alone remains.
        Assert.That(frm.txtDeleteFiles.Text, Iz.EqualTo("6.00 KB (3 files)"))
        Assert.That(frm.txtTotalFilesAfter.Text, Iz.EqualTo("10.0 KB (1 files)"))
    End Sub

End Class
