Imports System.Security.Cryptography
Imports System.Text

Public Class clsCrypto

    ' Get/Set the DES key
    ' Placeholder key bytes
    Dim DESKey() As Byte = {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24}

    ' Get/Set the DES initialisation vector
    Dim DESIv() As Byte = {&H42, &H6E, &H44, &H1A, &H45, &HB2, &HC8, &HDB}

#Region " Environment Variables - BASE64 "

    ''' <summary>
    ''' Set once by B64Init after every lookup table below is filled. Each method that reads the
    ''' tables checks it first, so the tables are built on the first call and shared by later calls
    ''' on the same instance.
    ''' </summary>
    Dim bB64Init As Boolean = False
    ''' <summary>
    ''' Maps a byte to the Base64 character for its top six bits, the first character of a 3-byte
    ''' group; e.g. 77 gives 77\4 = 19, "T".
    ''' </summary>
    Dim e1(255) As Byte
    ''' <summary>
    ''' Maps a byte to the character for its low six bits, the fourth character of a group; e.g. 110
    ''' gives 110 Mod 64 = 46, "u".
    ''' </summary>
    Dim e4(255) As Byte
    ''' <summary>
    ''' Indexed by the first and second byte of a group: the low two bits of the first and the high
    ''' four bits of the second form the second character; e.g. (77, 97) gives 1*16 + 6 = 22, "W".
    ''' </summary>
    Dim e2(255, 255) As Byte
    ''' <summary>
    ''' Indexed by the second and third byte: the low four bits of the second and the high two bits
    ''' of the third form the third character; e.g. (97, 110) gives 1*4 + 1 = 5, "F". Together with
    ''' the two examples above, "Man" becomes "TWFu".
    ''' </summary>
    Dim e3(255, 255) As Byte
    ''' <summary>
    ''' Decode tables indexed by two adjacent Base64 character codes, each rebuilding one output
    ''' byte: d1 from characters 1 and 2, d2 from 2 and 3, d3 from 3 and 4. The bound 122 is the
    ''' code of "z", the highest alphabet character, so an input byte above 122 falls outside these
    ''' arrays.
    ''' </summary>
    Dim d1(122, 122) As Byte
    Dim d2(122, 122) As Byte
    Dim d3(122, 122) As Byte

#End Region

#Region " Encoding function "

#Region " File - BASE64 "

    ''' <summary>
    ''' Reads the whole source file into memory and encodes it with the same steps as
    ''' B64EncodeBytesToBytes: 76-character lines ending in CR LF, with "=" padding on the last
    ''' group. It then creates ToFile, or overwrites it, with the result. No value is returned.
    ''' </summary>
    Public Function B64EncodeFile(ByVal FromFile As String, ByVal ToFile As String)

        If bB64Init = False Then B64Init()

        Dim fsFile As IO.FileStream = IO.File.Open(FromFile, IO.FileMode.Open, IO.FileAccess.Read)
        Dim binReader As New IO.BinaryReader(fsFile)

        Dim byteStream() As Byte = binReader.ReadBytes(CType(fsFile.Length, Integer))

        binReader.Close()
        fsFile.Close()

        Dim lngFullGroups As Long
        Dim lngPartGroups As Byte

        ' Each full line takes 57 input bytes, which is 19 groups of 3 and so 76 output
        ' characters. lngPartGroups holds the 0 to 56 bytes left over, which fits the Byte type.
        lngFullGroups = byteStream.Length \ 57
        lngPartGroups = CType((byteStream.Length Mod 57), Byte)

        Dim lngPadChars As Long

        ' Number of Base64 characters without line breaks: four per 3-byte group, with a partial
        ' group rounded up to a full four. E.g. 4 bytes give 4*1 + 4 = 8.
        If (byteStream.Length Mod 3) <> 0 Then
            lngPadChars = 4 * (byteStream.Length \ 3) + 4
        Else
            lngPadChars = 4 * (byteStream.Length \ 3)
        End If

        ' Room for every character plus a CR LF pair after each full line. E.g. 60 input bytes
        ' give one full line and lngPadChars = 80, so indexes 0 to 81 hold 76 + 2 + 4 characters.
        Dim base64Bytes(((lngFullGroups * 2) + lngPadChars - 1)) As Byte
        Dim lngFileByte As Long, lngBase64Byte As Long
        lngBase64Byte = 0

        Dim lngLineByte As Long
        Dim lngGroup As Long

        For lngGroup = 0 To lngFullGroups - 1 Step 1
            ' Offsets 0, 3, ... 54 inside the line, 19 groups in all.
            For lngLineByte = 0 To 55 Step 3
                lngFileByte = lngGroup * 57 + lngLineByte
                base64Bytes(lngBase64Byte) = e1(byteStream(lngFileByte))
                base64Bytes(lngBase64Byte + 1) = e2(byteStream(lngFileByte), byteStream(lngFileByte + 1))
                base64Bytes(lngBase64Byte + 2) = e3(byteStream(lngFileByte + 1), byteStream(lngFileByte + 2))
                base64Bytes(lngBase64Byte + 3) = e4(byteStream(lngFileByte + 2))
                lngBase64Byte += 4
            Next

            ' Every full line ends in CR LF, including the last one when the length is an exact
            ' multiple of 57. B64DecodeFile and the string decoders remove these before decoding;
            ' B64DecodeBytesToBytes does not.
            base64Bytes(lngBase64Byte) = 13
            base64Bytes(lngBase64Byte + 1) = 10
            lngBase64Byte += 2
        Next

        Dim lngPartWhole As Byte
        Dim lngPartRemaind As Byte
        Dim lngStartByte As Long

        lngPartWhole = CType((lngPartGroups \ 3), Byte)
        lngPartRemaind = CType((lngPartGroups Mod 3), Byte)

        ' After the loop lngGroup equals lngFullGroups, so lngStartByte is the index of the last
        ' byte of the full lines, and the loop below adds 1, 4, 7 ... to it. With no full lines it
        ' starts at -1, so the first offset is byte 0.
        If lngFullGroups <> 0 Then lngStartByte = lngGroup * 57 - 1 Else lngStartByte = -1

        ' Runs once per whole 3-byte group in the leftover: with lngPartWhole = 2 the offsets are
        ' 1 and 4. With 0 the upper bound is -2 and the loop is skipped.
        For lngLineByte = 1 To lngPartWhole * 3 - 2 Step 3
            lngFileByte = lngStartByte + lngLineByte
            base64Bytes(lngBase64Byte) = e1(byteStream(lngFileByte))
            base64Bytes(lngBase64Byte + 1) = e2(byteStream(lngFileByte), byteStream(lngFileByte + 1))
            base64Bytes(lngBase64Byte + 2) = e3(byteStream(lngFileByte + 1), byteStream(lngFileByte + 2))
            base64Bytes(lngBase64Byte + 3) = e4(byteStream(lngFileByte + 2))
            lngBase64Byte += 4
        Next

        ' One or two trailing bytes are encoded from the end of the input, with the missing bits
        ' taken as 0 and the rest filled with "=". E.g. a single leftover 77 gives "T", then
        ' e2(77, 0) = 16 "Q", then "==".
        If lngPartRemaind = 1 Then

            base64Bytes(lngBase64Byte) = e1(byteStream(UBound(byteStream)))
            base64Bytes(lngBase64Byte + 1) = e2(byteStream(UBound(byteStream)), 0)
            base64Bytes(lngBase64Byte + 2) = CType(Asc("="), Byte)
            base64Bytes(lngBase64Byte + 3) = CType(Asc("="), Byte)

        ElseIf lngPartRemaind = 2 Then

            base64Bytes(lngBase64Byte) = e1(byteStream(UBound(byteStream) - 1))
            base64Bytes(lngBase64Byte + 1) = e2(byteStream(UBound(byteStream) - 1), byteStream(UBound(byteStream)))
            base64Bytes(lngBase64Byte + 2) = e3(byteStream(UBound(byteStream)), 0)
            base64Bytes(lngBase64Byte + 3) = CType(Asc("="), Byte)

        End If

        fsFile = IO.File.Open(ToFile, IO.FileMode.Create, IO.FileAccess.Write)
        Dim binWriter As New IO.BinaryWriter(fsFile)
        binWriter.Write(base64Bytes)
        binWriter.Close()
        fsFile.Close()

    End Function

    ''' <summary>
    ''' Reads the whole encoded file, drops control bytes and decodes each 4-character group to 3
    ''' bytes. It then trims the bytes produced by "=" padding and writes the result to ToFile,
    ''' replacing any existing file. No value is returned.
    ''' </summary>
    Public Function B64DecodeFile(ByVal FromFile As String, ByVal ToFile As String)
        If bB64Init = False Then B64Init()

        Dim fsFile As IO.FileStream = IO.File.Open(FromFile, IO.FileMode.Open, IO.FileAccess.Read)
        Dim binReader As New IO.BinaryReader(fsFile)

        Dim byteStream() As Byte = binReader.ReadBytes(CType(fsFile.Length, Integer))

        binReader.Close()
        fsFile.Close()

        Dim base64Bytes(UBound(byteStream)) As Byte
        Dim lngByte As Long = 0
        Dim lngNewByte As Long

        For lngNewByte = 0 To UBound(byteStream)
            ' Keeps only bytes above 13, which removes CR, LF, tab and the lower control codes.
            ' lngByte ends as the count kept, and the tail of base64Bytes beyond it is never read.
            If Not byteStream(lngNewByte) <= CType(Asc(Chr(13)), Byte) Then
                base64Bytes(lngByte) = byteStream(lngNewByte)
                lngByte += 1
            End If
        Next

        Dim lngLength As Long
        lngLength = lngByte
        Dim lngBase64Groups As Long
        ' Floating division converted to Long with rounding, so for a kept length that is a
        ' multiple of 4 this is exactly the group count; e.g. 8 characters give 2 groups and a
        ' 6-byte buffer.
        lngBase64Groups = CType((lngLength / 4), Long)

        Dim lngFileByte As Long

        Dim fileBytes((lngBase64Groups * 3) - 1) As Byte
        lngFileByte = 0
        ' Stops at the last complete group of four. "=" has no entry in the reverse table, so
        ' padded positions decode as 0 and are trimmed below.
        For lngNewByte = 0 To lngLength - 4 Step 4
            fileBytes(lngFileByte) = d1(base64Bytes(lngNewByte), base64Bytes(lngNewByte + 1))
            fileBytes(lngFileByte + 1) = d2(base64Bytes(lngNewByte + 1), base64Bytes(lngNewByte + 2))
            fileBytes(lngFileByte + 2) = d3(base64Bytes(lngNewByte + 2), base64Bytes(lngNewByte + 3))
            lngFileByte += 3
        Next

        ' "==" at the end means the last group carried one real byte, so two are dropped; a single
        ' "=" means it carried two, so one is dropped.
        If lngLength >= 2 Then
            If base64Bytes(lngLength - 1) = 61 And base64Bytes(lngLength - 2) = 61 Then ReDim Preserve fileBytes(UBound(fileBytes) - 2) Else _
                If base64Bytes(lngLength - 1) = 61 And base64Bytes(lngLength - 2) <> 61 Then ReDim Preserve fileBytes(UBound(fileBytes) - 1)
        End If

        fsFile = IO.File.Open(ToFile, IO.FileMode.Create, IO.FileAccess.Write)
        Dim binWriter As New IO.BinaryWriter(fsFile)
        binWriter.Write(fileBytes)
        binWriter.Close()
        fsFile.Close()

    End Function

#End Region

#Region " String - Return BASE64 String "

    ''' <summary>
    ''' The result keeps the CR LF after every 76 characters produced by B64EncodeBytesToBytes.
    ''' Every output byte is ASCII, so UTF-8 decoding maps each one to one character.
    ''' </summary>
    Public Function B64EncodeBytesToString(ByVal byteStream() As Byte) As String
        Dim base64Bytes() As Byte = B64EncodeBytesToBytes(byteStream)
        Dim utf As New System.Text.UTF8Encoding
        B64EncodeBytesToString = utf.GetString(base64Bytes)
        utf = Nothing
    End Function

    ''' <summary>
    ''' Text is taken as UTF-8 bytes before encoding, so a non-ASCII character becomes two or more
    ''' bytes.
    ''' </summary>
    Public Function B64EncodeStringToString(ByVal txtStream As String) As String
        Dim byteStream() As Byte
        Dim utf As New System.Text.UTF8Encoding
        byteStream = utf.GetBytes(txtStream)
        utf = Nothing
        Return B64EncodeBytesToString(byteStream)
    End Function

    ''' <summary>
    ''' The parameter has no declared type, so it is compared and converted late-bound. An empty
    ''' input returns "" before any table is touched. CR LF pairs from the encoder's line breaks are
    ''' removed because B64DecodeBytesToBytes does not skip them.
    ''' </summary>
    Public Function B64DecodeStringToString(ByVal txtStream) As String
        If txtStream = "" Then Return ""
        txtStream = Replace(CStr(txtStream), vbCrLf, "")
        Dim byteStream() As Byte
        Dim utf As New System.Text.UTF8Encoding
        byteStream = utf.GetBytes(txtStream)
        utf = Nothing
        Return B64DecodeBytesToString(byteStream)
    End Function

#End Region

#Region " Byte - Return BASE64 Byte() array "

    ''' <summary>
    ''' Builds the encoded array in three passes: full 57-byte lines, each followed by CR LF; then
    ''' the remaining whole 3-byte groups; then one padded group for a leftover of 1 or 2 bytes.
    ''' E.g. "Man" (77, 97, 110) has no full line and one whole group, giving "TWFu".
    ''' </summary>
    Public Function B64EncodeBytesToBytes(ByVal byteStream() As Byte) As Byte()

        If bB64Init = False Then B64Init()

        Dim lngFullGroups As Long
        Dim lngPartGroups As Byte

        lngFullGroups = byteStream.Length \ 57
        lngPartGroups = CType((byteStream.Length Mod 57), Byte)

        Dim lngPadChars As Long

        If (byteStream.Length Mod 3) <> 0 Then
            lngPadChars = 4 * (byteStream.Length \ 3) + 4
        Else
            lngPadChars = 4 * (byteStream.Length \ 3)
        End If

        Dim base64Bytes(((lngFullGroups * 2) + lngPadChars - 1)) As Byte
        Dim lngFileByte As Long, lngBase64Byte As Long
        lngBase64Byte = 0

        Dim lngLineByte As Long
        Dim lngGroup As Long

        For lngGroup = 0 To lngFullGroups - 1 Step 1

            For lngLineByte = 0 To 55 Step 3
                lngFileByte = lngGroup * 57 + lngLineByte
                base64Bytes(lngBase64Byte) = e1(byteStream(lngFileByte))
                base64Bytes(lngBase64Byte + 1) = e2(byteStream(lngFileByte), byteStream(lngFileByte + 1))
                base64Bytes(lngBase64Byte + 2) = e3(byteStream(lngFileByte + 1), byteStream(lngFileByte + 2))
                base64Bytes(lngBase64Byte + 3) = e4(byteStream(lngFileByte + 2))
                lngBase64Byte += 4
            Next

            base64Bytes(lngBase64Byte) = 13
            base64Bytes(lngBase64Byte + 1) = 10
            lngBase64Byte += 2
        Next

        Dim lngPartWhole As Byte
        Dim lngPartRemaind As Byte
        Dim lngStartByte As Long

        ' Splits the leftover into whole groups and 1 or 2 trailing bytes; e.g. 5 leftover bytes
        ' give 1 and 2.
        lngPartWhole = CType((lngPartGroups \ 3), Byte)
        lngPartRemaind = CType((lngPartGroups Mod 3), Byte)

        If lngFullGroups <> 0 Then lngStartByte = lngGroup * 57 - 1 Else lngStartByte = -1

        For lngLineByte = 1 To lngPartWhole * 3 - 2 Step 3
            lngFileByte = lngStartByte + lngLineByte
            base64Bytes(lngBase64Byte) = e1(byteStream(lngFileByte))
            base64Bytes(lngBase64Byte + 1) = e2(byteStream(lngFileByte), byteStream(lngFileByte + 1))
            base64Bytes(lngBase64Byte + 2) = e3(byteStream(lngFileByte + 1), byteStream(lngFileByte + 2))
            base64Bytes(lngBase64Byte + 3) = e4(byteStream(lngFileByte + 2))
            lngBase64Byte += 4
        Next

        If lngPartRemaind = 1 Then

            base64Bytes(lngBase64Byte) = e1(byteStream(UBound(byteStream)))
            base64Bytes(lngBase64Byte + 1) = e2(byteStream(UBound(byteStream)), 0)
            base64Bytes(lngBase64Byte + 2) = CType(Asc("="), Byte)
            base64Bytes(lngBase64Byte + 3) = CType(Asc("="), Byte)

        ElseIf lngPartRemaind = 2 Then

            base64Bytes(lngBase64Byte) = e1(byteStream(UBound(byteStream) - 1))
            base64Bytes(lngBase64Byte + 1) = e2(byteStream(UBound(byteStream) - 1), byteStream(UBound(byteStream)))
            base64Bytes(lngBase64Byte + 2) = e3(byteStream(UBound(byteStream)), 0)
            base64Bytes(lngBase64Byte + 3) = CType(Asc("="), Byte)

        End If
        Return base64Bytes

    End Function

    ''' <summary>
    ''' Decodes each group of four characters into three bytes, then trims one byte per trailing
    ''' "=". Input must hold only alphabet characters and "=", in whole groups of four; CR LF is not
    ''' skipped, so callers remove it first. E.g. "TWE=" decodes to 77, 97, 0, and the final "="
    ''' trims this to "Ma".
    ''' </summary>
    Public Function B64DecodeBytesToBytes(ByVal byteStream() As Byte) As Byte()

        If bB64Init = False Then B64Init()

        Dim lngLength As Long
        lngLength = byteStream.Length
        Dim lngBase64Groups As Long
        lngBase64Groups = CType((lngLength / 4), Long)

        Dim lngByteGroup As Long
        Dim lngFileByte As Long

        ' Sized at four bytes per group, more than the three written per group, and shrunk by the
        ' ReDim below. Empty input leaves lngByteGroup at -1 and returns an empty array.
        Dim fileBytes((lngBase64Groups * 4) - 1) As Byte
        lngFileByte = 0
        For lngByteGroup = 0 To lngLength - 4 Step 4
            fileBytes(lngFileByte) = d1(byteStream(lngByteGroup), byteStream(lngByteGroup + 1))
            fileBytes(lngFileByte + 1) = d2(byteStream(lngByteGroup + 1), byteStream(lngByteGroup + 2))
            fileBytes(lngFileByte + 2) = d3(byteStream(lngByteGroup + 2), byteStream(lngByteGroup + 3))
            lngFileByte += 3
        Next

        ' Keep the decoded bytes, less one for each "=" of padding at the end
        lngByteGroup = lngFileByte - 1
        If lngLength >= 1 AndAlso byteStream(lngLength - 1) = 61 Then lngByteGroup -= 1
        If lngLength >= 2 AndAlso byteStream(lngLength - 2) = 61 Then lngByteGroup -= 1
        ReDim Preserve fileBytes(CType(lngByteGroup, Integer))

        Return fileBytes

    End Function

    ''' <summary>
    ''' Reads the decoded bytes as UTF-8, so this reverses B64EncodeStringToString once line breaks
    ''' are removed from the input.
    ''' </summary>
    Public Function B64DecodeBytesToString(ByVal byteStream() As Byte) As String
        Dim utf As New System.Text.UTF8Encoding
        B64DecodeBytesToString = utf.GetString(B64DecodeBytesToBytes(byteStream))
        utf = Nothing
    End Function

#End Region

#End Region

#Region " Initialization function "

    ''' <summary>
    ''' Builds the forward alphabet, mapping values 0 to 63 to "A"-"Z", "a"-"z", "0"-"9", "+" and
    ''' "/", and its reverse in cypherTable. It then precomputes every one- and two-byte lookup, so
    ''' encoding and decoding need no bit arithmetic per byte.
    ''' </summary>
    Private Sub B64Init()
        Dim base64fixedBytes(63) As Byte
        Dim alphaByte As Long
        Dim alphaByte2 As Long
        Dim cypherTable(255) As Byte

        For alphaByte = 0 To 25
            base64fixedBytes(alphaByte) = alphaByte + CType(Asc("A"), Byte)
            base64fixedBytes(26 + alphaByte) = alphaByte + CType(Asc("a"), Byte)
        Next

        ' Values 52 to 61 become codes 48 to 57, the digits "0" to "9".
        For alphaByte = 52 To 61
            base64fixedBytes(alphaByte) = alphaByte - 4
        Next

        base64fixedBytes(62) = CType(Asc("+"), Byte)
        base64fixedBytes(63) = CType(Asc("/"), Byte)

        For alphaByte = CType(Asc("A"), Byte) To CType(Asc("Z"), Byte)
            cypherTable(CType(alphaByte, Integer)) = alphaByte - CType(Asc("A"), Byte)
        Next

        For alphaByte = CType(Asc("a"), Byte) To CType(Asc("z"), Byte)
            ' "a" is 97 and must map to 26, hence the offset 71.
            cypherTable(CType(alphaByte, Integer)) = alphaByte - 71
        Next

        For alphaByte = CType(Asc("0"), Byte) To CType(Asc("9"), Byte)
            ' "0" is 48 and must map to 52, hence adding 4. Codes not set here, "=" among them,
            ' stay 0.
            cypherTable(CType(alphaByte, Integer)) = alphaByte + 4
        Next

        cypherTable(CType(Asc("+"), Integer)) = 62
        cypherTable(CType(Asc("/"), Integer)) = 63

        For alphaByte = 0 To 255
            e1(CType(alphaByte, Integer)) = base64fixedBytes(CType(alphaByte \ 4, Integer))
            e4(CType(alphaByte, Integer)) = base64fixedBytes(CType(alphaByte Mod 64, Integer))
        Next

        For alphaByte = 0 To 255
            For alphaByte2 = 0 To 255
                e2(alphaByte, alphaByte2) = base64fixedBytes(CType(((alphaByte Mod 4) * 16) + (alphaByte2 \ 16), Integer))
                e3(alphaByte, alphaByte2) = base64fixedBytes(CType(((alphaByte Mod 16) * 4) + (alphaByte2 \ 64), Integer))
            Next
        Next

        ' Only codes 0 to 122 are filled. cypherTable values are at most 63, so each sum stays
        ' within a Byte; e.g. d1 tops out at 63*4 + 3 = 255.
        For alphaByte = 0 To 122
            For alphaByte2 = 0 To 122
                d1(alphaByte, alphaByte2) = cypherTable(CType(alphaByte, Integer)) * 4 + CType(cypherTable(CType(alphaByte2, Integer)) \ 16, Byte)
                d2(alphaByte, alphaByte2) = (cypherTable(CType(alphaByte, Integer)) Mod 16) * 16 + CType(cypherTable(CType(alphaByte2, Integer)) \ 4, Byte)
                d3(alphaByte, alphaByte2) = (cypherTable(CType(alphaByte, Integer)) Mod 4) * 64 + cypherTable(CType(alphaByte2, Integer))
            Next
        Next

        ' Set only after all tables are complete, so a caller that sees True can read any of them.
        bB64Init = True

    End Sub

#End Region

#Region " DES Encryption "

    ''' <summary>
    ''' Replaces the key and initialisation vector used by all later DES calls on this instance.
    ''' Each string is padded with spaces or cut to 24 and 8 characters, then taken as UTF-8 bytes,
    ''' which gives 24 and 8 bytes only when every character is ASCII. No value is returned.
    ''' </summary>
    Public Function DESEncryptSetKey(ByVal strKey24 As String, Optional ByVal strInitVector8 As String = "ralvovex")

        Dim key, iv As String
        Dim utf As New System.Text.UTF8Encoding
        key = strKey24.PadRight(24).Substring(0, 24)
        DESKey = utf.GetBytes(key)
        iv = strInitVector8.PadRight(8).Substring(0, 8)
        DESIv = utf.GetBytes(iv)
        utf = Nothing

    End Function

    ''' <summary>
    ''' Encrypts with the current key and IV, then Base64-encodes the ciphertext with CR LF every 76
    ''' characters; DESDecryptFromText64 reverses both steps.
    ''' </summary>
    Public Function DESEncryptToText64(ByVal strText) As String
        Dim byteText() As Byte = DESEncryptStringToBytes(CType(strText, String))
        Return B64EncodeBytesToString(byteText)
    End Function

    ''' <summary>
    ''' Encrypts the UTF-8 bytes of plainText with Triple DES using DESKey and DESIv, collecting the
    ''' output in a memory stream.
    ''' </summary>
    Public Function DESEncryptStringToBytes(ByVal plainText As String) As Byte()

        ' Declare the Utf8 encoding
        Dim encoder As New System.Text.UTF8Encoding

        Dim bytesToEncrypt() As Byte

        bytesToEncrypt = encoder.GetBytes(plainText)

        Dim tdesProvider As New TripleDESCryptoServiceProvider
        ' 3DES is available in Visual Studio .Net and the Framework class library

        ' Create a DES transformation from the key and initialisation vector
        Dim desEncryptor As ICryptoTransform = tdesProvider.CreateEncryptor(DESKey, DESIv)

        Dim memStream As New IO.MemoryStream()

        Dim cryptoStream As New CryptoStream(memStream, desEncryptor, CryptoStreamMode.Write)

        cryptoStream.Write(bytesToEncrypt, 0, bytesToEncrypt.Length)
        ' Writes the last, padded block; without it the final partial block would stay inside the
        ' transform. With the default PKCS7 padding the result is a multiple of 8 bytes; e.g. 5
        ' bytes of text give 8, and 8 bytes give 16.
        cryptoStream.FlushFinalBlock()
        memStream.Position = 0

        ' Read back before cryptoStream.Close, which also closes memStream.
        Dim encryptedData(CType(memStream.Length - 1, Integer)) As Byte

        memStream.Read(encryptedData, 0, CType(memStream.Length, Integer))
        cryptoStream.Close()

        Return encryptedData

    End Function

#End Region

#Region " DES Decryption "

    ''' <summary>
    ''' Empty text returns "" at once. CR LF pairs from the encoder's line breaks are removed before
    ''' Base64 decoding, since B64DecodeBytesToBytes does not skip them.
    ''' </summary>
    Public Function DESDecryptFromText64(ByVal strText As String) As String
        If strText = "" Then
            Return ""
        End If
        strText = Replace(strText, vbCrLf, "")
        Dim byteText() As Byte
        Dim utf As New System.Text.UTF8Encoding
        byteText = utf.GetBytes(strText)
        utf = Nothing
        Dim byteTextDecoded() As Byte = B64DecodeBytesToBytes(byteText)
        Return DESDecryptBytesToString(byteTextDecoded)
    End Function

    ''' <summary>
    ''' Decrypts with the current key and IV and reads the result as UTF-8. Both failure points
    ''' return "" instead of raising: a key or IV the provider rejects, and a final block whose
    ''' padding does not check out, as with a wrong key or damaged input.
    ''' </summary>
    Public Function DESDecryptBytesToString(ByVal inputInBytes() As Byte) As String
        ' Declare the Utf8 encoding
        Dim encoder As New System.Text.UTF8Encoding
        Dim tdesProvider As New TripleDESCryptoServiceProvider
        ' 3DES is available in Visual Studio .Net and the Framework class library

        ' Create a DES transformation from the key and initialisation vector
        Dim desDecryptor As ICryptoTransform
        Try
            desDecryptor = tdesProvider.CreateDecryptor(DESKey, DESIv)
        Catch ex As Exception
            Return ""
        End Try
        Dim memStream As New IO.MemoryStream
        Dim cryptoStream As New CryptoStream(memStream, desDecryptor, CryptoStreamMode.Write)
        cryptoStream.Write(inputInBytes, 0, inputInBytes.Length)
        Try
            cryptoStream.FlushFinalBlock()
        Catch ex As Exception
            Return ""
        End Try
        memStream.Position = 0

        ' Empty plaintext yields a zero-length stream, so the bound is -1 and the array is empty.
        Dim decryptedData(CType(memStream.Length - 1, Integer)) As Byte
        memStream.Read(decryptedData, 0, CType(memStream.Length, Integer))
        cryptoStream.Close()

        Dim utf As New System.Text.UTF8Encoding
        Return utf.GetString(decryptedData)

    End Function

#End Region

End Class
