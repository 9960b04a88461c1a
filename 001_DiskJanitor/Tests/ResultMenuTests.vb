''' <summary>
''' The results' context menu, Help > Reference, the View and Browse buttons, drag and drop, and
''' closing during a search. Explorer is a recorder here, first on the PATH.
''' </summary>
Public Class ResultMenuTests
    Inherits AppTest

    Private strRoot As String
    Private explorer As ExplorerRecorder
    Private frm As frmMain

    <SetUp> Public Sub SearchOneFile()
        FirstStart()
        strRoot = NewFolder()
        MakeFile(strRoot & "/a.log", 5)
        explorer = New ExplorerRecorder(strRoot)
        frm = NewMainForm()
        Search(frm, strRoot, "a.log")
        ' Selecting the one found row gives the menu items and the double click below a target.
        Results(frm).Items(0).Selected = True
    End Sub

    <TearDown> Public Sub RestorePath()
        explorer.Dispose()
    End Sub

    <Test> Public Sub ExploreContainingFolderSelectsTheFile()
        ' The menu item is private, so Member reaches it by its field name.
        DirectCast(Member(frm, "_ctxtmnuResultsItemExplore"), MenuItem).PerformClick()
        ' Explorer must get /select, with the file path joined by a backslash, which opens the
        ' folder with the file picked out.
        Assert.That(explorer.Calls, Iz.EqualTo({"/select," & strRoot & "\a.log"}))
    End Sub

    <Test> Public Sub OptionsViewButtonsShowTheirFolders()
        WithOptions(frm, Sub(opt)
                             opt.txtLogFile.Text = "/srv/logs"
                             opt.btnLogView.PerformClick()
                             opt.txtMoveToFolder.Text = "/srv/moved files"
                             opt.btnDelView.PerformClick()
                             Click(opt, "Cancel")
                         End Sub)
        Assert.That(explorer.Calls, Iz.EquivalentTo({"/srv/logs", "/srv/moved files"}))
    End Sub

    <Test> Public Sub OpenDoubleClickAndReferenceShowTheCodesMessages()
        ' Open and the double click each end in an Access denied box for the file, and the
        ' reference guide is looked for beside the executable. The three boxes are answered OK in
        ' order.
        Dim seen As List(Of String) = Answering(Sub()
                                                    DirectCast(Member(frm, "_ctxtmnuResultsItemOpen"), MenuItem).PerformClick()
                                                    Run(frm, "lstvwResults_DoubleClick", Results(frm), EventArgs.Empty)
                                                    frm.mnuHelpRef.PerformClick()
                                                End Sub,
                                                Sub(f) Click(f, "OK"), Sub(f) Click(f, "OK"), Sub(f) Click(f, "OK"))

        Assert.That(seen, Iz.EqualTo({"Problem: Access denied", "Problem: Access denied",
                                      "Reference Guide: Couldn't find '" & Path.GetDirectoryName(Application.ExecutablePath) & "\DiskJanitor Reference.mht'"}))
    End Sub

    <Test> Public Sub BrowseReplacesTheLastFolderAndDropTakesTheDroppedFolder()
        Dim strHome As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        Directory.CreateDirectory(strHome & "/browse")
        ' Two folders are set and Browse works on the last one. OK on the unchanged choice leaves
        ' the whole text as it was.
        frm.txtFolder.Text = "/srv/first;" & strHome & "/browse"
        Answering(Sub() DirectCast(Named(frm, "btnBrowse"), Button).PerformClick(), Sub(f)
                                                                                       Pump(1000)
                                                                                       Click(f, "OK")
                                                                                   End Sub)
        Assert.That(frm.txtFolder.Text, Iz.EqualTo("/srv/first;" & strHome & "/browse"))

        Dim data As New DataObject(DataFormats.FileDrop, New String() {strRoot})
        Dim args As New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None)
        ' DragOver must allow Copy for a dropped folder, then DragDrop replaces the folder list
        ' with it.
        Run(frm, "frmMain_DragOver", frm, args)
        Run(frm, "frmMain_DragDrop", frm, args)
        Assert.That(args.Effect, Iz.EqualTo(DragDropEffects.Copy))
        Assert.That(frm.txtFolder.Text, Iz.EqualTo(strRoot))
    End Sub

    ''' <summary>
    ''' The window is closed, as its close box does, while the search goes on.
    ''' </summary>
    <Test> Public Sub ClosingDuringASearchStopsItSavesTheStatesAndClosesTheWindow()
        ' 150 subfolders keep the search running long enough for the close queued by Later to land
        ' during it.
        For i As Integer = 1 To 150
            MakeFile(strRoot & "/d" & i & "/f.log", 1)
        Next
        Dim lvwResults As ListView = Results(frm)
        Later(Sub() frm.Close())

        ' Search must return without throwing even though the window closes under it.
        Assert.DoesNotThrow(Sub() Search(frm, strRoot & "/", "f.log"))

        ' Fewer than 150 rows shows the search stopped early. The folder text was still saved to
        ' the machine hive's control settings.
        Assert.That(lvwResults.Items.Count, Iz.LessThan(150))
        Assert.That(ControlSetting("frmMain", "txtFolder"), Iz.EqualTo(strRoot & "/"))
        Assert.That(Application.OpenForms.Count, Iz.EqualTo(0))
    End Sub

End Class
