#Region " IMPORTS "

Imports System.Threading

#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " CONTROLS "

#End Region

End Class
