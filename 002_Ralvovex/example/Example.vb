Imports Ralvovex

''' <summary>
''' Calls a few Ralvovex jobs as a caller would, on what it is given: a version, a byte count, a
''' folder and a text.
''' </summary>
Module Example

    ''' <summary>
    ''' Returns 1 when the argument count is wrong, and 0 after everything has been printed.
    ''' </summary>
    Function Main(ByVal args() As String) As Integer
        If args.Length <> 4 Then
            Console.WriteLine("usage: RalvovexExample.exe <version> <bytes> <folder> <text>")
            Return 1
        End If
        Dim strVersion As String = args(0), strFolder As String = args(2), strText As String = args(3)

        Console.WriteLine("Version " & strVersion & ", shown as v" & clsStringUtils.StringBefore(strVersion, ".", True, 2))
        ' CDbl throws if the byte count isn't a number, since nothing catches the error here.
        Console.WriteLine(args(1) & " bytes is " & clsFileSize.FormatBytes(CDbl(args(1))))

        Console.WriteLine("Files in " & strFolder & ":")
        ' FolderToArray can return Nothing, and the check on the next line handles that case.
        Dim arrFiles() As String = clsFileUtils.FolderToArray(strFolder, "*.*", 0)
        If Not arrFiles Is Nothing Then
            For Each strFile As String In arrFiles
                Console.WriteLine("  " & clsFileUtils.PathPart(strFile, clsFileUtils.PathParts.File) & "  " & clsFileSize.FormatBytes(clsFileUtils.FileSize(strFile)))
            Next
        End If
        Console.WriteLine("Free there: " & clsFileSize.FormatBytes(clsUtils.GetSpaceFree(strFolder)) & " of " & clsFileSize.FormatBytes(clsUtils.GetSpaceTotal(strFolder)))

        Dim crypto As New clsCrypto
        Console.WriteLine("Text: " & strText)
        Console.WriteLine("  escaped for XML: " & clsStringUtils.XMLEscape(strText, True))
        ' Base64 goes through an instance of clsCrypto, while the other helpers are shared
        ' methods.
        Console.WriteLine("  Base64: " & crypto.B64EncodeStringToString(strText))
        Console.WriteLine("  SHA-1: " & clsUtils.GetHash(strText))
        Return 0
    End Function

End Module
