#Region " Imports "

Imports System.IO

#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Controls "


    Private WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    ''' <summary>
    ''' Checked items mark files for deletion. Columns are added as File, Folder, Size, Date,
    ''' Action, so subitem indices 0 to 4 follow that order.
    ''' </summary>
    Private WithEvents lstvwResults As System.Windows.Forms.ListView
    Private WithEvents ctxtmnuResultsItemOpen As System.Windows.Forms.MenuItem
    Private WithEvents ctxtmnuResultsItemExplore As System.Windows.Forms.MenuItem
    Private WithEvents btnSearch As System.Windows.Forms.Button
    Private WithEvents btnBrowse As System.Windows.Forms.Button
    Private WithEvents btnDelete As System.Windows.Forms.Button
    ''' <summary>
    ''' None of the three timers gets an Interval or Enabled setting here, so each stays stopped at
    ''' the 100 ms default until code enables it.
    ''' </summary>
    Private WithEvents tmrRecalc As System.Windows.Forms.Timer
    Private WithEvents errFrmMain As System.Windows.Forms.ErrorProvider
    Private WithEvents tmrAutoGo As System.Windows.Forms.Timer
    Private WithEvents tmrFirstUse As System.Windows.Forms.Timer

#End Region

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.lstvwResults = New System.Windows.Forms.ListView
        Me.colhdrFile = New System.Windows.Forms.ColumnHeader
        Me.colhdrFolder = New System.Windows.Forms.ColumnHeader
        Me.colhdrSize = New System.Windows.Forms.ColumnHeader
        Me.colhdrDate = New System.Windows.Forms.ColumnHeader
        Me.colhdrAction = New System.Windows.Forms.ColumnHeader
        Me.imglstMain = New System.Windows.Forms.ImageList(Me.components)
        Me.ctxtmnuResults = New System.Windows.Forms.ContextMenu
        Me.ctxtmnuResultsItemOpen = New System.Windows.Forms.MenuItem
        Me.ctxtmnuResultsItemExplore = New System.Windows.Forms.MenuItem
        Me.sbarResults = New System.Windows.Forms.StatusBar
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel
        Me.StatusBarPanel2 = New System.Windows.Forms.StatusBarPanel
        Me.StatusBarPanel3 = New System.Windows.Forms.StatusBarPanel
        Me.pnlSearch = New System.Windows.Forms.Panel
        Me.chkSubfolders = New System.Windows.Forms.CheckBox
        Me.txtSearchPattern = New System.Windows.Forms.TextBox
        Me.txtFolder = New System.Windows.Forms.TextBox
        Me.btnAbout = New System.Windows.Forms.Button
        Me.btnSearch = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtFreeDiskBefore = New System.Windows.Forms.TextBox
        Me.pnlDelOptions = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.txtTotalFilesAfter = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.lblFreeDiskBefore = New System.Windows.Forms.Label
        Me.txtTotalFilesBefore = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblFilesToDelete = New System.Windows.Forms.Label
        Me.txtDeleteFiles = New System.Windows.Forms.TextBox
        Me.txtFreeDiskAfter = New System.Windows.Forms.TextBox
        Me.btnOptions = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.pnlDel = New System.Windows.Forms.Panel
        Me.btnCheckall = New System.Windows.Forms.Button
        Me.btnChecknone = New System.Windows.Forms.Button
        Me.cboDelSize = New System.Windows.Forms.ComboBox
        Me.pnlOrder = New System.Windows.Forms.Panel
        Me.Label9 = New System.Windows.Forms.Label
        Me.rbOrderOldest = New System.Windows.Forms.RadioButton
        Me.rbOrderBiggest = New System.Windows.Forms.RadioButton
        Me.rbOrderSmallest = New System.Windows.Forms.RadioButton
        Me.rbDelUse = New System.Windows.Forms.RadioButton
        Me.numDelUse = New System.Windows.Forms.NumericUpDown
        Me.numDelCount = New System.Windows.Forms.NumericUpDown
        Me.rbDelCount = New System.Windows.Forms.RadioButton
        Me.rbDelFree = New System.Windows.Forms.RadioButton
        Me.numDelFree = New System.Windows.Forms.NumericUpDown
        Me.Label8 = New System.Windows.Forms.Label
        Me.cboDelUse = New System.Windows.Forms.ComboBox
        Me.cboDelFree = New System.Windows.Forms.ComboBox
        Me.numDelSize = New System.Windows.Forms.NumericUpDown
        Me.rbDelSize = New System.Windows.Forms.RadioButton
        Me.btnSelect = New System.Windows.Forms.Button
        Me.numDelAge = New System.Windows.Forms.NumericUpDown
        Me.cboDelAge = New System.Windows.Forms.ComboBox
        Me.rbDelAge = New System.Windows.Forms.RadioButton
        Me.rbDelAll = New System.Windows.Forms.RadioButton
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuFileExit = New System.Windows.Forms.MenuItem
        Me.mnuTools = New System.Windows.Forms.MenuItem
        Me.mnuToolsOptions = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuHelpRef = New System.Windows.Forms.MenuItem
        Me.mnuHelpAbout = New System.Windows.Forms.MenuItem
        Me.tmrRecalc = New System.Windows.Forms.Timer(Me.components)
        Me.errFrmMain = New System.Windows.Forms.ErrorProvider
        Me.tmrAutoGo = New System.Windows.Forms.Timer(Me.components)
        Me.tmrFirstUse = New System.Windows.Forms.Timer(Me.components)
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSearch.SuspendLayout()
        Me.pnlDelOptions.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.pnlDel.SuspendLayout()
        Me.pnlOrder.SuspendLayout()
        CType(Me.numDelUse, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numDelCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numDelFree, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numDelSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numDelAge, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstvwResults
        '
        Me.lstvwResults.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstvwResults.CheckBoxes = True
        Me.lstvwResults.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colhdrFile, Me.colhdrFolder, Me.colhdrSize, Me.colhdrDate, Me.colhdrAction})
        Me.lstvwResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstvwResults.FullRowSelect = True
        Me.lstvwResults.Location = New System.Drawing.Point(0, 264)
        Me.lstvwResults.Name = "lstvwResults"
        Me.lstvwResults.Size = New System.Drawing.Size(760, 185)
        Me.lstvwResults.SmallImageList = Me.imglstMain
        Me.lstvwResults.TabIndex = 0
        Me.lstvwResults.View = System.Windows.Forms.View.Details
        '
        'colhdrFile
        '
        Me.colhdrFile.Text = "Check Files to Mark for Deletion"
        Me.colhdrFile.Width = 168
        '
        'colhdrFolder
        '
        Me.colhdrFolder.Text = "Folder"
        Me.colhdrFolder.Width = 256
        '
        'colhdrSize
        '
        Me.colhdrSize.Text = "Size"
        Me.colhdrSize.Width = 71
        '
        'colhdrDate
        '
        Me.colhdrDate.Text = "Date"
        Me.colhdrDate.Width = 157
        '
        'colhdrAction
        '
        Me.colhdrAction.Text = "Action"
        '
        'imglstMain
        '
        Me.imglstMain.ImageSize = New System.Drawing.Size(16, 16)
        Me.imglstMain.ImageStream = CType(resources.GetObject("imglstMain.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglstMain.TransparentColor = System.Drawing.Color.Transparent
        '
        'ctxtmnuResults
        '
        Me.ctxtmnuResults.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ctxtmnuResultsItemOpen, Me.ctxtmnuResultsItemExplore})
        '
        'ctxtmnuResultsItemOpen
        '
        Me.ctxtmnuResultsItemOpen.DefaultItem = True
        Me.ctxtmnuResultsItemOpen.Index = 0
        Me.ctxtmnuResultsItemOpen.Text = "Open"
        '
        'ctxtmnuResultsItemExplore
        '
        Me.ctxtmnuResultsItemExplore.Index = 1
        Me.ctxtmnuResultsItemExplore.Text = "Explore Containing Folder"
        '
        'sbarResults
        '
        Me.sbarResults.Location = New System.Drawing.Point(0, 449)
        Me.sbarResults.Name = "sbarResults"
        Me.sbarResults.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1, Me.StatusBarPanel2, Me.StatusBarPanel3})
        Me.sbarResults.ShowPanels = True
        Me.sbarResults.Size = New System.Drawing.Size(760, 24)
        Me.sbarResults.TabIndex = 15
        Me.sbarResults.Text = "sbarResults"
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.Text = "Waiting"
        '
        'StatusBarPanel2
        '
        Me.StatusBarPanel2.Text = "0"
        '
        'StatusBarPanel3
        '
        Me.StatusBarPanel3.Width = 470
        '
        'pnlSearch
        '
        Me.pnlSearch.BackColor = System.Drawing.Color.Honeydew
        Me.pnlSearch.Controls.Add(Me.chkSubfolders)
        Me.pnlSearch.Controls.Add(Me.txtSearchPattern)
        Me.pnlSearch.Controls.Add(Me.txtFolder)
        Me.pnlSearch.Controls.Add(Me.btnAbout)
        Me.pnlSearch.Controls.Add(Me.btnSearch)
        Me.pnlSearch.Controls.Add(Me.Label2)
        Me.pnlSearch.Controls.Add(Me.Label1)
        Me.pnlSearch.Controls.Add(Me.btnBrowse)
        Me.pnlSearch.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSearch.Location = New System.Drawing.Point(0, 0)
        Me.pnlSearch.Name = "pnlSearch"
        Me.pnlSearch.Size = New System.Drawing.Size(760, 64)
        Me.pnlSearch.TabIndex = 2
        '
        'chkSubfolders
        '
        Me.chkSubfolders.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkSubfolders.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.chkSubfolders.Location = New System.Drawing.Point(232, 32)
        Me.chkSubfolders.Name = "chkSubfolders"
        Me.chkSubfolders.Size = New System.Drawing.Size(64, 16)
        Me.chkSubfolders.TabIndex = 3
        Me.chkSubfolders.Text = "Subfolders?"
        '
        'txtSearchPattern
        '
        Me.txtSearchPattern.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSearchPattern.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSearchPattern.Location = New System.Drawing.Point(72, 32)
        Me.txtSearchPattern.Name = "txtSearchPattern"
        Me.txtSearchPattern.Size = New System.Drawing.Size(152, 19)
        Me.txtSearchPattern.TabIndex = 2
        Me.txtSearchPattern.Text = "txtSearchPattern"
        Me.ToolTip1.SetToolTip(Me.txtSearchPattern, "Use ; to separate multiple")
        '
        'txtFolder
        '
        Me.txtFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFolder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFolder.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFolder.Location = New System.Drawing.Point(72, 8)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.Size = New System.Drawing.Size(560, 19)
        Me.txtFolder.TabIndex = 0
        Me.txtFolder.Text = ""
        '
        'btnAbout
        '
        Me.btnAbout.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAbout.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAbout.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAbout.Location = New System.Drawing.Point(600, 32)
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.Size = New System.Drawing.Size(72, 20)
        Me.btnAbout.TabIndex = 4
        Me.btnAbout.Text = "&About..."
        '
        'btnSearch
        '
        Me.btnSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSearch.BackColor = System.Drawing.Color.LightGreen
        Me.btnSearch.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSearch.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSearch.Image = CType(resources.GetObject("btnSearch.Image"), System.Drawing.Image)
        Me.btnSearch.Location = New System.Drawing.Point(680, 8)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(72, 45)
        Me.btnSearch.TabIndex = 5
        Me.btnSearch.Text = "&Search"
        Me.btnSearch.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(26, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 15)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "Filename"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 15)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Search Folder"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowse.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnBrowse.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowse.Location = New System.Drawing.Point(640, 8)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(32, 20)
        Me.btnBrowse.TabIndex = 1
        Me.btnBrowse.Text = "..."
        '
        'txtFreeDiskBefore
        '
        Me.txtFreeDiskBefore.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFreeDiskBefore.BackColor = System.Drawing.Color.LightYellow
        Me.txtFreeDiskBefore.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtFreeDiskBefore.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.txtFreeDiskBefore.Location = New System.Drawing.Point(98, 9)
        Me.txtFreeDiskBefore.Multiline = True
        Me.txtFreeDiskBefore.Name = "txtFreeDiskBefore"
        Me.txtFreeDiskBefore.ReadOnly = True
        Me.txtFreeDiskBefore.Size = New System.Drawing.Size(171, 47)
        Me.txtFreeDiskBefore.TabIndex = 24
        Me.txtFreeDiskBefore.Text = "txtFreeDiskBefore"
        '
        'pnlDelOptions
        '
        Me.pnlDelOptions.BackColor = System.Drawing.Color.LightYellow
        Me.pnlDelOptions.Controls.Add(Me.Panel5)
        Me.pnlDelOptions.Controls.Add(Me.Panel4)
        Me.pnlDelOptions.Controls.Add(Me.btnOptions)
        Me.pnlDelOptions.Controls.Add(Me.btnDelete)
        Me.pnlDelOptions.Controls.Add(Me.Label7)
        Me.pnlDelOptions.Controls.Add(Me.pnlDel)
        Me.pnlDelOptions.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlDelOptions.Location = New System.Drawing.Point(0, 64)
        Me.pnlDelOptions.Name = "pnlDelOptions"
        Me.pnlDelOptions.Size = New System.Drawing.Size(760, 200)
        Me.pnlDelOptions.TabIndex = 16
        '
        'Panel5
        '
        Me.Panel5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel5.Controls.Add(Me.Label3)
        Me.Panel5.Controls.Add(Me.PictureBox1)
        Me.Panel5.Location = New System.Drawing.Point(680, 96)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(71, 70)
        Me.Panel5.TabIndex = 24
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Green
        Me.Label3.Location = New System.Drawing.Point(0, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 17)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "DiskJanitor"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(8, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(54, 54)
        Me.PictureBox1.TabIndex = 24
        Me.PictureBox1.TabStop = False
        '
        'Panel4
        '
        Me.Panel4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel4.BackColor = System.Drawing.Color.Transparent
        Me.Panel4.Controls.Add(Me.txtTotalFilesAfter)
        Me.Panel4.Controls.Add(Me.Label14)
        Me.Panel4.Controls.Add(Me.Label10)
        Me.Panel4.Controls.Add(Me.Label11)
        Me.Panel4.Controls.Add(Me.lblFreeDiskBefore)
        Me.Panel4.Controls.Add(Me.txtTotalFilesBefore)
        Me.Panel4.Controls.Add(Me.txtFreeDiskBefore)
        Me.Panel4.Controls.Add(Me.Label4)
        Me.Panel4.Controls.Add(Me.Label5)
        Me.Panel4.Controls.Add(Me.lblFilesToDelete)
        Me.Panel4.Controls.Add(Me.txtDeleteFiles)
        Me.Panel4.Controls.Add(Me.txtFreeDiskAfter)
        Me.Panel4.Location = New System.Drawing.Point(397, 16)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(279, 176)
        Me.Panel4.TabIndex = 14
        '
        'txtTotalFilesAfter
        '
        Me.txtTotalFilesAfter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTotalFilesAfter.BackColor = System.Drawing.Color.LightYellow
        Me.txtTotalFilesAfter.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtTotalFilesAfter.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalFilesAfter.Location = New System.Drawing.Point(98, 84)
        Me.txtTotalFilesAfter.Name = "txtTotalFilesAfter"
        Me.txtTotalFilesAfter.Size = New System.Drawing.Size(171, 11)
        Me.txtTotalFilesAfter.TabIndex = 33
        Me.txtTotalFilesAfter.Text = "txtTotalFilesAfter"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.Label14.Location = New System.Drawing.Point(18, 83)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(73, 12)
        Me.Label14.TabIndex = 34
        Me.Label14.Text = "Total file list"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.Label10.Location = New System.Drawing.Point(18, 98)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(73, 12)
        Me.Label10.TabIndex = 31
        Me.Label10.Text = "Free disk space"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.Label11.Location = New System.Drawing.Point(18, 109)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(73, 12)
        Me.Label11.TabIndex = 30
        Me.Label11.Text = "(after)"
        '
        'lblFreeDiskBefore
        '
        Me.lblFreeDiskBefore.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.lblFreeDiskBefore.Location = New System.Drawing.Point(18, 9)
        Me.lblFreeDiskBefore.Name = "lblFreeDiskBefore"
        Me.lblFreeDiskBefore.Size = New System.Drawing.Size(73, 12)
        Me.lblFreeDiskBefore.TabIndex = 29
        Me.lblFreeDiskBefore.Text = "Free disk space"
        '
        'txtTotalFilesBefore
        '
        Me.txtTotalFilesBefore.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTotalFilesBefore.BackColor = System.Drawing.Color.LightYellow
        Me.txtTotalFilesBefore.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtTotalFilesBefore.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalFilesBefore.Location = New System.Drawing.Point(98, 57)
        Me.txtTotalFilesBefore.Name = "txtTotalFilesBefore"
        Me.txtTotalFilesBefore.Size = New System.Drawing.Size(171, 11)
        Me.txtTotalFilesBefore.TabIndex = 27
        Me.txtTotalFilesBefore.Text = "txtTotalFilesBefore"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.Label4.Location = New System.Drawing.Point(18, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(73, 12)
        Me.Label4.TabIndex = 29
        Me.Label4.Text = "(before)"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.Label5.Location = New System.Drawing.Point(18, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(73, 12)
        Me.Label5.TabIndex = 29
        Me.Label5.Text = "Total file list"
        '
        'lblFilesToDelete
        '
        Me.lblFilesToDelete.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilesToDelete.Location = New System.Drawing.Point(18, 69)
        Me.lblFilesToDelete.Name = "lblFilesToDelete"
        Me.lblFilesToDelete.Size = New System.Drawing.Size(73, 12)
        Me.lblFilesToDelete.TabIndex = 29
        Me.lblFilesToDelete.Text = "Files to delete"
        '
        'txtDeleteFiles
        '
        Me.txtDeleteFiles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDeleteFiles.BackColor = System.Drawing.Color.LightYellow
        Me.txtDeleteFiles.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDeleteFiles.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDeleteFiles.Location = New System.Drawing.Point(98, 69)
        Me.txtDeleteFiles.Name = "txtDeleteFiles"
        Me.txtDeleteFiles.Size = New System.Drawing.Size(171, 11)
        Me.txtDeleteFiles.TabIndex = 27
        Me.txtDeleteFiles.Text = "txtDeleteFiles"
        '
        'txtFreeDiskAfter
        '
        Me.txtFreeDiskAfter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFreeDiskAfter.BackColor = System.Drawing.Color.LightYellow
        Me.txtFreeDiskAfter.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtFreeDiskAfter.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFreeDiskAfter.Location = New System.Drawing.Point(98, 97)
        Me.txtFreeDiskAfter.Multiline = True
        Me.txtFreeDiskAfter.Name = "txtFreeDiskAfter"
        Me.txtFreeDiskAfter.Size = New System.Drawing.Size(171, 47)
        Me.txtFreeDiskAfter.TabIndex = 27
        Me.txtFreeDiskAfter.Text = "txtFreeDiskAfter"
        '
        'btnOptions
        '
        Me.btnOptions.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOptions.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnOptions.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOptions.Location = New System.Drawing.Point(680, 64)
        Me.btnOptions.Name = "btnOptions"
        Me.btnOptions.Size = New System.Drawing.Size(72, 20)
        Me.btnOptions.TabIndex = 29
        Me.btnOptions.Text = "Options..."
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.BackColor = System.Drawing.Color.LightYellow
        Me.btnDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnDelete.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnDelete.Image = CType(resources.GetObject("btnDelete.Image"), System.Drawing.Image)
        Me.btnDelete.Location = New System.Drawing.Point(680, 8)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(72, 45)
        Me.btnDelete.TabIndex = 28
        Me.btnDelete.Text = "&Delete"
        Me.btnDelete.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(24, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(111, 15)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "From this list of files..."
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlDel
        '
        Me.pnlDel.Controls.Add(Me.btnCheckall)
        Me.pnlDel.Controls.Add(Me.btnChecknone)
        Me.pnlDel.Controls.Add(Me.cboDelSize)
        Me.pnlDel.Controls.Add(Me.pnlOrder)
        Me.pnlDel.Controls.Add(Me.rbDelUse)
        Me.pnlDel.Controls.Add(Me.numDelUse)
        Me.pnlDel.Controls.Add(Me.numDelCount)
        Me.pnlDel.Controls.Add(Me.rbDelCount)
        Me.pnlDel.Controls.Add(Me.rbDelFree)
        Me.pnlDel.Controls.Add(Me.numDelFree)
        Me.pnlDel.Controls.Add(Me.Label8)
        Me.pnlDel.Controls.Add(Me.cboDelUse)
        Me.pnlDel.Controls.Add(Me.cboDelFree)
        Me.pnlDel.Controls.Add(Me.numDelSize)
        Me.pnlDel.Controls.Add(Me.rbDelSize)
        Me.pnlDel.Controls.Add(Me.btnSelect)
        Me.pnlDel.Controls.Add(Me.numDelAge)
        Me.pnlDel.Controls.Add(Me.cboDelAge)
        Me.pnlDel.Controls.Add(Me.rbDelAge)
        Me.pnlDel.Controls.Add(Me.rbDelAll)
        Me.pnlDel.Controls.Add(Me.Panel2)
        Me.pnlDel.Controls.Add(Me.Panel3)
        Me.pnlDel.Location = New System.Drawing.Point(16, 16)
        Me.pnlDel.Name = "pnlDel"
        Me.pnlDel.Size = New System.Drawing.Size(381, 178)
        Me.pnlDel.TabIndex = 2
        '
        'btnCheckall
        '
        Me.btnCheckall.BackColor = System.Drawing.SystemColors.Control
        Me.btnCheckall.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCheckall.Location = New System.Drawing.Point(106, 152)
        Me.btnCheckall.Name = "btnCheckall"
        Me.btnCheckall.Size = New System.Drawing.Size(95, 24)
        Me.btnCheckall.TabIndex = 25
        Me.btnCheckall.Text = "Check All"
        '
        'btnChecknone
        '
        Me.btnChecknone.BackColor = System.Drawing.SystemColors.Control
        Me.btnChecknone.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnChecknone.Location = New System.Drawing.Point(206, 152)
        Me.btnChecknone.Name = "btnChecknone"
        Me.btnChecknone.Size = New System.Drawing.Size(95, 24)
        Me.btnChecknone.TabIndex = 26
        Me.btnChecknone.Text = "Check None"
        '
        'cboDelSize
        '
        Me.cboDelSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDelSize.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDelSize.Items.AddRange(New Object() {"bytes", "KB", "MB", "GB"})
        Me.cboDelSize.Location = New System.Drawing.Point(196, 52)
        Me.cboDelSize.Name = "cboDelSize"
        Me.cboDelSize.Size = New System.Drawing.Size(80, 19)
        Me.cboDelSize.TabIndex = 15
        '
        'pnlOrder
        '
        Me.pnlOrder.Controls.Add(Me.Label9)
        Me.pnlOrder.Controls.Add(Me.rbOrderOldest)
        Me.pnlOrder.Controls.Add(Me.rbOrderBiggest)
        Me.pnlOrder.Controls.Add(Me.rbOrderSmallest)
        Me.pnlOrder.Location = New System.Drawing.Point(280, 79)
        Me.pnlOrder.Name = "pnlOrder"
        Me.pnlOrder.Size = New System.Drawing.Size(96, 64)
        Me.pnlOrder.TabIndex = 61
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(0, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(76, 15)
        Me.Label9.TabIndex = 11
        Me.Label9.Text = "In This Order..."
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'rbOrderOldest
        '
        Me.rbOrderOldest.Checked = True
        Me.rbOrderOldest.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbOrderOldest.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.rbOrderOldest.Location = New System.Drawing.Point(8, 13)
        Me.rbOrderOldest.Name = "rbOrderOldest"
        Me.rbOrderOldest.Size = New System.Drawing.Size(80, 16)
        Me.rbOrderOldest.TabIndex = 21
        Me.rbOrderOldest.TabStop = True
        Me.rbOrderOldest.Text = "Oldest First"
        '
        'rbOrderBiggest
        '
        Me.rbOrderBiggest.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbOrderBiggest.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.rbOrderBiggest.Location = New System.Drawing.Point(8, 31)
        Me.rbOrderBiggest.Name = "rbOrderBiggest"
        Me.rbOrderBiggest.Size = New System.Drawing.Size(80, 16)
        Me.rbOrderBiggest.TabIndex = 22
        Me.rbOrderBiggest.Text = "Biggest First"
        '
        'rbOrderSmallest
        '
        Me.rbOrderSmallest.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbOrderSmallest.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.rbOrderSmallest.Location = New System.Drawing.Point(8, 49)
        Me.rbOrderSmallest.Name = "rbOrderSmallest"
        Me.rbOrderSmallest.Size = New System.Drawing.Size(80, 16)
        Me.rbOrderSmallest.TabIndex = 23
        Me.rbOrderSmallest.Text = "Smallest First"
        '
        'rbDelUse
        '
        Me.rbDelUse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbDelUse.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.rbDelUse.Location = New System.Drawing.Point(9, 101)
        Me.rbDelUse.Name = "rbDelUse"
        Me.rbDelUse.Size = New System.Drawing.Size(116, 16)
        Me.rbDelUse.TabIndex = 10
        Me.rbDelUse.Text = "Limit file list to"
        '
        'numDelUse
        '
        Me.numDelUse.Location = New System.Drawing.Point(128, 99)
        Me.numDelUse.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numDelUse.Name = "numDelUse"
        Me.numDelUse.Size = New System.Drawing.Size(64, 20)
        Me.numDelUse.TabIndex = 17
        '
        'numDelCount
        '
        Me.numDelCount.Location = New System.Drawing.Point(128, 78)
        Me.numDelCount.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numDelCount.Name = "numDelCount"
        Me.numDelCount.Size = New System.Drawing.Size(64, 20)
        Me.numDelCount.TabIndex = 16
        '
        'rbDelCount
        '
        Me.rbDelCount.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbDelCount.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.rbDelCount.Location = New System.Drawing.Point(9, 80)
        Me.rbDelCount.Name = "rbDelCount"
        Me.rbDelCount.Size = New System.Drawing.Size(116, 16)
        Me.rbDelCount.TabIndex = 9
        Me.rbDelCount.Text = "Delete all except"
        '
        'rbDelFree
        '
        Me.rbDelFree.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbDelFree.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.rbDelFree.Location = New System.Drawing.Point(9, 123)
        Me.rbDelFree.Name = "rbDelFree"
        Me.rbDelFree.Size = New System.Drawing.Size(116, 16)
        Me.rbDelFree.TabIndex = 11
        Me.rbDelFree.Text = "Ensure free disk space"
        '
        'numDelFree
        '
        Me.numDelFree.Location = New System.Drawing.Point(128, 121)
        Me.numDelFree.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numDelFree.Name = "numDelFree"
        Me.numDelFree.Size = New System.Drawing.Size(64, 20)
        Me.numDelFree.TabIndex = 19
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(196, 81)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(64, 15)
        Me.Label8.TabIndex = 55
        Me.Label8.Text = "files"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboDelUse
        '
        Me.cboDelUse.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDelUse.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDelUse.Items.AddRange(New Object() {"bytes", "KB", "MB", "GB"})
        Me.cboDelUse.Location = New System.Drawing.Point(196, 100)
        Me.cboDelUse.Name = "cboDelUse"
        Me.cboDelUse.Size = New System.Drawing.Size(80, 19)
        Me.cboDelUse.TabIndex = 18
        '
        'cboDelFree
        '
        Me.cboDelFree.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDelFree.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDelFree.Items.AddRange(New Object() {"bytes", "KB", "MB", "GB"})
        Me.cboDelFree.Location = New System.Drawing.Point(196, 122)
        Me.cboDelFree.Name = "cboDelFree"
        Me.cboDelFree.Size = New System.Drawing.Size(80, 19)
        Me.cboDelFree.TabIndex = 20
        '
        'numDelSize
        '
        Me.numDelSize.Location = New System.Drawing.Point(128, 51)
        Me.numDelSize.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numDelSize.Name = "numDelSize"
        Me.numDelSize.Size = New System.Drawing.Size(64, 20)
        Me.numDelSize.TabIndex = 14
        '
        'rbDelSize
        '
        Me.rbDelSize.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbDelSize.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.rbDelSize.Location = New System.Drawing.Point(9, 53)
        Me.rbDelSize.Name = "rbDelSize"
        Me.rbDelSize.Size = New System.Drawing.Size(120, 16)
        Me.rbDelSize.TabIndex = 8
        Me.rbDelSize.Text = "Delete files bigger than"
        '
        'btnSelect
        '
        Me.btnSelect.BackColor = System.Drawing.SystemColors.Control
        Me.btnSelect.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSelect.Location = New System.Drawing.Point(6, 152)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(95, 24)
        Me.btnSelect.TabIndex = 24
        Me.btnSelect.Text = "Re-calc Checks"
        '
        'numDelAge
        '
        Me.numDelAge.Location = New System.Drawing.Point(128, 30)
        Me.numDelAge.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numDelAge.Name = "numDelAge"
        Me.numDelAge.Size = New System.Drawing.Size(64, 20)
        Me.numDelAge.TabIndex = 12
        '
        'cboDelAge
        '
        Me.cboDelAge.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDelAge.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDelAge.Items.AddRange(New Object() {"days", "weeks", "months", "years"})
        Me.cboDelAge.Location = New System.Drawing.Point(196, 31)
        Me.cboDelAge.Name = "cboDelAge"
        Me.cboDelAge.Size = New System.Drawing.Size(80, 19)
        Me.cboDelAge.TabIndex = 13
        '
        'rbDelAge
        '
        Me.rbDelAge.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbDelAge.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.rbDelAge.Location = New System.Drawing.Point(9, 32)
        Me.rbDelAge.Name = "rbDelAge"
        Me.rbDelAge.Size = New System.Drawing.Size(116, 16)
        Me.rbDelAge.TabIndex = 7
        Me.rbDelAge.Text = "Delete files older than"
        '
        'rbDelAll
        '
        Me.rbDelAll.Checked = True
        Me.rbDelAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbDelAll.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.rbDelAll.Location = New System.Drawing.Point(9, 11)
        Me.rbDelAll.Name = "rbDelAll"
        Me.rbDelAll.Size = New System.Drawing.Size(116, 16)
        Me.rbDelAll.TabIndex = 6
        Me.rbDelAll.TabStop = True
        Me.rbDelAll.Text = "Delete all files"
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Location = New System.Drawing.Point(5, 10)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(374, 64)
        Me.Panel2.TabIndex = 14
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.ForeColor = System.Drawing.Color.Black
        Me.Panel3.Location = New System.Drawing.Point(5, 72)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(374, 75)
        Me.Panel3.TabIndex = 66
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuTools, Me.mnuHelp})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileExit})
        Me.mnuFile.Text = "File"
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Index = 0
        Me.mnuFileExit.Text = "Exit"
        '
        'mnuTools
        '
        Me.mnuTools.Index = 1
        Me.mnuTools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuToolsOptions})
        Me.mnuTools.Text = "Tools"
        '
        'mnuToolsOptions
        '
        Me.mnuToolsOptions.Index = 0
        Me.mnuToolsOptions.Text = "Options..."
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 2
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelpRef, Me.mnuHelpAbout})
        Me.mnuHelp.Text = "Help"
        '
        'mnuHelpRef
        '
        Me.mnuHelpRef.Index = 0
        Me.mnuHelpRef.Text = "Reference"
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Index = 1
        Me.mnuHelpAbout.Text = "About"
        '
        'errFrmMain
        '
        Me.errFrmMain.ContainerControl = Me
        '
        'frmMain
        '
        Me.AllowDrop = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(760, 473)
        Me.Controls.Add(Me.lstvwResults)
        Me.Controls.Add(Me.sbarResults)
        Me.Controls.Add(Me.pnlDelOptions)
        Me.Controls.Add(Me.pnlSearch)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.mnuMain
        Me.MinimumSize = New System.Drawing.Size(688, 392)
        Me.Name = "frmMain"
        Me.Text = "DiskJanitor"
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSearch.ResumeLayout(False)
        Me.pnlDelOptions.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.pnlDel.ResumeLayout(False)
        Me.pnlOrder.ResumeLayout(False)
        CType(Me.numDelUse, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numDelCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numDelFree, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numDelSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numDelAge, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
