Imports System.Management

Public Class clsWMI

    ''' <summary>
    ''' Retrieves a property of the give Win32 class
    ''' </summary>
    ''' <param name="strWMIClass">Class to be interrogated</param>
    ''' <param name="strPropFindName">Name of the property to search</param>
    ''' <param name="strPropFindVal">Value of the PropNameSearch property for the class to be returned</param>
    ''' <param name="strPropReturnName">Name of the value property to be returned</param>
    ''' <param name="strServer">Computer to connect to, defaults to current machine</param>
    ''' <param name="strUsername">Alternate credentials username</param>
    ''' <param name="strPassword">Alternate cred's password</param>
    ''' <returns>Variant result of the value property search</returns>
    ''' <remarks></remarks>
    Public Shared Function WMIGetProperty( _
                        ByVal strWMIClass As String, _
                        ByVal strPropFindName As String, _
                        ByVal strPropFindVal As String, _
                        ByVal strPropReturnName As String, _
                        Optional ByVal strServer As String = ".", _
                        Optional ByVal strUsername As String = "", _
                        Optional ByVal strPassword As String = "" _
                        ) _
                      As Object

        Dim oReturn As Object
        Dim propRecord As System.Management.PropertyData

        Dim strProperties(0) As String
        strProperties(0) = strPropReturnName

        Dim objSelectQuery As New _
                SelectQuery(strWMIClass, _
                        strPropFindName & "='" & strPropFindVal & "'", _
                        strProperties)

        ' Set up WMI query
        Dim objMgmtSearcher As New ManagementObjectSearcher(objSelectQuery)

        ' Set the name of the computer being connected to.
        objMgmtSearcher.Scope.Path.Server = strServer

        ' if username specified...
        If strUsername <> "" Then

            ' Log on with the alternate credentials
            objMgmtSearcher.Scope.Options.Username = strUsername
            objMgmtSearcher.Scope.Options.Password = strPassword
        End If

        ' Record matched by WMI query.
        Dim ManObjRecord As ManagementObject
        Dim colRecords As ManagementObjectCollection = objMgmtSearcher.Get

        ' execute wmi select query for all required records
        For Each ManObjRecord In colRecords

            For Each propRecord In ManObjRecord.Properties

                'get return value
                oReturn = propRecord.Value
            Next
        Next
        colRecords.Dispose()
        objMgmtSearcher.Dispose()


        'return
        Return oReturn

    End Function

    Private Shared Function WMIPropDbl( _
                ByVal strClass As String, _
                ByVal strProperty As String, _
                Optional ByVal strDisk As String = "C:", _
                Optional ByVal strServer As String = "." _
                ) As Double

        Return Convert.ToDouble(WMIGetProperty(strClass, "Name", strDisk, strProperty, strServer))

    End Function

    Private Shared Function WMIPropStr( _
                ByVal strClass As String, _
                ByVal strProperty As String, _
                Optional ByVal strDisk As String = "C:", _
                Optional ByVal strServer As String = "." _
                ) As String

        Return Convert.ToString(WMIGetProperty(strClass, "Name", strDisk, strProperty, strServer))

    End Function

    Public Shared Function DiskFree( _
                Optional ByVal strDisk As String = "C:", _
                Optional ByVal strServer As String = "." _
                ) As Double

        Dim objWMIService, objItem As Object
        Dim dblFreeSpace As Double

        Try

            objWMIService = GetObject("winmgmts:\\" & strServer & "\root\cimv2")
            objItem = objWMIService.get("win32_logicaldisk='" & strDisk & "'")

            dblFreeSpace = CDbl(objItem.freespace)

        Catch ex As Exception
        End Try

        Return dblFreeSpace

    End Function


    Public Shared Function DiskSize( _
                Optional ByVal strDisk As String = "C:", _
                Optional ByVal strServer As String = "." _
                ) As Double

        Dim objWMIService, objItem As Object
        Dim dblSize As Double

        Try

            objWMIService = GetObject("winmgmts:\\" & strServer & "\root\cimv2")
            objItem = objWMIService.get("win32_logicaldisk='" & strDisk & "'")

            dblSize = CDbl(objItem.size)

        Catch ex As Exception
        End Try

        Return dblSize

    End Function

    Public Shared Function DiskTypeInt( _
        Optional ByVal strDisk As String = "C:", _
        Optional ByVal strServer As String = "." _
        ) As Double


        Return WMIPropDbl("Win32_LogicalDisk", "DriveType", strDisk, strServer)

    End Function


    Public Shared Function DriveLetterAvail() As String

        Const chrFirst As Integer = 67 ' "C"

        Dim intChar As Integer
        Dim bfound As Boolean

        intChar = chrFirst

        bfound = False
        While bfound = False And intChar < 90

            intChar += 1

            If DiskTypeInt(Chr(intChar) & ":") = 0 Then
                bfound = True
            End If

        End While

        If bfound = True Then
            Return Chr(intChar) & ":"
        Else
            Return ""
        End If

    End Function


End Class
