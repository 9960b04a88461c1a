''' <summary>
''' A new empty folder for a test's files.
''' </summary>
Public Module TestFolder

    Public Function NewFolder() As String
        Dim strDir As String = Path.Combine(Path.GetTempPath(), "rv-" & Guid.NewGuid.ToString("N").Substring(0, 8))
        Directory.CreateDirectory(strDir)
        Return strDir
    End Function

End Module
