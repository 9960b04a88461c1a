Public Class clsDB

    Public Shared Function SQLConnectionString(ByVal strServer As String, ByVal strDB As String, ByVal strUser As String, ByVal strPassword As String, ByVal bIntegratedSecurity As Boolean)

        Dim strConnectionString As String = ""

        ' The builder quotes a value that holds a ";", "=" or quote, so it stays one value.
        Dim csbConnection As New System.Data.Common.DbConnectionStringBuilder
        csbConnection("Server") = strServer
        csbConnection("Database") = strDB
        csbConnection("User ID") = strUser
        csbConnection("Password") = strPassword
        csbConnection("Trusted_Connection") = bIntegratedSecurity
        strConnectionString = csbConnection.ConnectionString & ";"

        Return strConnectionString

    End Function

End Class
