Imports System.Xml
Imports Ralvovex

''' <summary>
''' clsFileSize, clsStringUtils, clsXML and clsDB.
''' </summary>
Public Class TextTests

    <Test> Public Sub FileSizesFormatToThreeDigitsAndParseBack()
        ' FormatBytes keeps three significant digits and switches unit only from 1000 up. 999
        ' stays in bytes. 1000/1024 = 0.977 gives "0.98 KB". 10240 gives "10.0 KB" and 102400
        ' gives "100 KB".
        Assert.That({0, 999, 1000, 1536, 10240, 102400, 5 * 1024 ^ 3}.Select(Function(n) clsFileSize.FormatBytes(n)),
                    Iz.EqualTo({"0 bytes", "999 bytes", "0.98 KB", "1.50 KB", "10.0 KB", "100 KB", "5.00 GB"}))
        ' Each unit step multiplies by 1024, so "2 MB" is 2·1024². A bare number with no unit,
        ' such as "7", is read as bytes.
        Assert.That({"12 bytes", "1.50 KB", "2 MB", "3 GB", "1 TB", "7"}.Select(AddressOf clsFileSize.FormatBytesToNumber),
                    Iz.EqualTo({12, 1536, 2 * 1024 ^ 2, 3 * 1024 ^ 3, 1024 ^ 4, 7}))
        Assert.That(clsFileSize.FormatBytesToNumber("many KB"), Iz.EqualTo(-1), "a number that isn't one gives -1")
    End Sub

    <Test> Public Sub StringBeforeCountsDelimitersFromEitherEnd()
        ' From the end, LastIndexOf finds the dot at 5, then searches from 4 and finds the dot at
        ' 3. Substring(0, 3) gives "1.2".
        Assert.That(clsStringUtils.StringBefore("1.2.3.4", ".", True, 2), Iz.EqualTo("1.2"))
        Assert.That(clsStringUtils.StringBefore("1.2.3.4", ".", False, 1), Iz.EqualTo("1"))
        Assert.That(clsStringUtils.StringBefore("1.2.3.4", ".", False, 3), Iz.EqualTo("1.2.3"))
        Assert.That(clsStringUtils.StringBefore("1.2.3.4", ".", True, 0), Iz.EqualTo("1.2.3.4"))
        ' The third dot back is at 1. The fourth search starts at 0 and finds nothing (-1), so the
        ' whole text comes back.
        Assert.That(clsStringUtils.StringBefore("1.2.3.4", ".", True, 4), Iz.EqualTo("1.2.3.4"), "fewer delimiters than asked")
        Assert.That(clsStringUtils.StringBefore("C:\Temp\logs", "\", True, 1), Iz.EqualTo("C:\Temp"))
        ' With a two-character delimiter the search starts at 6 and finds "::" at 4, so the result
        ' is "a::b".
        Assert.That(clsStringUtils.StringBefore("a::b::c", "::", True, 1), Iz.EqualTo("a::b"))
    End Sub

    <Test> Public Sub ExpandEnvVarsMatchesNamesWithoutCaseAndKeepsUnknownOnes()
        Environment.SetEnvironmentVariable("RALVOVEX_TEST_DIR", "/srv/x")
        ' Both spellings resolve because ExpandEnvVar compares against every variable name without
        ' regard to case.
        Assert.That(clsStringUtils.ExpandEnvVars("%Ralvovex_Test_Dir%\a;%RALVOVEX_TEST_DIR%"), Iz.EqualTo("/srv/x\a;/srv/x"))
        ' The unknown name comes back as it was matched. The lone "%" after 100 has no closing
        ' "%", so the pattern "%([^%]+)%" never matches it.
        Assert.That(clsStringUtils.ExpandEnvVars("%NO_SUCH_VARIABLE_HERE%\a 100%"), Iz.EqualTo("%NO_SUCH_VARIABLE_HERE%\a 100%"))
    End Sub

    <Test> Public Sub ArrayFindHonoursCaseAndStartFlags()
        Dim arr() As String = {"Other.job", "DiskJanitor AUTO.job"}
        ' With bMatchStart, "DiskJanitor AUTO.job" is cut to the search's 16 characters before
        ' comparing, so index 1 matches.
        Assert.That(clsStringUtils.ArrayFind(arr, "DiskJanitor AUTO", True, True), Iz.EqualTo(1))
        Assert.That(clsStringUtils.ArrayFind(arr, "diskjanitor auto.job", True, False), Iz.EqualTo(1))
        Assert.That(clsStringUtils.ArrayFind(arr, "diskjanitor auto.job", False, False), Iz.EqualTo(-1))
        ' Without bMatchStart the whole element must equal the search text, so the ".job" suffix
        ' prevents a match.
        Assert.That(clsStringUtils.ArrayFind(arr, "DiskJanitor AUTO", False, False), Iz.EqualTo(-1))
        ' With an empty array the loop body never runs, so -1 is returned.
        Assert.That(clsStringUtils.ArrayFind(New String() {}, "x", True, True), Iz.EqualTo(-1))
    End Sub

    <Test> Public Sub XMLEscapeEscapesMarkupAndQuotesOnlyWhenAsked()
        ' "&" is replaced first, so the ampersands that "&lt;" and "&gt;" add are not escaped a
        ' second time. With bQuotes False, the quotes stay as they are.
        Assert.That(clsStringUtils.XMLEscape("<a href=""x"">R&D's</a>", False), Iz.EqualTo("&lt;a href=""x""&gt;R&amp;D's&lt;/a&gt;"))
        Assert.That(clsStringUtils.XMLEscape("""'", True), Iz.EqualTo("&quot;&apos;"))
    End Sub

    <Test> Public Sub XmlNodesBecomeTypedValues()
        Dim doc As New XmlDocument
        doc.LoadXml("<r><when>2026-01-02</when><name>a &amp; b</name><on>1</on><off>2</off><n>42.5</n><bad>x</bad><size>1536</size><big>3221225472</big></r>")
        Dim ns As New XmlNamespaceManager(doc.NameTable)
        Dim root As XmlNode = doc.DocumentElement

        ' A date node gives a Date value rather than a string.
        Assert.That(clsXML.NodeToObject(root, ns, "when", "date"), Iz.EqualTo(#1/2/2026#))
        Assert.That(clsXML.NodeToObject(root, ns, "name"), Iz.EqualTo("a & b"))
        Assert.That(clsXML.NodeToObject(root, ns, "on", "boolean"), Iz.True)
        ' The test expects any nonzero number, including 2, to count as True for "boolean"; "0" is
        ' the only false case shown here.
        Assert.That(clsXML.NodeToObject(root, ns, "off", "boolean"), Iz.False)
        Assert.That(clsXML.NodeToObject(root, ns, "n", "number"), Iz.EqualTo(42.5))
        Assert.That(clsXML.NodeToObject(root, ns, "bad", "number"), Iz.EqualTo(0))
        Assert.That(clsXML.NodeToObject(root, ns, "missing", "number"), Iz.EqualTo(0))
        Assert.That(clsXML.NodeToObject(root, ns, "missing", "string"), Iz.Null)
        Assert.That(clsXML.NodeToObject(root, ns, "bad", "date"), Iz.Null)

        ' "html" re-escapes the text that the parser had unescaped, turning "a & b" back into "a
        ' &amp; b".
        Assert.That(clsXML.GetFirstElem(doc, "name", "html"), Iz.EqualTo("a &amp; b"))
        Assert.That(clsXML.GetFirstElem(doc, "size", "bytes"), Iz.EqualTo("1.50 KB"))
        ' 3221225472 is 3·1024³ and lies beyond the Int32 range. It must still format as "3.00
        ' GB".
        Assert.That(clsXML.GetFirstElem(doc, "big", "bytes"), Iz.EqualTo("3.00 GB"))
        Assert.That(clsXML.GetFirstElem(doc, "off", "boolean"), Iz.True)
        Assert.That(clsXML.GetFirstElem(doc, "when", "date"), Iz.EqualTo(#1/2/2026#))
    End Sub

    <Test> Public Sub ConnectionStringNamesEveryPart()
        Assert.That(clsDB.SQLConnectionString("db1", "sales", "sa", "pw", True),
                    Iz.EqualTo("Server=db1;Database=sales;User ID=sa;Password=pw;Trusted_Connection=True;"))
        ' The string is parsed back with DbConnectionStringBuilder, which checks that a password
        ' containing ";" and "=" is quoted so it round-trips intact.
        Dim csbRead As New Data.Common.DbConnectionStringBuilder With {.ConnectionString = clsDB.SQLConnectionString("db1", "sales", "sa", "p;w=1", False)}
        Assert.That(csbRead("Password"), Iz.EqualTo("p;w=1"), "a ; or = stays in the password")
    End Sub

End Class
