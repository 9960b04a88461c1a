Imports Ralvovex

''' <summary>
''' clsUtils' other public helpers.
''' </summary>
Public Class UtilsTests

    <Test> Public Sub DiskSpaceComesFromTheFileSystemAndABadPathThrows()
        Dim drv As New DriveInfo("/")
        Assert.That(clsUtils.GetSpaceTotal("/"), Iz.EqualTo(drv.TotalSize))
        ' Free space can change between the two reads, so a margin of 100 000 000 bytes is
        ' allowed. The total size must match exactly.
        Assert.That(clsUtils.GetSpaceFree("/"), Iz.EqualTo(drv.TotalFreeSpace).Within(100000000))
        Assert.That(Sub() clsUtils.GetSpaceFree("/no/such/folder"), Throws.Exception.With.Message.EqualTo("Invalid or unreadable drive :/no/such/folder"))
    End Sub

    <Test> Public Sub ModAddWrapsBothWays()
        ' Values wrap within the inclusive range from the first to the second argument. In the
        ' range 1 to 12, 12 + 1 wraps to 1.
        Assert.That(clsUtils.ModAdd(1, 12, 12, 1), Iz.EqualTo(1))
        ' The range 0 to 9 holds 10 values. 2 − 5 = −3, and adding 10 gives 7.
        Assert.That(clsUtils.ModAdd(0, 9, 2, -5), Iz.EqualTo(7))
        ' The range −12 to 15 holds 28 values. −10 + 30 = 20, and subtracting 28 gives −8.
        Assert.That(clsUtils.ModAdd(-12, 15, -10, 30), Iz.EqualTo(-8))
        ' Here the value wraps more than once: 4 − 25 = −21, and adding 10 three times gives 9.
        Assert.That(clsUtils.ModAdd(0, 9, 4, -25), Iz.EqualTo(9))
    End Sub

    <Test> Public Sub HexNullsAndEncodeDecode()
        Assert.That(clsUtils.ByteArrayToHexString({1, 171, 255}), Iz.EqualTo("01ABFF"))
        ' The start index is 1 and the count is 1, so only the byte 171 is converted, giving "AB".
        ' Digits are uppercase, with two per byte.
        Assert.That(clsUtils.ByteArrayToHexString({1, 171, 255}, 1, 1), Iz.EqualTo("AB"))
        Assert.That(clsUtils.RemoveNull("abc" & vbNullChar), Iz.EqualTo("abc"))
        Assert.That(clsUtils.RemoveNull(vbNullChar), Iz.EqualTo(""))
        Dim strCoded As String = clsUtils.Encode("Disk Janitor 2026", 7, "zz")
        Assert.That(strCoded, Iz.Not.Contains("Janitor"))
        Assert.That(clsUtils.Decode(strCoded, 7, "zz"), Iz.EqualTo("Disk Janitor 2026"))
        Assert.That(clsUtils.Decode(clsUtils.Encode("Zz9")), Iz.EqualTo("Zz9"))
    End Sub

    <Test> Public Sub ConversionsFallBackInsteadOfThrowing()
        Assert.That({clsUtils.ToDouble("3.5"), clsUtils.ToDouble("x")}, Iz.EqualTo({3.5, 0}))
        ' A text that isn't a date gives Nothing, which is Date's default, rather than an
        ' exception.
        Assert.That({clsUtils.ToDate("2026-01-02"), clsUtils.ToDate("x")}, Iz.EqualTo({#1/2/2026#, Nothing}))
        ' ToBoolean is expected to return the strings "True" and "False", not Boolean values.
        Assert.That({clsUtils.ToBoolean(1), clsUtils.ToBoolean("x")}, Iz.EqualTo({"True", "False"}))
        ' The test expects Nothing to stay Nothing and a plain Object to give "", not the object's
        ' type name.
        Assert.That({clsUtils.ToString2(5), clsUtils.ToString2(Nothing), clsUtils.ToString2(New Object)}, Iz.EqualTo({"5", Nothing, ""}))
    End Sub

    <Test> Public Sub ListComparePercentAndProgressBar()
        Dim strSummary As String = Nothing
        ' The test expects items only in the first list to be reported as "(added)" and items only
        ' in the second as "(removed)". The empty string and the shared "b" are expected to be
        ' left out.
        clsUtils.ListCompare({"b", "a", ""}, {"c", "b"}, strSummary)
        Assert.That(strSummary, Iz.EqualTo("a(added), c(removed)"))
        ' 5 of 20 is 25 percent. A total of 0 gives 0 instead of a division error.
        Assert.That({clsUtils.PercentOf100(5, 20), clsUtils.PercentOf100(1, 0)}, Iz.EqualTo({25, 0}))
        Dim pbar As New ProgressBar With {.Minimum = 10, .Maximum = 50}
        ' The value is clamped to the bar's range: 80 becomes Maximum (50), and 3 becomes Minimum
        ' (10).
        clsUtils.ProgressBarSetValueSafely(pbar, 80)
        Assert.That(pbar.Value, Iz.EqualTo(50))
        clsUtils.ProgressBarSetValueSafely(pbar, 3)
        Assert.That(pbar.Value, Iz.EqualTo(10))
    End Sub

    <Test> Public Sub FormAndTextBoxHelpers()
        Dim frm As New Form With {.Size = New Size(300, 200)}
        Dim txt As New TextBox With {.Multiline = True}
        frm.Controls.Add(txt)
        ' The form is shown first so that it exists on screen before it is moved.
        frm.Show()
        clsUtils.FormToBottomRight(frm)
        Dim area As Rectangle = SystemInformation.WorkingArea
        ' The form's right and bottom edges must meet those of the working area, so its corner
        ' lands at the working area's Right − 300 and Bottom − 200.
        Assert.That(frm.Location, Iz.EqualTo(New Point(area.Right - 300, area.Bottom - 200)))

        clsUtils.AppendMsg(txt, "first")
        clsUtils.AppendMsg(txt, "second")
        ' False adds the text to the last line instead of starting a new one, giving "second
        ' more".
        clsUtils.AppendMsg(txt, " more", False)
        Assert.That(txt.Lines, Iz.EqualTo({"first", "second more"}))
        txt.Select(0, 3)
        clsUtils.SelectAtEnd(txt)
        ' SelectAtEnd is expected to leave the caret after the last character with nothing
        ' selected, replacing the 0–3 selection made just before.
        Assert.That({txt.SelectionStart, txt.SelectionLength}, Iz.EqualTo({txt.TextLength, 0}))
        frm.Close()
    End Sub

    <Test> Public Sub WaitAndStartProcess()
        Dim dtStart As Date = Date.Now
        clsUtils.Wait(1)
        Assert.That((Date.Now - dtStart).TotalSeconds, Iz.GreaterThanOrEqualTo(1))

        Dim strFile As String = NewFolder() & "/started.txt"
        ' StartProcess is not expected to wait for the program to end. The loop below polls for up
        ' to 50 × 100 ms = 5 s for the file to appear.
        clsUtils.StartProcess("/bin/sh", "-c ""echo started > '" & strFile & "'""")
        For i As Integer = 1 To 50
            If File.Exists(strFile) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        ' echo ends its output with a line feed, which the expected text includes.
        Assert.That(File.ReadAllText(strFile), Iz.EqualTo("started" & vbLf))
    End Sub

End Class
