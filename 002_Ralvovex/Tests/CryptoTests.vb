Imports Ralvovex

Public Class CryptoTests

    ''' <summary>
    ''' Covers the byte, string and file Base64 paths and checks that the line-broken output matches
    ''' the standard encoding.
    ''' </summary>
    <Test> Public Sub Base64OfBytesStringsAndFilesGoesBothWays()
        Dim crypto As New clsCrypto
        ' 200 bytes of values 1 to 200 make three full 57-byte lines plus a shorter fourth line.
        Dim bytes() As Byte = Enumerable.Range(1, 200).Select(Function(i) CByte(i)).ToArray()
        Dim strEncoded As String = crypto.B64EncodeBytesToString(bytes)

        ' With the CRLF breaks removed the text equals the framework's Base64, so the breaks are
        ' the only difference.
        Assert.That(strEncoded.Replace(vbCrLf, ""), Iz.EqualTo(Convert.ToBase64String(bytes)))
        ' 57 input bytes encode to 57 / 3 * 4 = 76 characters, the length of each full line.
        Assert.That(strEncoded.Split({vbCrLf}, StringSplitOptions.None)(0).Length, Iz.EqualTo(76), "lines of 57 bytes")
        Assert.That(crypto.B64DecodeBytesToBytes(crypto.B64EncodeBytesToBytes(bytes.Take(50).ToArray())), Iz.EqualTo(bytes.Take(50)))
        ' Trailing zero bytes must survive the round trip rather than be trimmed as padding.
        Assert.That(crypto.B64DecodeBytesToBytes(crypto.B64EncodeBytesToBytes({7, 0, 0, 0})), Iz.EqualTo({7, 0, 0, 0}), "zero bytes at the end stay")
        Assert.That(crypto.B64DecodeBytesToBytes({}), Iz.Empty)
        ' The decoder turns the bytes into text as UTF-8 and drops the CRLF breaks before
        ' decoding.
        Assert.That(crypto.B64DecodeStringToString(strEncoded), Iz.EqualTo(Text.Encoding.UTF8.GetString(bytes)), "line breaks are skipped")
        Assert.That(crypto.B64EncodeStringToString("Grüße"), Iz.EqualTo(Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("Grüße"))))
        Assert.That(crypto.B64DecodeStringToString(crypto.B64EncodeStringToString("Grüße, world")), Iz.EqualTo("Grüße, world"))

        ' A GUID without hyphens names a new temporary folder, so runs never share files.
        Dim strDir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(strDir)
        File.WriteAllBytes(strDir & "/in.bin", bytes)
        crypto.B64EncodeFile(strDir & "/in.bin", strDir & "/in.b64")
        crypto.B64DecodeFile(strDir & "/in.b64", strDir & "/out.bin")
        ' The file encoder writes the same line-broken text as the byte-to-string encoder.
        Assert.That(File.ReadAllText(strDir & "/in.b64"), Iz.EqualTo(strEncoded))
        Assert.That(File.ReadAllBytes(strDir & "/out.bin"), Iz.EqualTo(bytes))
        File.WriteAllBytes(strDir & "/short.bin", {1, 2, 3})
        crypto.B64EncodeFile(strDir & "/short.bin", strDir & "/in.b64")
        crypto.B64DecodeFile(strDir & "/in.b64", strDir & "/out.bin")
        ' If the old file were overwritten in place, text from the earlier longer output would
        ' remain after the four characters.
        Assert.That(File.ReadAllText(strDir & "/in.b64"), Iz.EqualTo("AQID"), "a longer old file is replaced")
        Assert.That(File.ReadAllBytes(strDir & "/out.bin"), Iz.EqualTo({1, 2, 3}))
    End Sub

    <Test> Public Sub TripleDesNeedsTheSameKeyToDecrypt()
        Dim crypto As New clsCrypto
        ' The key is 24 characters long and the vector 8, the key and block sizes Triple DES uses.
        crypto.DESEncryptSetKey("a key of twenty-four chr", "vector!!")
        Dim strSecret As String = crypto.DESEncryptToText64("meet at noon")

        Assert.That(strSecret, Iz.Not.Contains("noon"))
        Assert.That(crypto.DESDecryptFromText64(strSecret), Iz.EqualTo("meet at noon"))
        Dim other As New clsCrypto
        other.DESEncryptSetKey("another key of 24 chars.", "vector!!")
        ' A second instance with a different key must not recover the plain text.
        Assert.That(other.DESDecryptFromText64(strSecret), Iz.Not.EqualTo("meet at noon"))
        ' Empty cipher text decrypts to an empty string rather than failing.
        Assert.That(crypto.DESDecryptFromText64(""), Iz.EqualTo(""))
    End Sub

    <Test> Public Sub EncryptDecryptRoundTripAndHashes()
        Dim strPayload As String = "a payload long enough that its Base64 text breaks into two lines"
        Dim strSecret As String = clsUtils.Encrypt(strPayload, "key phrase", "iv")
        ' The payload is long enough that the Base64 output carries a CRLF break, and Decrypt
        ' still has to accept it.
        Assert.That(strSecret, Does.Contain(vbCrLf))
        Assert.That(clsUtils.Decrypt(strSecret, "key phrase", "iv"), Iz.EqualTo(strPayload))

        ' By default the digest is returned as 40 uppercase hex characters, which is 20 bytes.
        Assert.That(clsUtils.GetHash("abc"), Iz.EqualTo("A9993E364706816ABA3E25717850C26C9CD0D89D"))
        ' With True, the same 20-byte digest is returned as 28 Base64 characters instead.
        Assert.That(clsUtils.GetHash("abc", True), Iz.EqualTo("qZk+NkcGgWq6PiVxeFDCbJzQ2J0="))
        Dim strRandom As String = clsUtils.GetRandomHash(12)
        ' The random value is exactly the requested 12 uppercase hex characters, and two calls
        ' differ.
        Assert.That(strRandom, Does.Match("^[0-9A-F]{12}$"))
        Assert.That(clsUtils.GetRandomHash(12), Iz.Not.EqualTo(strRandom))
    End Sub

End Class
