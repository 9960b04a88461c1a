Imports Microsoft.Win32
Imports Ralvovex

''' <summary>
''' Handlers answer windows in the order they open: the product key form first, then the two boxes
''' that follow Register. seen(1) is the box that reports the invalid key.
''' </summary>
Public Class AboutTests
    Inherits AppTest

    <Test> Public Sub AboutShowsTheProductAndStoresAndRejectsAWrongKey()
        FirstStart()
        Dim arrShown() As String = Nothing
        Dim frmMain As frmMain = NewMainForm()
        Dim seen As List(Of String) = Answering(Sub() frmMain.btnAbout.PerformClick(),
            Sub(f)
                Dim frm As clsProductKeyForm = DirectCast(f, clsProductKeyForm)
                arrShown = {"lblProductName", "lblVersion", "lblDescription", "lblKeyInfo"}.Select(Function(n) Named(frm, n).Text).ToArray()
                Named(frm, "txtRegCode").Text = "S12345"
                ' ValidateChildren fires the validation events of the form's controls before
                ' Register is pressed, as tabbing out of the text box would.
                frm.ValidateChildren()
                Click(frm, "Register")
            End Sub,
            Sub(f) Click(f, "OK"),
            Sub(f) Click(f, "OK"))

        Assert.That(arrShown, Iz.EqualTo({Product, "v1.0.0.0", "Disk Cleanup Utility", "(not licensed)" & vbCrLf & "no expiration"}))
        Assert.That(seen(1), Does.EndWith(": Invalid key"))
        ' The key is written to the user hive even though it is rejected, so storing it and
        ' checking it are asserted separately.
        Assert.That(Registry.CurrentUser.OpenSubKey(ProductKey).GetValue("RegKey"), Iz.EqualTo("S12345"))
        Assert.That(gApp.clsProdkey.IsRegistered(), Iz.False)
    End Sub

    <Test> Public Sub HelpAboutOpensTheSameBox()
        FirstStart()
        Dim frmMain As frmMain = NewMainForm()
        Dim seen As List(Of String) = Answering(Sub() frmMain.mnuHelpAbout.PerformClick(), Sub(f) Click(f, "OK"))
        Assert.That(seen.Single, Iz.EqualTo("About " & Product))
    End Sub

End Class
