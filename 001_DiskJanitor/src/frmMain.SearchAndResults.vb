' Runs a file search over one or more folders and lists the matches in the results ListView, then
' lets the user sort, open or locate them and drop folders onto the form. A click on btnSearch
' calls SearchBegin. SearchBegin records each folder's drive space in arrDrvDrives and calls the
' recursive SearchDir, which adds rows and keeps the UI live with DoEvents. The button caption is
' the shared stop signal: a second click changes it to "&Stopping...", and SearchDir polls for
' that text and unwinds, marking the status bar "Stopped". strRootFolder, bFrozenList and
' bFrozenListOverride are shared with the result handlers.
Imports Ralvovex

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Declarations"

    Dim drvSelectionInitial As DriveStats
    ''' <summary>
    ''' Set by fClosing when the window is closed mid-search; SearchBegin checks it after the search
    ''' has unwound and calls Close again.
    ''' </summary>
    Dim bCloseAfterSearch As Boolean

#End Region

#Region "Startup and shutdown"

    'Performs work to set the state of controls
    Public Sub FormDefaults()
        ' Held False while the defaults below are written, and set True again before saved
        ' settings are loaded.
        bActiveControls = False

        'Set the default search folder
        txtFolder.Text = "%Temp%"
        txtSearchPattern.Text = "*.*"
        chkSubfolders.Checked = True

        'Set up the default deletion criteria and options
        rbDelAge.Checked = True
        ' The numbers are paired with the unit combos filled below, so the defaults read as 3 days
        ' of age and 5 MB for size, free space and use.
        numDelAge.Text = "3"
        numDelCount.Text = "50"
        numDelSize.Text = "5"
        numDelFree.Text = "5"
        numDelUse.Text = "5"


        rbOrderOldest.Checked = True

        ' Each combo is cleared before AddRange so that a second call to FormDefaults does not
        ' duplicate the unit lists; index 0 is "days" and index 2 is "MB".
        cboDelAge.Items.Clear()
        cboDelAge.Items.AddRange(New Object() {"days", "weeks", "months", "years"})
        cboDelAge.Text = cboDelAge.Items(0)
        cboDelFree.Items.Clear()
        cboDelFree.Items.AddRange(New Object() {"bytes", "KB", "MB", "GB"})
        cboDelFree.Text = cboDelFree.Items(2)
        cboDelSize.Items.Clear()
        cboDelSize.Items.AddRange(New Object() {"bytes", "KB", "MB", "GB"})
        cboDelSize.Text = cboDelSize.Items(2)
        cboDelUse.Items.Clear()
        cboDelUse.Items.AddRange(New Object() {"bytes", "KB", "MB", "GB"})
        cboDelUse.Text = cboDelUse.Items(2)

        bActiveControls = True
        Me.ActiveControl = txtFolder
        Me.AcceptButton = btnSearch

        ' Saved control state is loaded after the defaults are written, so any saved value
        ' replaces the default above.
        gApp.clsAppSettings.LoadControl(Me, Nothing)
        gApp.clsAppSettings.LoadContainedControls(Me, Nothing)

        ' The "?" placeholders stay until a search writes real figures into these boxes.
        txtFreeDiskBefore.Text = "?"
        txtTotalFilesBefore.Text = "?"
        txtDeleteFiles.Text = "?"
        txtTotalFilesAfter.Text = "?"
        txtFreeDiskAfter.Text = "?"
        btnSelect.BackColor = System.Drawing.SystemColors.Control

        'Reset drive data
        ReDim arrDrvDrives(0)
    End Sub

    Private Sub fClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Closing during a search clicks Stop first and cancels this close. SearchBegin closes the
        ' window again once the search has unwound, and the control states are saved then.
        If Strings.Left(btnSearch.Text, 5) = "&Stop" Then
            ' PerformClick enters SearchBegin's stop branch, which only changes the caption to
            ' "&Stopping..."; the search still running below this event sees that on its next poll
            ' and unwinds.
            btnSearch.PerformClick()
            bCloseAfterSearch = True
            e.Cancel = True
            Exit Sub
        End If

        'Preserve the state of controls
        gApp.clsAppSettings.SaveControl(Me)
        gApp.clsAppSettings.SaveContainedControls(Me)
    End Sub

#End Region

#Region "Search and select"

    Private Sub btnUpdir_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        txtFolder.Text = clsStringUtils.StringBefore(txtFolder.Text, "\", True, 1)
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim intPosn As Integer
        Dim strPath As String
        Dim arrFolders() As String
        ' Only the last semicolon-separated folder is replaced by the dialog's choice, e.g.
        ' "C:\a;D:\b" keeps C:\a and swaps D:\b; an empty box splits into one empty entry at index
        ' 0.
        arrFolders = Split(txtFolder.Text, ";")
        intPosn = arrFolders.GetUpperBound(0)
        strPath = arrFolders(intPosn)
        ' The dialog opens on whatever GetDeepestExistingFolder returns for that last entry.
        strPath = clsFileUtils.GetDeepestExistingFolder(strPath)

        With FolderBrowserDialog1
            .SelectedPath = strPath
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                arrFolders(intPosn) = FolderBrowserDialog1.SelectedPath
                txtFolder.Text = Join(arrFolders, ";")
            End If
        End With
    End Sub

    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        SearchBegin()

    End Sub

    ''' <summary>
    ''' Acts as both start and stop: with a "&amp;Stop" caption it only changes the caption, and
    ''' otherwise it runs the whole search, including every folder, selection and button reset.
    ''' </summary>
    Public Sub SearchBegin()
        Dim bShowSubDirs As Boolean
        Dim strDir As String
        Dim diSearchFolder As System.IO.DirectoryInfo
        Dim lvwItem As ListViewItem
        Dim frm As frmTimedMessage
        Dim strMsg As String

        ' Left(5) matches both "&Stop..." and "&Stopping...", so further clicks while stopping
        ' simply set "&Stopping..." again.
        If Strings.Left(btnSearch.Text, 5) = "&Stop" Then
            'Turn off glow
            btnSearch.Text = "&Stopping..."
            btnSearch.BackColor = pnlSearch.BackColor
        Else
            ' The subfolder choice is read once, so toggling the checkbox mid-search has no effect
            ' on this run.
            bShowSubDirs = chkSubfolders.Checked

            ' The caption is switched before any work, so a click processed during a later
            ' DoEvents re-enters here and takes the stop branch.
            btnSearch.Text = "&Stop..."
            btnSearch.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("DiskJanitor.searching.gif"))
            ReDim arrDrvDrives(0)
            strSearchWarnings = ""
            lstvwResults.Items.Clear()
            btnDelete.Enabled = True
            txtFreeDiskBefore.Text = ""
            txtFreeDiskAfter.Text = ""
            txtFreeDiskBefore.ScrollBars = ScrollBars.None
            txtFreeDiskAfter.ScrollBars = ScrollBars.None
            sbarResults.Panels(1).Text = ""
            sbarResults.Panels(0).Text = "Searching..."

            ' The sorter is removed so rows stay in discovery order while they are added; a column
            ' click installs a new one.
            lstvwResults.ListViewItemSorter = Nothing
            lstvwResults.Sorting = Windows.Forms.SortOrder.None

            If txtFolder.Text = "" Then
                txtFolder.Text = "C:\"
            End If
            Dim arrFolders() As String
            arrFolders = Split(txtFolder.Text, ";")
            ' Several folders give bRelPaths False, so rows keep full directories and
            ' strRootFolder becomes ""; a single folder gives relative paths rooted at that
            ' folder.
            Dim bMultipleFolders As Boolean = arrFolders.GetUpperBound(0) > 0
            For Each strDir In arrFolders
                ' A bare drive such as "D:" becomes "D:\" so the drive root is searched rather
                ' than the drive's current directory.
                If strDir.Length = 2 AndAlso strDir.EndsWith(":") Then
                    strDir += "\"
                End If
                If strDir <> "" Then
                    ' Environment variables are expanded here, which is how the default "%Temp%"
                    ' becomes a real path before the existence check.
                    strDir = clsStringUtils.ExpandEnvVars(strDir)

                    If System.IO.Directory.Exists(strDir) Then
                        diSearchFolder = New IO.DirectoryInfo(strDir)

                        'Save state for this search drive
                        ReDim Preserve arrDrvDrives(arrDrvDrives.GetUpperBound(0) + 1)
                        arrDrvDrives(UBound(arrDrvDrives)).strPath = diSearchFolder.Root.ToString
                        arrDrvDrives(UBound(arrDrvDrives)).dblFreeBytes = clsUtils.GetSpaceFree(strDir)
                        arrDrvDrives(UBound(arrDrvDrives)).dblTotalBytes = clsUtils.GetSpaceTotal(strDir)

                        'Record the information in the free disk before box
                        txtFreeDiskBefore.Text &= clsFileSize.FormatBytes(clsUtils.GetSpaceFree(strDir))
                        txtFreeDiskBefore.Text &= " of "
                        txtFreeDiskBefore.Text &= clsFileSize.FormatBytes(clsUtils.GetSpaceTotal(strDir))
                        txtFreeDiskBefore.Text &= " ("
                        txtFreeDiskBefore.Text &= diSearchFolder.Root.ToString
                        txtFreeDiskBefore.Text &= ")"
                        ' Trace: after two folders the box holds two lines, and the third folder's
                        ' line makes three, so the scrollbar appears from the third folder on.
                        If txtFreeDiskBefore.Lines.Length > 2 Then
                            txtFreeDiskBefore.ScrollBars = ScrollBars.Vertical
                        End If
                        txtFreeDiskBefore.Text &= Environment.NewLine

                        Me.Cursor = Cursors.WaitCursor
                        ' Cleared so SearchDir may freeze the list again for this folder even if
                        ' the user unfroze it during the previous one.
                        bFrozenListOverride = False
                        drvSelectionSize.dblTotalBytes = 0
                        SearchDir(diSearchFolder, txtSearchPattern.Text, drvSelectionSize.dblTotalBytes, strFindinFile, strDir, False, Not bMultipleFolders, bShowSubDirs)
                        Me.Cursor = Cursors.Arrow

                        ' Count and total are rebuilt from every row in the list, which is cleared
                        ' only at search start, so with several folders the figures are
                        ' cumulative; sizes are parsed back from the formatted size column.
                        drvSelectionSize.lngFileCount = lstvwResults.Items.Count
                        drvSelectionSize.dblTotalBytes = 0
                        For Each lvwItem In lstvwResults.Items
                            drvSelectionSize.dblTotalBytes += clsFileSize.FormatBytesToNumber(lvwItem.SubItems(2).Text)
                        Next
                        txtTotalFilesBefore.Text = clsFileSize.FormatBytes(drvSelectionSize.dblTotalBytes) & " (" & Format(drvSelectionSize.lngFileCount, "#,##0") & " files)"

                        Application.DoEvents()

                        bFrozenListOverride = False
                        ' SearchDir raises bFrozenList after more than 100 rows; EndUpdate is
                        ' called here only when that flag is set.
                        If bFrozenList Then
                            lstvwResults.EndUpdate()
                            bFrozenList = False
                        End If

                        Application.DoEvents()
                        ' SearchDir writes "Stopped" into panel 0 when it sees the stop caption,
                        ' which ends the loop over the remaining folders.
                        If sbarResults.Panels(0).Text = "Stopped" Then Exit For

                    Else
                        ' Each missing folder is appended to strSearchWarnings and the loop moves
                        ' on to the next folder.
                        strSearchWarnings &= "Directory not found: '" & strDir & "'"

                        'Show a warning message
                        If Environment.UserInteractive Then
                            frm = New frmTimedMessage()
                            frm.Text = "Disk Janitor"
                            strMsg = "Warning:" & Environment.NewLine
                            strMsg &= "" & Environment.NewLine
                            strMsg &= "Directory not found:" & vbCrLf & "'" & strDir & "'"
                            frm.SetInfo(strMsg, "OK", "Cancel")
                            frm.TimerStart(5)
                            frm.ShowDialog()
                            frm.Dispose()
                            frm = Nothing
                        End If
                    End If
                End If
            Next
            ' After the loop strDir holds the last expanded entry, which for a single folder is
            ' the same root SearchDir used for relative paths.
            If bMultipleFolders Then
                strRootFolder = ""
            Else
                strRootFolder = strDir
            End If

            ' A "Stopped" status is left in place so the user can see that the results are
            ' partial.
            If sbarResults.Panels(0).Text <> "Stopped" Then
                sbarResults.Panels(0).Text = "Finished"
                sbarResults.Panels(2).Text = ""
            End If
            ' Selections are made and recalculated on the final list, whether the search finished
            ' or was stopped.
            MakeSelections()
            RecalcSelections()

            'Turn off glow
            btnSearch.BackColor = pnlSearch.BackColor

            btnDelete.BackColor = Color.Tomato
            btnDelete.Focus()

            btnSearch.Text = "&Search"
            btnSearch.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("DiskJanitor.search.png"))
            ' When fClosing cancelled a close, this closes again; the caption is now "&Search", so
            ' fClosing saves the control state this time.
            If bCloseAfterSearch Then Me.Close()
        End If


    End Sub

    ''' <summary>
    ''' Recursive: for each pattern it lists matching subfolders when no text search is active and
    ''' bShowDirs is set, then matching files, optionally filtered by content. After that it
    ''' recurses into every subfolder, not just matching ones, when bIncludeSubDirs is set.
    ''' </summary>
    Public Sub SearchDir(ByVal diSearchFolder As System.IO.DirectoryInfo, _
                            ByVal strPatterns As String, _
                            ByRef dblTotalSize As Long, _
                            Optional ByVal strFindinFile As String = "", _
                            Optional ByVal strRootFolder As String = "", _
                            Optional ByVal bShowDirs As Boolean = True, _
                            Optional ByVal bRelPaths As Boolean = False, _
                            Optional ByVal bIncludeSubDirs As Boolean = True)

        Dim diSearchSubFolder As System.IO.DirectoryInfo
        Dim diSubfolders As System.IO.DirectoryInfo()
        Dim fiFile As System.IO.FileInfo
        Dim fiFiles As System.IO.FileInfo()
        Dim intPatternCount, i As Integer
        Dim arrPatterns() As String
        Dim strLookFor, strRelPath As String

        ' Checked on entry so that, once stopping, every pending recursive call returns at once
        ' and the whole tree unwinds.
        If btnSearch.Text = "&Stopping..." Then
            Try
                sbarResults.Panels(0).Text = "Stopped"
            Catch ex As Exception
                'Probably pending... ignore.
            End Try
            Exit Sub
        End If
        ' These summary boxes are blanked on every folder visited, and SearchBegin refills them
        ' afterwards.
        txtFreeDiskAfter.Text = ""
        txtTotalFilesBefore.Text = ""
        txtTotalFilesAfter.Text = ""
        txtDeleteFiles.Text = ""

        ' Trace: root "C:\Temp" and folder "C:\Temp\a\b" give "\a\b"; the root itself gives ""; an
        ' empty root gives the full path.
        strRelPath = Mid$(diSearchFolder.FullName, Len(strRootFolder) + 1)
        sbarResults.Panels(2).Text = diSearchFolder.FullName
        Application.DoEvents()

        ' Each pattern is searched on its own, so a file matching two patterns is added once per
        ' pattern.
        arrPatterns = Split(strPatterns, ";")
        intPatternCount = arrPatterns.GetUpperBound(0)
        For i = 0 To intPatternCount
            strLookFor = arrPatterns(i)
            If strLookFor = "" Then
                ' An empty pattern matches everything, and a pattern without "*" is wrapped as a
                ' substring match, e.g. "log" becomes "*log*".
                strLookFor = "*"
            ElseIf strLookFor.IndexOf("*") = -1 Then
                strLookFor = "*" & strLookFor & "*"
            End If

            'Search through subdirectories, if so desired
            If strFindinFile = "" And bShowDirs Then
                Dim lviThis As ListViewItem
                Try
                    ' Folders that can't be listed, e.g. for lack of access, yield Nothing and are
                    ' skipped rather than stopping the search.
                    diSubfolders = diSearchFolder.GetDirectories(strLookFor)
                Catch ex As Exception
                    diSubfolders = Nothing
                End Try
                If Not diSubfolders Is Nothing Then
                    For Each diSearchSubFolder In diSubfolders
                        lviThis = New ListViewItem()
                        lviThis.Text = diSearchSubFolder.Name
                        ' Image index 0 marks a folder row; lstvwResults_SelectedIndexChanged
                        ' relies on it to skip reading folder content.
                        lviThis.ImageIndex = 0 'Show a folder icon
                        If bRelPaths Then
                            lviThis.SubItems.Add(strRelPath)
                        Else
                            lviThis.SubItems.Add(diSearchSubFolder.Parent.ToString)
                        End If
                        ' Columns are 0 name, 1 path, 2 size text (blank for folders), 3 date and
                        ' 4 blank, which matches the column types in lstvwResults_ColumnClick.
                        lviThis.SubItems.Add("")
                        lviThis.SubItems.Add(diSearchSubFolder.LastWriteTime)
                        lviThis.SubItems.Add("") 'blank fileinfo object
                        lstvwResults.Items.Add(lviThis)
                        sbarResults.Panels(1).Text = Format(lstvwResults.Items.Count, "#,###,##0")
                        Application.DoEvents()
                        ' Polls the stop caption after each folder row, since the DoEvents above
                        ' may have processed a Stop click.
                        If btnSearch.Text = "&Stopping..." Then
                            Try
                                sbarResults.Panels(0).Text = "Stopped"
                            Catch ex As Exception
                                'Probably pending... ignore.
                            End Try
                            Exit Sub
                        End If
                    Next diSearchSubFolder
                End If
            End If

            Try
                fiFiles = diSearchFolder.GetFiles(strLookFor)
            Catch ex As Exception
                fiFiles = Nothing
            End Try

            If Not fiFiles Is Nothing Then
                Dim bFound As Boolean
                For Each fiFile In fiFiles
                    If strFindinFile <> "" Then
                        Dim fsFile As IO.FileStream

                        bFound = False
                        Try
                            fsFile = fiFile.OpenRead()
                            ' ReDim (4096) gives 4097 bytes; the decoder keeps state across reads,
                            ' so a multi-byte character split between chunks is completed in the
                            ' next one.
                            Dim byteBuffer(4096) As Byte
                            Dim encoder As New System.Text.UTF8Encoding(True)
                            Dim decoder As System.Text.Decoder = encoder.GetDecoder()
                            Dim charBuffer(encoder.GetMaxCharCount(byteBuffer.Length)) As Char
                            Dim intRead As Integer
                            Dim str As String
                            Dim strTail As String = ""
                            ' Reads in chunks and stops at the first chunk that contains the text.
                            ' Only the bytes read are decoded, and each chunk is searched after the
                            ' end of the one before, so text across a chunk boundary is found too.
                            ' A file that can't be opened or read counts as not matching.
                            intRead = fsFile.Read(byteBuffer, 0, byteBuffer.Length())
                            While intRead > 0 And Not bFound
                                ' Trace for "abc": the tail keeps the last 2 characters, so a
                                ' chunk ending "…ab" followed by one starting "c…" is joined as
                                ' "abc…" and found.
                                str = strTail & New String(charBuffer, 0, decoder.GetChars(byteBuffer, 0, intRead, charBuffer, 0))
                                If InStr(str, strFindinFile) > 0 Then
                                    bFound = True
                                End If
                                ' For a one-character search the tail length is 0, so no overlap
                                ' is carried.
                                strTail = Strings.Right(str, strFindinFile.Length - 1)
                                Application.DoEvents()
                                ' After Close, the following Read throws, and the Catch turns that
                                ' into a non-match for this file.
                                If btnSearch.Text = "&Stopping..." Then
                                    fsFile.Close()
                                    sbarResults.Panels(0).Text = "Stopped"
                                End If
                                intRead = fsFile.Read(byteBuffer, 0, byteBuffer.Length())
                            End While
                            fsFile.Close()
                        Catch
                            bFound = False
                        End Try
                    Else
                        ' Without a text filter, every file matching the name pattern is listed.
                        bFound = True
                    End If

                    If bFound Then
                        Dim lviThis As New ListViewItem()
                        lviThis.Text = fiFile.Name
                        lviThis.ImageIndex = 1 'Show a page icon
                        If bRelPaths Then
                            lviThis.SubItems.Add(strRelPath)
                        Else
                            lviThis.SubItems.Add(fiFile.DirectoryName)
                        End If
                        ' The size is stored as formatted text; SearchBegin parses it back with
                        ' FormatBytesToNumber to total the results.
                        lviThis.SubItems.Add(clsFileSize.FormatBytes(fiFile.Length))
                        dblTotalSize += fiFile.Length
                        lviThis.SubItems.Add(fiFile.LastWriteTime)
                        lviThis.SubItems.Add("") 'blank fileinfo object
                        lstvwResults.Items.Add(lviThis)
                        sbarResults.Panels(1).Text = Format(lstvwResults.Items.Count, "#,###,##0")
                        Application.DoEvents()
                        ' The list is marked frozen once it passes 100 rows, unless the user has
                        ' clicked it during this folder, which sets the override.
                        If Not bFrozenList AndAlso Not bFrozenListOverride AndAlso lstvwResults.Items.Count > 100 Then
                            bFrozenList = True
                        End If
                    End If
                Next fiFile
            End If

        Next

        ' Recursion ignores the patterns and walks every readable subfolder, passing the same root
        ' so relative paths stay relative to the top folder.
        If bIncludeSubDirs Then
            'Recurse into Subdirectories
            Try
                diSubfolders = diSearchFolder.GetDirectories()
            Catch ex As Exception
                diSubfolders = Nothing
            End Try
            If Not diSubfolders Is Nothing Then
                For Each diSearchSubFolder In diSubfolders
                    SearchDir(diSearchSubFolder, strPatterns, dblTotalSize, strFindinFile, strRootFolder, bShowDirs, bRelPaths, True)
                    Application.DoEvents()
                Next diSearchSubFolder
            End If
        End If

    End Sub

    Private Sub txtSearchPattern_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearchPattern.TextChanged
        Me.AcceptButton = btnSearch 'So Enter works to search, not delete.
    End Sub

#End Region

#Region "Result sorting"

    ''' <summary>
    ''' lstvwResults.Tag holds "column|A" or "column|D". Trace: clicking column 2 gives "2|A",
    ''' clicking it again gives "2|D", and a third click gives "2|A"; another column always starts
    ''' ascending. An unset Tag compares equal to "" in VB.
    ''' </summary>
    Private Sub lstvwResults_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstvwResults.ColumnClick
        Dim order As SortOrder
        Dim strTagInfo() As String
        Dim intType As clsListViewSorter.SortTypeEnum

        'If the column is the same as last time, toggle the descending property
        If lstvwResults.Tag = "" Then
            order = SortOrder.Ascending
        Else
            strTagInfo = Split(lstvwResults.Tag, "|")
            If CStr(e.Column) <> strTagInfo(0) Then
                order = SortOrder.Ascending
            ElseIf strTagInfo(1) = "A" Then
                order = SortOrder.Descending
            Else
                order = SortOrder.Ascending
            End If
        End If
        'Save the sort ordering instructions
        lstvwResults.Tag = CStr(e.Column) & "|" & IIf(order = SortOrder.Ascending, "A", "D")

        ' Columns without a case keep intType at StringCol and sort as strings.
        Select Case e.Column
            Case 0 : intType = clsListViewSorter.SortTypeEnum.StringCol
            Case 1 : intType = clsListViewSorter.SortTypeEnum.StringCol
            Case 2 : intType = clsListViewSorter.SortTypeEnum.FileSizeCol
            Case 3 : intType = clsListViewSorter.SortTypeEnum.DateCol
        End Select

        ' Assigning a new sorter re-sorts the rows right away by the chosen column type and order.
        lstvwResults.ListViewItemSorter = New clsListViewSorter(e.Column, intType, order)

    End Sub

    ''' <summary>
    ''' For a file row it reads the file in 1025-byte chunks, stopping at the first chunk that
    ''' contains strFindinFile (ignoring case) or at end of file, and records whether that chunk is
    ''' the file's start and end.
    ''' </summary>
    Private Sub lstvwResults_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstvwResults.SelectedIndexChanged
        Dim intImageIndex As Int32
        Dim strName As String
        Dim strPath As String

        If lstvwResults.SelectedItems.Count > 0 Then
            'Select the first item
            With lstvwResults.SelectedItems.Item(0)
                intImageIndex = .ImageIndex
                strName = .Text
                ' The path here is joined directly from strRootFolder, the path column and the
                ' name, without CompilePath's separator handling.
                strPath = strRootFolder & .SubItems(1).Text & "\" & strName
            End With

            'Extract some context from the file content
            If intImageIndex <> 0 Then
                'A document will have a file size and so not an icon of 0
                Try
                    Dim bContextExists, bBeginningFound, bEndingFound, bAllOK As Boolean
                    Dim byteBuffer() As Byte, byteBufferNext() As Byte
                    Dim strContext As String
                    Dim strPrefix As String
                    Dim fiFinal As System.IO.FileInfo
                    Dim fsFinal As IO.FileStream

                    ' bContextExists is True only before the first chunk, so reading a second
                    ' chunk clears bBeginningFound; a match in chunk 1 keeps it True, and a match
                    ' in chunk 3 does not.
                    bContextExists = True
                    bBeginningFound = True
                    bEndingFound = False
                    fiFinal = New IO.FileInfo(strPath)
                    Dim encoder As New System.Text.UTF8Encoding(True)
                    fsFinal = fiFinal.OpenRead()
                    ReDim byteBuffer(1024)
                    ReDim byteBufferNext(0)

                    Dim intCount As Integer
                    Dim bContinue As Boolean = True
                    While bContinue And Not bAllOK
                        intCount = fsFinal.Read(byteBuffer, 0, byteBuffer.Length())
                        If intCount > 0 Then
                            strContext = encoder.GetString(byteBuffer, 0, intCount)
                            If InStr(strContext, strFindinFile, CompareMethod.Text) > 0 Then
                                bAllOK = True
                            End If
                            Application.DoEvents()
                            If bContextExists Then
                                bContextExists = False
                            Else
                                bBeginningFound = False
                            End If
                        Else
                            bContinue = False
                        End If
                    End While

                    ' One extra byte is read after the loop; getting 0 back means the kept chunk
                    ' reaches the end of the file.
                    If fsFinal.Read(byteBufferNext, 0, byteBufferNext.Length()) = 0 Then
                        bEndingFound = True
                    End If

                    fsFinal.Close()

                    'Reformat the extracted file content to be used in rich text
                    strPrefix = "\par "
                    ' Backslashes are escaped first so that the backslashes added for braces and
                    ' \par are not doubled again.
                    strContext = Replace(strContext, "\", "\\")
                    strContext = Replace(strContext, "{", "\{")
                    strContext = Replace(strContext, "}", "\}")
                    ' CRLF is replaced before lone CR and LF so a Windows line break becomes a
                    ' single \par, not two.
                    strContext = Replace(strContext, vbCrLf, strPrefix)
                    strContext = Replace(strContext, vbCr, strPrefix)
                    strContext = Replace(strContext, vbLf, strPrefix)
                    ' Matching ignores case, but the inserted text is strFindinFile as typed, so
                    ' the file's own casing of the match is replaced.
                    strContext = Replace(strContext, strFindinFile, "\cf1 \b " & strFindinFile & "\b0 \cf0 ", 1, -1, CompareMethod.Text)
                    Dim strFirst, strLast As String
                    strFirst = ""
                    strLast = ""
                    If Not bBeginningFound Then
                        ' In RTF \fs counts half-points, so the ellipsis is 28 pt in colour 2
                        ' before the text returns to 8 pt.
                        strFirst = "\cf2\fs56 ...\fs16\cf00 "
                    End If
                    If Not bEndingFound Then
                        strLast = "\cf2\fs56 ...\fs16\cf0 "
                    End If
                Catch ex As Exception
                    'Couldn't open the file
                End Try
            End If
        End If
    End Sub

    Private Sub lstvwResults_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstvwResults.MouseUp
        If e.Button = MouseButtons.Right Then 'Catch the right-mouse button only
            ' The menu opens only when the right click lands on a row; clicks on empty space show
            ' nothing.
            If Not lstvwResults.GetItemAt(e.X, e.Y) Is Nothing Then
                ctxtmnuResults.Show(lstvwResults, New Point(e.X, e.Y))
            End If
        End If
    End Sub

    Private Sub ctxtmnuResultsItemExplore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxtmnuResultsItemExplore.Click
        If lstvwResults.SelectedItems.Count > 0 Then
            Dim intImageIndex As Int32
            Dim strPath As String
            Dim prs As Process

            'Select the first item
            With lstvwResults.SelectedItems.Item(0)
                intImageIndex = .ImageIndex
                strPath = CompilePath(strRootFolder, .SubItems(1).Text, .Text)
            End With

            prs = New Process()
            prs.StartInfo.FileName = "explorer.exe"
            ' Quotes are stripped from the path so it cannot break the quoted argument, giving
            ' e.g. /select,"C:\Temp\a\x.txt".
            prs.StartInfo.Arguments = " /select,""" & strPath.Replace("""", "") & """"
            prs.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            prs.Start()
        End If
    End Sub

    Private Sub ctxtmnuResultsItemOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxtmnuResultsItemOpen.Click
        OpenItem()
    End Sub

    ''' <summary>
    ''' Starts the first selected row's path by its file association; a failure such as a missing
    ''' file or no associated program is reported in a message box.
    ''' </summary>
    Private Sub OpenItem()
        If lstvwResults.SelectedItems.Count > 0 Then
            Dim intImageIndex As Int32
            Dim strPath As String
            Dim prs As Process

            'Select the first item
            With lstvwResults.SelectedItems.Item(0)
                intImageIndex = .ImageIndex
                strPath = CompilePath(strRootFolder, .SubItems(1).Text, .Text)
            End With

            prs = New Process()
            prs.StartInfo.FileName = strPath
            prs.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            Try
                prs.Start()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Problem", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Trace: ("C:\Temp", "\a\b", "x.txt") gives "C:\Temp\a\b\x.txt"; ("C:\Temp", "", "x.txt")
    ''' gives "C:\Temp\x.txt"; with an empty root, as in multi-folder mode, the full path column
    ''' becomes the root.
    ''' </summary>
    Private Function CompilePath(ByVal strRoot As String, ByVal strSub As String, ByVal strFile As String) As String
        If strRoot = "" Then
            strRoot = strSub
            strSub = ""
        End If
        If Not strRoot.EndsWith("\") Then
            strRoot &= "\"
        End If
        If strSub <> "" Then
            ' A path column of just "\" is a row in the root folder itself, so it adds nothing
            ' between root and name.
            If strSub = "\" Then
                strSub = ""
            Else
                If strSub.StartsWith("\") Then
                    strSub = strSub.Substring(1)
                End If
                If Not strSub.EndsWith("\") Then
                    strSub &= "\"
                End If
            End If
        End If
        CompilePath = strRoot & strSub & strFile
    End Function

#End Region

#Region "Folder drag & drop"

    Private Sub frmMain_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragOver
        ' Only file drops are accepted; other data leaves the effect at None, so no drop is
        ' offered.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    ''' <summary>
    ''' Each dropped item overwrites the folder box, so only the last one counts.
    ''' </summary>
    Private Sub frmMain_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim files() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
            Dim intIndex As Integer

            For intIndex = 0 To files.Length - 1
                'Take only the last deepest folder value
                txtFolder.Text = clsFileUtils.GetDeepestExistingFolder(files(intIndex))
            Next
        End If
    End Sub

    Private Sub txtFolder_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtFolder.DragOver
    End Sub

#End Region

#Region "Buttons"

    Private Sub btnAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAbout.Click
        gApp.clsProdkey.ShowRegForm(False)
    End Sub

    Private Sub lstvwResults_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstvwResults.DoubleClick
        OpenItem()
    End Sub

    Private Sub lstvwResults_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstvwResults.Click
        ' The first click on a frozen list unfreezes it and sets the override, so SearchDir won't
        ' freeze it again until SearchBegin clears the override for the next folder.
        If bFrozenList Then
            bFrozenList = False
            bFrozenListOverride = True
            lstvwResults.EndUpdate()
        End If
    End Sub

    ''' <summary>
    ''' The button and the Tools menu item both open the same options dialog through ShowOptions.
    ''' </summary>
    Private Sub btnOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOptions.Click
        ShowOptions()
    End Sub

    Private Sub mnuToolsOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolsOptions.Click
        ShowOptions()
    End Sub

#End Region
End Class
