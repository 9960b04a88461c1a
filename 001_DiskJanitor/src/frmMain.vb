' Defines part of the main window form: a constructor that builds the designer layout, a Dispose
' override that frees the designer's component container, the control fields the designer wires
' up, and private fields for search and drive-statistics state. The control fields stay Nothing
' until InitializeComponent runs in the constructor, so any code using them must come after that
' call. The state fields start at their defaults (False or Nothing), and no code here assigns
' them.
#Region " IMPORTS "

Imports System.Threading

#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " CONTROLS "

#End Region

#Region " Windows Form Designer generated code "

    Public Sub New()
        ' The base Form constructor runs first, so the form's own state exists before
        ' InitializeComponent adds controls to it.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call, not during finalization, so the
        ' managed component container is released only on that path.
        If disposing Then
            ' components can still be Nothing if no container was ever created, and this guard
            ' avoids a NullReferenceException.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs whether disposing is True or False, so the form's own resources are
        ' released on both paths.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach event handlers to these fields, and assigning a new
    ''' control to a field moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents colhdrFolder As System.Windows.Forms.ColumnHeader
    Friend WithEvents colhdrFile As System.Windows.Forms.ColumnHeader
    Friend WithEvents colhdrDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents colhdrSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents sbarResults As System.Windows.Forms.StatusBar
    Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel2 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel3 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents imglstMain As System.Windows.Forms.ImageList
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtSearchPattern As System.Windows.Forms.TextBox
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox
    Friend WithEvents ctxtmnuResults As System.Windows.Forms.ContextMenu
    Friend WithEvents btnAbout As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkSubfolders As System.Windows.Forms.CheckBox
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents colhdrAction As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnOptions As System.Windows.Forms.Button
    ''' <summary>
    ''' Radio buttons uncheck each other only when they share a parent container, so the panel
    ''' holding each rbDel and rbOrder button decides which options exclude each other.
    ''' </summary>
    Friend WithEvents rbDelAge As System.Windows.Forms.RadioButton
#End Region

#Region "Functions"

    '*******************************************************************************************************
    '* VARIABLE DECLARATIONS
    '*******************************************************************************************************
    Private bActiveControls As Boolean
    ''' <summary>
    ''' All four Boolean flags start as False, because no initializer or assignment appears here.
    ''' </summary>
    Private bRecalcing As Boolean
    Private bFrozenList As Boolean
    Private bFrozenListOverride As Boolean
    ''' <summary>
    ''' Both strings start as Nothing rather than an empty string, so string methods called on them
    ''' before assignment will throw.
    ''' </summary>
    Private strFindinFile As String
    Private strRootFolder As String
    Private drvSelectionSize As DriveStats

    ''' <summary>
    ''' These arrays stay Nothing until they are assigned or ReDim'd, so indexing them or reading
    ''' their Length before then throws.
    ''' </summary>
    Private drvDeletionSize() As DriveStats
    Private arrDrvDrives() As DriveStats
    Private strSearchWarnings As String
#End Region

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' These fields hold the menu items of the MainMenu declared above, and WithEvents lets their
    ''' Click handlers be attached with Handles clauses.
    ''' </summary>
    Friend WithEvents mnuHelpAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpRef As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuToolsOptions As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents lblFreeDiskBefore As System.Windows.Forms.Label
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal, so using it as an Integer or Long needs an explicit
    ''' conversion, which can overflow for large values.
    ''' </summary>
    Friend WithEvents numDelAge As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblFilesToDelete As System.Windows.Forms.Label
    Friend WithEvents btnCheckall As System.Windows.Forms.Button
    Friend WithEvents btnChecknone As System.Windows.Forms.Button
    Friend WithEvents txtFreeDiskBefore As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtTotalFilesAfter As System.Windows.Forms.TextBox
    Friend WithEvents txtTotalFilesBefore As System.Windows.Forms.TextBox
    Friend WithEvents txtFreeDiskAfter As System.Windows.Forms.TextBox
    Friend WithEvents txtDeleteFiles As System.Windows.Forms.TextBox
    Friend WithEvents pnlSearch As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents rbDelSize As System.Windows.Forms.RadioButton
    Friend WithEvents numDelSize As System.Windows.Forms.NumericUpDown
    ''' <summary>
    ''' Each ComboBox here starts with no item selected (SelectedIndex -1) unless the designer sets
    ''' one, so code reading SelectedItem must handle Nothing.
    ''' </summary>
    Friend WithEvents cboDelUse As System.Windows.Forms.ComboBox
    Friend WithEvents numDelUse As System.Windows.Forms.NumericUpDown
    Friend WithEvents rbDelUse As System.Windows.Forms.RadioButton
    Friend WithEvents cboDelSize As System.Windows.Forms.ComboBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents pnlDelOptions As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cboDelFree As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents numDelFree As System.Windows.Forms.NumericUpDown
    Friend WithEvents rbDelFree As System.Windows.Forms.RadioButton
    Friend WithEvents rbDelCount As System.Windows.Forms.RadioButton
    Friend WithEvents rbOrderOldest As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboDelAge As System.Windows.Forms.ComboBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents rbOrderBiggest As System.Windows.Forms.RadioButton
    Friend WithEvents rbOrderSmallest As System.Windows.Forms.RadioButton
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents pnlOrder As System.Windows.Forms.Panel
    ''' <summary>
    ''' Like the other NumericUpDown fields, this control limits its value to its Minimum to Maximum
    ''' range, which is 0 to 100 by default.
    ''' </summary>
    Friend WithEvents numDelCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents rbDelAll As System.Windows.Forms.RadioButton
    Friend WithEvents pnlDel As System.Windows.Forms.Panel
#End Region

End Class
