Imports Ralvovex

Public Class ListViewTests

    ''' <summary>
    ''' The three rows order differently by name, date, number and size, so each sort type can be
    ''' told apart.
    ''' </summary>
    Private Function NewList() As ListView
        Dim lv As New ListView With {.View = View.Details, .CheckBoxes = True, .Width = 600}
        For Each strCol As String In {"Name", "When", "Count", "Size"}
            lv.Columns.Add(strCol, 50)
        Next
        lv.Items.Add(New ListViewItem({"beta", "3/1/2026", "10", "2.00 KB"}))
        lv.Items.Add(New ListViewItem({"alpha", "1/15/2026", "9", "900 bytes"}))
        lv.Items.Add(New ListViewItem({"gamma", "2/1/2026", "100", "1.00 MB"}))
        Return lv
    End Function

    ''' <summary>
    ''' Sorts a copy of the rows through the non-generic IComparer and returns their names joined by
    ''' commas.
    ''' </summary>
    Private Function Sorted(ByVal lv As ListView, ByVal intCol As Integer, ByVal typ As clsListViewSorter.SortTypeEnum, ByVal order As SortOrder) As String
        Dim sorter As IComparer = New clsListViewSorter(intCol, typ, order)
        Dim items As List(Of ListViewItem) = lv.Items.Cast(Of ListViewItem).ToList()
        items.Sort(Function(x, y) sorter.Compare(x, y))
        Return String.Join(",", items.Select(Function(i) i.Text))
    End Function

    <Test> Public Sub SorterComparesEachColumnTypeInEitherOrder()
        Dim lv As ListView = NewList()
        Assert.That(Sorted(lv, 0, clsListViewSorter.SortTypeEnum.StringCol, SortOrder.Ascending), Iz.EqualTo("alpha,beta,gamma"))
        Assert.That(Sorted(lv, 0, clsListViewSorter.SortTypeEnum.StringCol, SortOrder.Descending), Iz.EqualTo("gamma,beta,alpha"))
        Assert.That(Sorted(lv, 1, clsListViewSorter.SortTypeEnum.DateCol, SortOrder.Ascending), Iz.EqualTo("alpha,gamma,beta"))
        ' Compared as numbers, 9 < 10 < 100.
        Assert.That(Sorted(lv, 2, clsListViewSorter.SortTypeEnum.NumCol, SortOrder.Ascending), Iz.EqualTo("alpha,beta,gamma"))
        ' Compared as text, "10" < "100" < "9".
        Assert.That(Sorted(lv, 2, clsListViewSorter.SortTypeEnum.StringCol, SortOrder.Ascending), Iz.EqualTo("beta,gamma,alpha"), "as text")
        ' Unit suffixes are read as sizes: 900 bytes < 2 KB < 1 MB, so descending order is gamma,
        ' beta, alpha.
        Assert.That(Sorted(lv, 3, clsListViewSorter.SortTypeEnum.FileSizeCol, SortOrder.Descending), Iz.EqualTo("gamma,beta,alpha"))

        lv.Items.Add(New ListViewItem({"delta", "", "-5", "1 KB"}))
        lv.Items.Add(New ListViewItem({"eps", "2/2/2026", "n/a", "1 KB"}))
        ' "n/a" is not a number and sorts before -5.
        Assert.That(Sorted(lv, 2, clsListViewSorter.SortTypeEnum.NumCol, SortOrder.Ascending), Iz.EqualTo("eps,delta,alpha,beta,gamma"), "not a number: first")
        ' The empty date sorts first, and eps (2/2) falls between gamma (2/1) and beta (3/1).
        Assert.That(Sorted(lv, 1, clsListViewSorter.SortTypeEnum.DateCol, SortOrder.Ascending), Iz.EqualTo("delta,alpha,gamma,eps,beta"), "no date: first")
    End Sub

    <Test> Public Sub CheckAllSaveLoadAndColumnWidths()
        Dim lv As ListView = NewList()
        ' With no second argument, every row is checked.
        clsUtils.ListViewCheckAll(lv)
        Assert.That(lv.CheckedItems.Count, Iz.EqualTo(3))
        lv.Items(1).Checked = False
        Dim strSaved As String = clsUtils.ListViewDataSave(lv)
        ' Rows are separated by "@" and fields by "|", with each row's checked state first.
        Assert.That(strSaved, Iz.EqualTo("True|beta|3/1/2026|10|2.00 KB@False|alpha|1/15/2026|9|900 bytes@True|gamma|2/1/2026|100|1.00 MB"))

        Dim lvLoaded As ListView = NewList()
        clsUtils.ListViewCheckAll(lvLoaded, False)
        clsUtils.ListViewDataLoad(lvLoaded, strSaved)
        ' Loading replaces the existing rows instead of adding to them, so saving again gives the
        ' same text.
        Assert.That(clsUtils.ListViewDataSave(lvLoaded), Iz.EqualTo(strSaved))
        ' An empty string leaves the list with no rows.
        clsUtils.ListViewDataLoad(lvLoaded, "")
        Assert.That(lvLoaded.Items.Count, Iz.EqualTo(0))

        clsUtils.ListViewMaxLastCol(lv, 100)
        ' 600 minus the three 50-pixel columns minus the argument 100 gives 350.
        Assert.That(lv.Columns(3).Width, Iz.EqualTo(600 - 150 - 100))
        clsUtils.ListViewMaxLastCol(lv, 400)
        ' With 400 the result would be 50, and the width stays at 350.
        Assert.That(lv.Columns(3).Width, Iz.EqualTo(350), "under the minimum: left as it was")
        clsUtils.ListViewAutoSizeColumn(lv, Nothing, 70)
        ' Nothing sizes every column but the last, and each ends at 70.
        Assert.That(lv.Columns.Cast(Of ColumnHeader).Select(Function(c) c.Width), Iz.EqualTo({70, 70, 70, 350}))
        clsUtils.ListViewAutoSizeColumn(lv, lv.Columns(0), 90)
        Assert.That(lv.Columns(0).Width, Iz.EqualTo(90))
    End Sub

End Class
