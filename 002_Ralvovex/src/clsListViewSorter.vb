Option Strict On
Imports System.Windows.Forms
''' <summary>
''' Comparer for a ListView's ListViewItemSorter. It sorts on one subitem column, parsed by column
''' type.
''' </summary>
Public Class clsListViewSorter
	Implements System.Collections.IComparer

	Public Enum SortTypeEnum
		StringCol
		DateCol
		NumCol
		FileSizeCol
	End Enum

	Private colIndex As Int32
	Private colSort As SortTypeEnum = SortTypeEnum.StringCol
	Private colSortOrder As SortOrder

	Public Sub New(ByVal intColIndex As Int32, Optional ByVal colSort As SortTypeEnum = SortTypeEnum.StringCol, Optional ByVal colSortOrder As SortOrder = SortOrder.Ascending)
		colIndex = intColIndex
		Me.colSort = colSort
		Me.colSortOrder = colSortOrder
	End Sub

	Private Function CompareCustom(ByVal x As Object, ByVal y As Object) As Int32 Implements System.Collections.IComparer.Compare

		' Compare the two items
		Dim lviX As ListViewItem
		lviX = CType(x, ListViewItem)
		Dim lviY As ListViewItem
		lviY = CType(y, ListViewItem)

		Dim intCompareResult As Int32
		Select Case colSort
			Case SortTypeEnum.StringCol
				' Compare the two items as a string
				intCompareResult = String.Compare(lviX.SubItems(colIndex).Text, lviY.SubItems(colIndex).Text)
			Case SortTypeEnum.DateCol
				' Compare the two items as dates. An empty or invalid date sorts to the top.
				intCompareResult = DateTime.Compare(If(IsDate(lviX.SubItems(colIndex).Text), CDate(lviX.SubItems(colIndex).Text), DateTime.MinValue), If(IsDate(lviY.SubItems(colIndex).Text), CDate(lviY.SubItems(colIndex).Text), DateTime.MinValue))
			Case SortTypeEnum.NumCol
				' Compare the two items as numeric values.
				' If it's not a valid number, it will sort to the top, which is
				' what we want.
				intCompareResult = Decimal.Compare(If(IsNumeric(lviX.SubItems(colIndex).Text), CDec(lviX.SubItems(colIndex).Text), Decimal.MinValue), If(IsNumeric(lviY.SubItems(colIndex).Text), CDec(lviY.SubItems(colIndex).Text), Decimal.MinValue))
			Case SortTypeEnum.FileSizeCol
				' Compare the two items as numeric values.
				' Convert to numeric then compare.
				intCompareResult = Decimal.Compare(New Decimal(clsFileSize.FormatBytesToNumber(lviX.SubItems(colIndex).Text)), New Decimal(clsFileSize.FormatBytesToNumber(lviY.SubItems(colIndex).Text)))
		End Select

		' Reverse comparison if nec.
		If colSortOrder = System.Windows.Forms.SortOrder.Ascending Then
			' Return result of the comparison.
			Return intCompareResult
		Else
			' Return result of the comparison.
			Return 0 - intCompareResult
		End If

	End Function

End Class
