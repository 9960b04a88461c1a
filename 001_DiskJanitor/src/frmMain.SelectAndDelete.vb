' Sorts the results list view by age or size and checks rows for removal according to the chosen
' criterion: all, age, count, size, use or free space. It then totals the checked rows per drive
' and lists, moves or deletes each checked file while writing a log. MakeSelections sets check
' marks while bRecalcing is true, so lstvwResults_ItemCheck neither starts tmrRecalc nor marks the
' selection stale. btnSelect_Click then calls RecalcSelections directly, while manual checks reach
' it through the one-shot tmrRecalc. Drive data is shared through arrDrvDrives and
' drvDeletionSize, both used from index 1, with drvDeletionSize(0) holding the grand total. When
' the form becomes visible with bAutoGo set, tmrAutoGo drives search, confirmation, deletion and
' exit without the usual dialog.
Imports System.IO
Imports Ralvovex

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' A yellow btnSelect means the check marks no longer match the criterion and order controls;
    ''' every change handler below sets it, and only MakeSelections sets it back to the system
    ''' colour.
    ''' </summary>
    Private Sub cboDelAge_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDelAge.SelectedIndexChanged
        btnSelect.BackColor = Color.Yellow
    End Sub

    ''' <summary>
    ''' Re-sorts the rows by the chosen order, then sets every row's check mark for the chosen
    ''' criterion. Count, use and free-space selection all rely on that sort, because they take rows
    ''' from the top or bottom of it.
    ''' </summary>
    Private Sub MakeSelections()

        ' While this is true, the ItemCheck handler ignores the many check changes made below, and
        ' RecalcSelections returns at once; it is cleared only at the end of this method.
        bRecalcing = True


        Me.Cursor = Cursors.WaitCursor

        ' Clears any error icon left by an earlier free-space run that could not reach its target.
        errFrmMain.SetError(lblFilesToDelete, "")

        sbarResults.Panels.Item(0).Text = "Recalcing..."
        ' Lets the status text and wait cursor paint before the list is walked.
        Application.DoEvents()

        Dim iCol As Integer
        Dim x As Integer
        Dim vSortOrder As System.Windows.Forms.SortOrder
        Dim vSortType As clsListViewSorter.SortTypeEnum


        ' Column 3 holds the date and column 2 the size. If no order button is checked, iCol stays
        ' 0 and both enums keep their zero values.
        Select Case True
            Case rbOrderOldest.Checked
                iCol = 3
                vSortOrder = SortOrder.Ascending
                vSortType = clsListViewSorter.SortTypeEnum.DateCol
            Case rbOrderBiggest.Checked

                iCol = 2
                vSortOrder = SortOrder.Descending
                vSortType = clsListViewSorter.SortTypeEnum.FileSizeCol
            Case rbOrderSmallest.Checked
                iCol = 2
                vSortOrder = SortOrder.Ascending
                vSortType = clsListViewSorter.SortTypeEnum.FileSizeCol
            Case Else
                'nevermind
        End Select

        ' Assigning ListViewItemSorter re-sorts the rows at once, so every loop below sees them in
        ' the new order.
        lstvwResults.ListViewItemSorter = New clsListViewSorter(iCol, vSortType, vSortOrder)

        ' Only the use and free-space criteria set this; the other loops always run to the last
        ' row.
        Dim bBailOut As Boolean = False

        Select Case True
            Case rbDelAll.Checked

                clsUtils.ListViewCheckAll(lstvwResults, True)

            Case rbDelAge.Checked
                ' Starts from all unchecked, so only rows old enough end up checked.
                clsUtils.ListViewCheckAll(lstvwResults, False)

                Dim strUnit As String
                Dim lngDaysPerUnit As Long
                Dim lngDiff As Long
                Dim itm As System.Windows.Forms.ListViewItem


                strUnit = LCase(cboDelAge.Text)
                ' Converts the unit to days, counting a month as 31 and a year as 365. 2 weeks
                ' gives an age of 14, so a file dated 14 or more calendar days ago is checked. Any
                ' other unit text leaves lngDaysPerUnit at 0, so every file not dated in the future
                ' is checked.
                Select Case strUnit
                    Case "days"
                        lngDaysPerUnit = 1
                    Case "weeks"
                        lngDaysPerUnit = 7
                    Case "months"
                        lngDaysPerUnit = 31
                    Case "years"
                        lngDaysPerUnit = 365
                End Select

                Dim lngAge As Long
                ' For example, 3 with "Months" gives 3 × 31 = 93, so files dated 93 or more days
                ' ago are checked.
                lngAge = CLng(numDelAge.Text) * lngDaysPerUnit
                x = 0
                Do While Not bBailOut And x < lstvwResults.Items.Count

                    itm = lstvwResults.Items(x)
                    Dim dtFile As Date
                    ' The date column text is parsed back with CDate, so it must stay in a format
                    ' CDate accepts under the current culture.
                    dtFile = CDate(itm.SubItems(3).Text)
                    lngDiff = DateDiff(DateInterval.Day, dtFile, Now)
                    If lngDiff >= lngAge Then
                        itm.Checked = True
                    End If
                    If Not bBailOut Then
                        x += 1
                    End If
                Loop


            ' Leaves the last numDelCount rows of the sort order unchecked and checks the rest.
            ' With 10 rows and a count of 3, iFilesDelete is 7, so rows 0 to 6 are checked and
            ' rows 7 to 9 are kept. A count at or above the row count makes iFilesDelete zero or
            ' negative, which leaves every row unchecked.
            Case rbDelCount.Checked

                x = 0
                Dim iFilesKeep As Integer
                Dim iFilesDelete As Integer
                iFilesKeep = lstvwResults.Items.Count
                iFilesDelete = iFilesKeep - CInt(numDelCount.Text)
                For x = 0 To iFilesKeep - 1
                    lstvwResults.Items(x).Checked = (x < iFilesDelete)
                Next


            ' Checks only rows strictly larger than the limit; a file of exactly the limit stays
            ' unchecked.
            Case rbDelSize.Checked

                Dim dblAmount As Double
                Dim dblFileSize As Double
                Dim strUnit As String

                ' The limit text, such as "5 MB", goes through the same FormatBytesToNumber that
                ' parses the size column, so both sides of the comparison are in the same unit.
                strUnit = numDelSize.Text & " " & cboDelSize.Text
                dblAmount = clsFileSize.FormatBytesToNumber(strUnit)

                Dim itm As System.Windows.Forms.ListViewItem

                x = 0
                Do While Not bBailOut And x < lstvwResults.Items.Count
                    itm = lstvwResults.Items(x)
                    dblFileSize = clsFileSize.FormatBytesToNumber(itm.SubItems(2).Text)
                    If dblFileSize > dblAmount Then
                        itm.Checked = True
                    Else
                        itm.Checked = False
                    End If
                    If Not bBailOut Then
                        x += 1
                    End If
                Loop


            ' Checks every row, then walks up from the bottom, unchecking rows while their running
            ' total stays under the limit. The row that brings the total to or over the limit
            ' stays checked and ends the walk, and every row above it stays checked too. With a
            ' limit of 100 and bottom rows of 40, 50 and 30, the totals are 40 and 90 (both
            ' unchecked), then 120, which stops the walk with that row checked.
            Case rbDelUse.Checked

                Dim dblAmount As Double
                Dim dblTotalSize As Double

                clsUtils.ListViewCheckAll(lstvwResults, True)
                Dim strUnit As String
                strUnit = numDelUse.Text & " " & cboDelUse.Text
                dblAmount = clsFileSize.FormatBytesToNumber(strUnit)

                Dim itm As System.Windows.Forms.ListViewItem

                x = lstvwResults.Items.Count - 1
                dblTotalSize = 0
                Do While Not bBailOut And x >= 0
                    itm = lstvwResults.Items(x)
                    dblTotalSize += clsFileSize.FormatBytesToNumber(itm.SubItems(2).Text)
                    If dblTotalSize < dblAmount Then
                        itm.Checked = False
                    Else
                        bBailOut = True
                    End If
                    If Not bBailOut Then
                        x -= 1 'last one is remove one (since one under limit is still ok)
                    End If
                Loop


            ' For each drive, checks rows from the top of the sort order until the bytes checked
            ' on that drive cover the gap between its free space and the target.
            Case rbDelFree.Checked

                clsUtils.ListViewCheckAll(lstvwResults, False)

                Dim strUnit As String
                Dim itm As System.Windows.Forms.ListViewItem
                Dim dblAmount As Double
                Dim x2 As Integer
                Dim LastDrv As Integer

                ' arrDrvDrives is used from index 1, so LastDrv is also the number of drives.
                LastDrv = UBound(arrDrvDrives)

                strUnit = numDelFree.Text & " " & cboDelFree.Text
                dblAmount = clsFileSize.FormatBytesToNumber(strUnit)

                Dim drvOver() As DriveStats
                ReDim drvOver(LastDrv)
                ' In drvOver, dblFreeBytes holds the shortfall (target minus current free space),
                ' dblTotalBytes holds the bytes checked so far, and lngFileCount holds 1 once the
                ' drive is done. For a target of 10 GB on a drive with 7 GB free, the shortfall is
                ' 3 GB; a drive already above the target gets a negative shortfall and is marked
                ' done on the first pass.
                For x = 1 To UBound(arrDrvDrives)
                    drvOver(x).dblFreeBytes = dblAmount - arrDrvDrives(x).dblFreeBytes
                    drvOver(x).lngFileCount = 0
                    drvOver(x).dblTotalBytes = 0
                Next

                Dim DoMulti As Boolean
                ' With one drive, every row counts toward drive 1 without matching its path; with
                ' several drives, each row is matched to its drive by path prefix.
                DoMulti = (LastDrv > 1)

                x = 0
                ' Allowing x to equal the row count gives one extra pass after the last row, so
                ' the drives are re-tested before the exit below is taken.
                Do While Not bBailOut And x <= lstvwResults.Items.Count
                    ' Each pass starts by assuming all drives are done; any drive still short
                    ' clears this flag and keeps the loop going.
                    bBailOut = True 'use to check if all done
                    ' Once a drive is marked done it stays done, so later rows on that drive are
                    ' skipped. With the 3 GB shortfall above, checking rows of 2 GB and then 2 GB
                    ' brings the total to 4 GB, and the next pass marks the drive done.
                    For x2 = 1 To LastDrv Step 1
                        If drvOver(x2).lngFileCount = 0 Then
                            If drvOver(x2).dblTotalBytes < drvOver(x2).dblFreeBytes Then
                                drvOver(x2).lngFileCount = 0
                                bBailOut = False 'still to do
                            Else
                                drvOver(x2).lngFileCount = 1
                            End If
                        End If
                    Next
                    If Not bBailOut Then
                        ' Every row is checked and a drive is still short of its target.
                        If x = lstvwResults.Items.Count Then Exit Do

                        itm = lstvwResults.Items(x)

                        If DoMulti Then
                            Dim iDrive As Integer

                            ' A row whose folder matches no drive gets -1 and is left unchecked,
                            ' but x still advances past it.
                            iDrive = GetDriveIndex(itm.SubItems(1).Text)
                            If iDrive <> -1 Then
                                If drvOver(iDrive).lngFileCount = 0 Then
                                    drvOver(iDrive).dblTotalBytes += clsFileSize.FormatBytesToNumber(itm.SubItems(2).Text)
                                    itm.Checked = True
                                End If
                            End If
                        Else
                            drvOver(1).dblTotalBytes += clsFileSize.FormatBytesToNumber(itm.SubItems(2).Text)
                            itm.Checked = True
                        End If
                        x += 1
                    End If
                Loop


                ' The flag is false here only after the Exit Do, that is, when every row was
                ' passed and some drive is still short.
                If Not bBailOut Then

                    With lblFilesToDelete
                        errFrmMain.SetIconAlignment(lblFilesToDelete, ErrorIconAlignment.MiddleLeft)
                        errFrmMain.SetIconPadding(lblFilesToDelete, 2)
                        errFrmMain.SetError(lblFilesToDelete, "Couldn't free enough space even by deleting everything in list")
                    End With
                End If

            ' When no criterion button is checked, rows 0 to 5 are checked.
            Case Else
                For x = 0 To 5 Step 1
                    lstvwResults.Items(x).Checked = True
                Next

        End Select

        ' Returning the button to the system colour marks the check marks as matching the current
        ' criterion.
        btnSelect.BackColor = SystemColors.Control
        Me.Cursor = Cursors.Arrow
        sbarResults.Panels.Item(0).Text = "Done"

        bRecalcing = False

    End Sub

    ''' <summary>
    ''' The order matters: MakeSelections clears bRecalcing before it returns, and RecalcSelections
    ''' would return at once while the flag was still set.
    ''' </summary>
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        MakeSelections()
        RecalcSelections()
    End Sub

    ''' <summary>
    ''' Sums the size and count of the checked rows per drive into drvDeletionSize, adds those into
    ''' slot 0 as the grand total, and writes the projected free space per drive. For example, a
    ''' drive with 5 GB free and 2 GB checked on it shows "7 GB of" its total size, followed by its
    ''' path.
    ''' </summary>
    Private Sub RecalcSelections()

        If bRecalcing Then Exit Sub
        sbarResults.Panels.Item(0).Text = "Totals..."
        Application.DoEvents()

        Me.Cursor = Cursors.WaitCursor

        ' ReDim without Preserve resizes the array to one slot per drive plus slot 0.
        ReDim drvDeletionSize(UBound(arrDrvDrives))
        Dim DoMulti As Boolean = (UBound(arrDrvDrives) > 1)
        Dim x As Integer
        For x = 1 To UBound(drvDeletionSize) Step 1
            drvDeletionSize(x).lngFileCount = 0
            drvDeletionSize(x).dblTotalBytes = 0
        Next

        Dim iDrive As Integer
        For Each itm As ListViewItem In lstvwResults.CheckedItems

            If DoMulti Then
                iDrive = GetDriveIndex(itm.SubItems(1).Text)
                ' Checked rows whose folder matches no drive are left out of every total.
                If iDrive <> -1 Then
                    drvDeletionSize(iDrive).dblTotalBytes += clsFileSize.FormatBytesToNumber(itm.SubItems(2).Text)
                    drvDeletionSize(iDrive).lngFileCount += 1
                End If
            Else
                drvDeletionSize(1).dblTotalBytes += clsFileSize.FormatBytesToNumber(itm.SubItems(2).Text)
                drvDeletionSize(1).lngFileCount += 1
            End If

        Next

        ' Slot 0 is cleared here because it receives the sum of slots 1 and up in the loop below.
        drvDeletionSize(0).dblTotalBytes = 0
        drvDeletionSize(0).lngFileCount = 0

        txtFreeDiskAfter.Text = ""
        For x = 1 To UBound(arrDrvDrives)
            drvDeletionSize(0).dblTotalBytes += drvDeletionSize(x).dblTotalBytes
            drvDeletionSize(0).lngFileCount += drvDeletionSize(x).lngFileCount

            txtFreeDiskAfter.Text &= clsFileSize.FormatBytes(arrDrvDrives(x).dblFreeBytes + drvDeletionSize(x).dblTotalBytes)
            txtFreeDiskAfter.Text &= " of "
            txtFreeDiskAfter.Text &= clsFileSize.FormatBytes(arrDrvDrives(x).dblTotalBytes)
            txtFreeDiskAfter.Text &= " ("
            txtFreeDiskAfter.Text &= arrDrvDrives(x).strPath
            txtFreeDiskAfter.Text &= ")"

            ' Lines is read before the newline is appended, so the vertical scroll bar appears
            ' once the text spans more than two lines; it is never turned off here.
            If txtFreeDiskAfter.Lines.Length > 2 Then txtFreeDiskAfter.ScrollBars = ScrollBars.Vertical

            txtFreeDiskAfter.Text &= Environment.NewLine
        Next


        ' DeleteBegin reads this text both as its guard and in its confirmation message.
        txtDeleteFiles.Text = FormatFileCount(drvDeletionSize(0).dblTotalBytes, drvDeletionSize(0).lngFileCount)

        ' drvSelectionSize minus the checked totals gives the size and count of what stays in the
        ' list.
        txtTotalFilesAfter.Text = FormatFileCount(drvSelectionSize.dblTotalBytes - drvDeletionSize(0).dblTotalBytes, drvSelectionSize.lngFileCount - drvDeletionSize(0).lngFileCount)


        Me.Cursor = Cursors.Arrow
        sbarResults.Panels.Item(0).Text = "Done."
    End Sub

    ''' <summary>
    ''' ItemCheck fires before a row's check state changes, so recalculating on a later timer tick
    ''' lets CheckedItems reflect the change. Disabling the timer first turns a burst of check
    ''' changes into one recalculation.
    ''' </summary>
    Private Sub tmrRecalc_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrRecalc.Tick
        tmrRecalc.Enabled = False
        RecalcSelections()
    End Sub

    ''' <summary>
    ''' For example, 1234 files give "(1,234 files)" after the formatted byte size; zero files give
    ''' "(0 files)".
    ''' </summary>
    Private Function FormatFileCount(ByVal dblBytes As Double, ByVal lngFiles As Long) As String
        Return clsFileSize.FormatBytes(dblBytes) & " (" & Format(lngFiles, "#,##0") & " files)"
    End Function

    Private Sub pnlSearch_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlSearch.Paint

    End Sub

    Private Sub rbDelAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbDelAll.CheckedChanged
        btnSelect.BackColor = Color.Yellow
    End Sub

    ''' <summary>
    ''' Outside MakeSelections, the ItemCheck events raised for each row start tmrRecalc, so the
    ''' totals refresh after a bulk check.
    ''' </summary>
    Private Sub btnCheckall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckall.Click
        clsUtils.ListViewCheckAll(lstvwResults, True)
    End Sub

    Private Sub btnChecknone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChecknone.Click
        clsUtils.ListViewCheckAll(lstvwResults, False)
    End Sub

    ''' <summary>
    ''' Check changes made by MakeSelections are ignored here; only changes made by the user or by
    ''' the buttons above schedule a recalculation and mark the selection stale.
    ''' </summary>
    Private Sub lstvwResults_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstvwResults.ItemCheck
        If Not bRecalcing Then
            If Not tmrRecalc.Enabled Then
                tmrRecalc.Enabled = True
            End If
            btnSelect.BackColor = Color.Yellow
        End If
    End Sub

    Private Sub rbDelAge_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbDelAge.CheckedChanged
        btnSelect.BackColor = Color.Yellow
    End Sub

    Private Sub rbDelSize_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbDelSize.CheckedChanged
        btnSelect.BackColor = Color.Yellow
    End Sub

    Private Sub rbDelCount_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbDelCount.CheckedChanged
        btnSelect.BackColor = Color.Yellow
    End Sub

    Private Sub rbDelUse_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbDelUse.CheckedChanged
        btnSelect.BackColor = Color.Yellow
    End Sub

    Private Sub rbDelFree_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbDelFree.CheckedChanged
        btnSelect.BackColor = Color.Yellow
    End Sub

    Private Sub numDelAge_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numDelAge.ValueChanged
        btnSelect.BackColor = Color.Yellow
    End Sub

    Private Sub numDelSize_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numDelSize.ValueChanged
        btnSelect.BackColor = Color.Yellow
    End Sub

    Private Sub numDelCount_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numDelCount.ValueChanged
        btnSelect.BackColor = Color.Yellow
    End Sub

    Private Sub numDelUse_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numDelUse.ValueChanged
        btnSelect.BackColor = Color.Yellow
    End Sub

    Private Sub numDelFree_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numDelFree.ValueChanged
        btnSelect.BackColor = Color.Yellow
    End Sub

    Private Sub cboDelSize_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDelSize.SelectedIndexChanged
        btnSelect.BackColor = Color.Yellow
    End Sub

    Private Sub cboDelUse_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDelUse.SelectedIndexChanged
        btnSelect.BackColor = Color.Yellow
    End Sub

    Private Sub cboDelFree_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDelFree.SelectedIndexChanged
        btnSelect.BackColor = Color.Yellow
    End Sub

    Private Sub rbOrderBiggest_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbOrderBiggest.CheckedChanged
        btnSelect.BackColor = Color.Yellow
    End Sub

    Private Sub rbOrderOldest_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbOrderOldest.CheckedChanged
        btnSelect.BackColor = Color.Yellow
    End Sub

    Private Sub rbOrderSmallest_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbOrderSmallest.CheckedChanged
        btnSelect.BackColor = Color.Yellow
    End Sub

    Private Sub numDelFree_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles numDelFree.KeyPress
        btnSelect.BackColor = Color.Yellow
    End Sub

    Private Sub numDelAge_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles numDelAge.KeyPress
        btnSelect.BackColor = Color.Yellow
    End Sub

    Private Sub numDelCount_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles numDelCount.KeyPress
        btnSelect.BackColor = Color.Yellow
    End Sub

    Private Sub numDelSize_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles numDelSize.KeyPress
        btnSelect.BackColor = Color.Yellow
    End Sub

    Private Sub numDelUse_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles numDelUse.KeyPress
        btnSelect.BackColor = Color.Yellow
    End Sub

    ''' <summary>
    ''' Returns the index of the first drive whose path is a prefix of strPath, or -1 if none
    ''' matches. StartsWith compares by case, so "c:\data" does not match a drive path of "C:\".
    ''' When one drive path is a prefix of another, the order of arrDrvDrives decides which one
    ''' wins.
    ''' </summary>
    Private Function GetDriveIndex(ByVal strPath As String) As Integer

        Dim x As Integer
        Dim iRet As Integer = -1

        For x = 1 To UBound(arrDrvDrives)
            If strPath.StartsWith(arrDrvDrives(x).strPath) Then
                iRet = x
                Exit For
            End If
        Next
        Return iRet
    End Function


    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        DeleteBegin()
    End Sub

    ''' <summary>
    ''' Reads the action, log and e-mail settings from a new frmOptions, confirms unless running
    ''' automatically, then lists, moves or deletes each checked file. Each file's outcome goes to a
    ''' log window, which is afterwards written to a file or e-mailed if those options are set.
    ''' </summary>
    Private Sub DeleteBegin()

        ' Nothing is done while txtDeleteFiles reads "?" instead of a total.
        If txtDeleteFiles.Text = "?" Then Exit Sub

        Dim msgRes As System.Windows.Forms.DialogResult
        Dim frmOpt As New frmOptions
        frmOpt.FormLoad()

        Dim DeleteDesc As String
        Dim DeleteAction As String
        Dim strMoveTo As String

        Dim strMsg As String = "This will scan " & txtDeleteFiles.Text & Environment.NewLine

        ' If none of the three action buttons is checked, DeleteAction and DeleteDesc stay
        ' Nothing, and the loop below performs no file operation.
        Select Case True
            Case frmOpt.rbDelNothing.Checked
                DeleteAction = "Listed"
                DeleteDesc = "Files will be not be deleted, only listed."
                strMsg &= DeleteDesc & Environment.NewLine
            Case frmOpt.rbDelMove.Checked
                DeleteAction = "Moved"
                DeleteDesc = "Files will be moved to : " & frmOpt.txtMoveToFolder.Text
                strMsg &= DeleteDesc & Environment.NewLine
                strMoveTo = frmOpt.txtMoveToFolder.Text

                ' Adds the machine name as a subfolder, so moves from several computers into one
                ' shared folder stay apart.
                If frmOpt.chkIncludeComputer.Checked Then
                    strMoveTo &= "\" & Environment.MachineName
                    clsFileUtils.FolderCreate(strMoveTo)
                End If
            Case frmOpt.rbDelNow.Checked
                DeleteAction = "Deleted"
                DeleteDesc = "Files will be deleted permanently."
                strMsg &= DeleteDesc & Environment.NewLine
        End Select

        strMsg &= "" & Environment.NewLine


        If frmOpt.chkSendMail.Checked Then
            strMsg &= "Actions will be e-mailed to '" & frmOpt.txtEmailTo.Text & "'" & Environment.NewLine
        End If

        If frmOpt.chkLogToFile.Checked Then
            strMsg &= "Actions will be logged to '" & frmOpt.txtLogFile.Text & "'" & Environment.NewLine
        End If

        strMsg &= "" & Environment.NewLine

        ' In automatic mode the confirmation is skipped; AutoGo has already asked, or the session
        ' is not interactive.
        If gApp.bAutoGo Then
            msgRes = System.Windows.Forms.DialogResult.OK
        Else
            msgRes = MessageBox.Show(strMsg, "Delete Files", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        End If

        If msgRes = System.Windows.Forms.DialogResult.OK Then

            ' The log window matches the main form's width and a third of its height, and sits
            ' over the bottom third of the form. A form at Top 100 with Height 600 gives a log 200
            ' high at Top 501.
            Dim frmLog As New Ralvovex.frmLog
            frmLog.Text = "Log"
            frmLog.Width = Me.Width
            frmLog.Height = Me.Height / 3
            frmLog.Top = Me.Top + (Me.Height * (2 / 3)) + 1
            frmLog.Left = Me.Left + 1
            frmLog.Show()

            frmLog.LogInit()

            Dim strLine As String

            strLine = "FOLDERS=" & txtFolder.Text
            If chkSubfolders.Checked Then strLine &= "(+ Subfolders)"
            frmLog.LogAppend(strLine, True, False)

            strLine = "FILES=" & txtSearchPattern.Text
            frmLog.LogAppend(strLine, True, False)


            ' The order line is logged only for the count, use and free-space criteria, whose
            ' selection depends on the sort order.
            Dim bWithCount As Boolean = False


            strLine = "CRITERIA="
            Select Case True
                Case rbDelAll.Checked
                    strLine &= rbDelAll.Text
                Case rbDelAge.Checked
                    strLine &= rbDelAge.Text
                    strLine &= " " & numDelAge.Text
                    strLine &= " " & cboDelAge.Text
                Case rbDelSize.Checked
                    strLine &= rbDelSize.Text
                    strLine &= " " & numDelSize.Text
                    strLine &= " " & cboDelSize.Text
                Case rbDelCount.Checked
                    strLine &= rbDelCount.Text
                    strLine &= " " & numDelCount.Text
                    strLine &= " files"
                    bWithCount = True

                Case rbDelUse.Checked
                    strLine &= rbDelUse.Text
                    strLine &= " " & numDelUse.Text
                    strLine &= " " & cboDelUse.Text
                    bWithCount = True

                Case rbDelFree.Checked
                    strLine &= rbDelFree.Text
                    strLine &= " " & numDelFree.Text
                    strLine &= " " & cboDelFree.Text
                    bWithCount = True
            End Select

            frmLog.LogAppend(strLine, True, False)

            If bWithCount Then
                strLine = "ORDER="
                Select Case True
                    Case rbOrderBiggest.Checked
                        strLine &= rbOrderBiggest.Text
                    Case rbOrderOldest.Checked
                        strLine &= rbOrderOldest.Text
                    Case rbOrderSmallest.Checked
                        strLine &= rbOrderSmallest.Text
                End Select
                frmLog.LogAppend(strLine, True, False)
            End If

            frmLog.LogAppend("ACTION=" & DeleteDesc, True, False)
            If strSearchWarnings <> "" Then
                frmLog.LogAppend("SEARCHWARNINGS=" & strSearchWarnings, True, False)
            End If
            frmLog.LogAppend("-----------------", True, False)
            strLine = "FreeDiskBefore=" & txtFreeDiskBefore.Text
            frmLog.LogAppend(strLine, True, False)
            strLine = "FileListBefore=" & txtTotalFilesBefore.Text
            frmLog.LogAppend(strLine, True, False)
            strLine = "DELETEFILES=" & txtDeleteFiles.Text
            frmLog.LogAppend(strLine, True, False)
            strLine = "FileListAfter=" & txtTotalFilesAfter.Text
            frmLog.LogAppend(strLine, True, False)
            strLine = "FreeDiskAftere=" & txtFreeDiskAfter.Text
            frmLog.LogAppend(strLine, True, False)
            frmLog.LogAppend("-----------------", True, False)
            frmLog.LogAppend("The following files have been deleted:", True, False)

            Dim iTotChecked As Integer

            ' The list is disabled so check marks cannot change while CheckedItems is being
            ' indexed by position.
            lstvwResults.Enabled = False

            ' The count is read once; rows are not removed in the loop, only their column 4 text
            ' changes, so CheckedItems keeps its length.
            iTotChecked = lstvwResults.CheckedItems.Count
            For iCtr As Integer = 0 To iTotChecked - 1
                Dim itm As ListViewItem
                itm = lstvwResults.CheckedItems(iCtr)

                Dim strFile As String
                ' The full path is built from strRootFolder, the row's folder column and its
                ' file-name column.
                strFile = CompilePath(strRootFolder, itm.SubItems(1).Text, itm.Text)
                strLine = strFile & " , " & _
                    itm.SubItems(2).Text & " , " & _
                    itm.SubItems(3).Text

                Try
                    Select Case True
                        Case frmOpt.rbDelNothing.Checked
                            'nothing
                        Case frmOpt.rbDelMove.Checked
                            Dim strDestFile As String

                            strDestFile = strFile
                            ' Removing "\\" and ":" turns the source path into a relative path
                            ' under the move folder, mirroring the source tree. "C:\Logs\a.txt"
                            ' becomes strMoveTo & "\C\Logs\a.txt", and "\\srv\share\a.txt" becomes
                            ' "srv\share\a.txt" under strMoveTo.
                            strDestFile = strDestFile.Replace("\\", "")
                            strDestFile = strDestFile.Replace(":", "")
                            strDestFile = strMoveTo & "\" & strDestFile
                            clsFileUtils.FolderCreate(Path.GetDirectoryName(strDestFile))
                            File.Move(strFile, strDestFile)

                        Case frmOpt.rbDelNow.Checked
                            ' Setting the attributes to Normal clears read-only first, because
                            ' File.Delete refuses read-only files.
                            File.SetAttributes(strFile, FileAttributes.Normal)
                            File.Delete(strFile)
                    End Select
                Catch ex As Exception
                    strLine &= Environment.NewLine & " ERROR:" & ex.Message
                End Try

                frmLog.LogAppend(strLine, True, False)

                ' Column 4 gets the action name even when the operation above failed; in that case
                ' the error shows only in the log.
                itm.SubItems(4).Text = DeleteAction
            Next

            frmLog.LogEnd()


            btnDelete.BackColor = Color.LightYellow
            btnSearch.BackColor = Color.LightGreen

            btnSearch.Focus()

            lstvwResults.Enabled = True
            ' Delete stays disabled after a run, so the same selection cannot be acted on twice.
            btnDelete.Enabled = False

            ' LogToFolder runs after LogEnd, so the suppression notice appended below is not part
            ' of the log written here.
            If frmOpt.chkLogToFile.Checked Then
                frmLog.LogToFolder(frmOpt.txtLogFile.Text)
            End If

            If frmOpt.chkSendMail.Checked Then
                ' iTotChecked counts checked rows, including failed ones and rows only listed, so
                ' the e-mail is suppressed only when nothing was checked at all.
                If (frmOpt.chkOnlyOnDeletes.Checked And (iTotChecked = 0)) Then
                    frmLog.LogAppend("E-mail supressed since no files deleted.", True, False)
                Else

                    Dim strSubject As String
                    ' The subject carries the machine and user name plus the total from
                    ' txtDeleteFiles, so logs from several computers can be told apart.
                    strSubject = "DiskJanitor Log (" & Environment.MachineName & "\" & Environment.UserName & ") " & txtDeleteFiles.Text

                    frmLog.LogToEmail(frmOpt.txtEmailServer.Text, _
                                        frmOpt.txtEmailFrom.Text, _
                                        frmOpt.txtEmailTo.Text, _
                                        strSubject, _
                                        True, _
                                        "", _
                                        frmOpt.chkSmtpAuth.Checked, _
                                        frmOpt.txtSmtpUser.Text, _
                                        frmOpt.txtSmtpPassword.Text)

                End If
            End If
        End If


    End Sub


    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click
        gApp.clsProdkey.ShowRegForm(False)
    End Sub


    ''' <summary>
    ''' Shows the options modally, then closes the form and drops the reference.
    ''' </summary>
    Private Sub ShowOptions()
        Dim frmOpt As New frmOptions
        frmOpt.FormLoad()
        frmOpt.ShowDialog()
        frmOpt.Close()
        frmOpt = Nothing
    End Sub

    ''' <summary>
    ''' The auto-run and first-use steps start from timers, so they run from the message loop after
    ''' the form is on screen rather than inside this event.
    ''' </summary>
    Private Sub frmMain_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then

            If gApp.bFirstUse Then
                tmrFirstUse.Enabled = True
            End If

            If gApp.bAutoGo Then
                tmrAutoGo.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the search, then asks through a timed message before deleting and again before exiting.
    ''' Each dialog's bResult decides whether to go on; cancelling the first one shows "Aborted" and
    ''' leaves the program running.
    ''' </summary>
    Private Sub AutoGo()

        SearchBegin()

        Dim bTimedOk As Boolean
        Dim strText As String

        ' When the process is not user-interactive, both questions are skipped and treated as OK.
        If Environment.UserInteractive Then
            Dim frmMessage As New Ralvovex.frmTimedMessage
            frmMessage.Text = "Disk Janitor"

            strText = "Disk Janitor" & Environment.NewLine
            strText &= "" & Environment.NewLine
            strText &= "'AUTO' parameter was passed" & Environment.NewLine
            strText &= "Deletion of files is about to begin." & Environment.NewLine
            strText &= txtDeleteFiles.Text & Environment.NewLine

            frmMessage.SetInfo(strText, "OK", "Cancel")

            frmMessage.TimerStart(10)

            frmMessage.ShowDialog()

            bTimedOk = frmMessage.bResult

            frmMessage.Close()
        Else
            bTimedOk = True
        End If

        If bTimedOk Then
            ' DeleteBegin skips its own MessageBox here, because it only reaches this point when
            ' gApp.bAutoGo is set.
            DeleteBegin()

            Application.DoEvents()

            If Environment.UserInteractive Then
                Dim frmMessage As New Ralvovex.frmTimedMessage
                frmMessage.Text = "Disk Janitor"

                strText = "Delete Completed" & Environment.NewLine
                strText &= "Program will end now." & Environment.NewLine
                strText &= "" & Environment.NewLine
                strText &= txtDeleteFiles.Text & Environment.NewLine

                frmMessage.SetInfo(strText, "OK", "Cancel")

                frmMessage.TimerStart(10)

                frmMessage.ShowDialog()

                bTimedOk = frmMessage.bResult

                frmMessage.Close()
            Else
                bTimedOk = True
            End If

            If bTimedOk Then
                Application.Exit()
            End If
        Else
            MessageBox.Show("Aborted", "DiskJanitor", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        End If
    End Sub

    ''' <summary>
    ''' Disabling the timer first makes the automatic run happen only once.
    ''' </summary>
    Private Sub tmrAutoGo_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrAutoGo.Tick
        tmrAutoGo.Enabled = False
        AutoGo()
    End Sub

    Private Sub mnuHelpRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpRef.Click
        GetHelp()
    End Sub

    ''' <summary>
    ''' Creates an options form and calls FormLoad without showing it, then opens help; the timer is
    ''' one-shot like tmrAutoGo.
    ''' </summary>
    Private Sub tmrFirstUse_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrFirstUse.Tick
        tmrFirstUse.Enabled = False
        Dim frmOpt As New frmOptions
        frmOpt.FormLoad()
        frmOpt.Close()
        frmOpt = Nothing

        GetHelp()
    End Sub

    Private Sub mnuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
        Application.Exit()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

End Class
