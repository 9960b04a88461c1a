Public Class clsDB

    Public Shared Function SQLConnectionString(ByVal strServer As String, ByVal strDB As String, ByVal strUser As String, ByVal strPassword As String, ByVal bIntegratedSecurity As Boolean)

        Dim strConnectionString As String = ""

        strConnectionString = "Server=" & strServer & ";"
        strConnectionString &= "Database=" & strDB & ";"
        strConnectionString &= "User ID=" & strUser & ";"
        strConnectionString &= "Password=" & strPassword & ";"
        strConnectionString &= "Trusted_Connection=" & bIntegratedSecurity & ";"

        Return strConnectionString

    End Function

End Class
