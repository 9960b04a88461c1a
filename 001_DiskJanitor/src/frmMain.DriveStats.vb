' Nests a value type in the form that groups a path with two byte amounts and a file count.
Imports Ralvovex
Imports System.Security.Permissions
Imports System.Xml.Serialization
Imports Microsoft.Win32

Partial Public Class frmMain
	Inherits System.Windows.Forms.Form


#Region "DriveStats Structure"
	''' <summary>
	''' As a Structure, assigning it copies all four fields rather than sharing one instance.
	''' </summary>
	Structure DriveStats
		Dim dblTotalBytes As Double
		Dim dblFreeBytes As Double
		Dim lngFileCount As Long
		Dim strPath As String
	End Structure
#End Region


End Class
