Imports System.Runtime.InteropServices

Public Class clsNetwork

    ''' <summary>
    ''' Declares the Win32 logon call. On success it returns True and writes a new primary token
    ''' handle into phToken.
    ''' </summary>
    Private Declare Auto Function LogonUser Lib "advapi32.dll" _
      (ByVal lpszUsername As String, ByVal lpszDomain As String, _
      ByVal lpszPassword As String, ByVal dwLogonType As Integer, _
      ByVal dwLogonProvider As Integer, ByRef phToken As IntPtr) As Boolean

    ''' <summary>
    ''' Declares the Win32 call that copies ExistingTokenHandle at the requested impersonation level
    ''' and returns the copy through DuplicateTokenHandle.
    ''' </summary>
    Private Declare Auto Function DuplicateToken Lib "advapi32.dll" _
      (ByVal ExistingTokenHandle As IntPtr, ByVal SECURITY_IMPERSONATION_LEVEL As Integer, _
      ByRef DuplicateTokenHandle As IntPtr) As Boolean

    Public Const LOGON32_LOGON_INTERACTIVE As Integer = 2
    Public Const LOGON32_PROVIDER_DEFAULT As Integer = 0
    ''' <summary>
    ''' This is shared by every caller. ImpersonateOn replaces it on each successful call, and
    ''' ImpersonateOff reverts through whatever context it holds last.
    ''' </summary>
    Public Shared impersonationContext As System.Security.Principal.WindowsImpersonationContext

    ''' <summary>
    ''' Logs the user on interactively and duplicates the token at level 2, the Win32
    ''' SecurityImpersonation level. It then impersonates the resulting identity on the current
    ''' thread. It returns True only when all three steps succeed, and the thread stays impersonated
    ''' until ImpersonateOff is called.
    ''' </summary>
    Public Shared Function ImpersonateOn(ByVal userName As String, ByVal domain As String, ByVal password As String) As Boolean
        Dim tokenHandle As New IntPtr(0)
        Dim dupeTokenHandle As New IntPtr(0)
        ' These locals shadow the public class constants of the same name and hold the same
        ' values.
        Const LOGON32_PROVIDER_DEFAULT As Integer = 0
        Const LOGON32_LOGON_INTERACTIVE As Integer = 2
        Dim newId As System.Security.Principal.WindowsIdentity

        If LogonUser(userName, domain, password, LOGON32_LOGON_INTERACTIVE, _
                           LOGON32_PROVIDER_DEFAULT, tokenHandle) Then
            If DuplicateToken(tokenHandle, 2, dupeTokenHandle) Then
                newId = New System.Security.Principal.WindowsIdentity(dupeTokenHandle)
                impersonationContext = newId.Impersonate()
                If Not impersonationContext Is Nothing Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Reverts to the identity that was active before the last successful ImpersonateOn, so it must
    ''' follow one.
    ''' </summary>
    Public Shared Sub ImpersonateOff()
        impersonationContext.Undo()
    End Sub

    ''' <summary>
    ''' Maps a share type to text. A value that matches no plain type has the STYPE_SPECIAL high bit
    ''' removed by Xor and is tested again. For example, &amp;H80000003 Xor &amp;H80000000 gives 3,
    ''' which returns "ipc", while &amp;H80000001 returns "undefined".
    ''' </summary>
    Private Shared Function GetConnectionType(ByVal dwConnectType As Integer) As String
        Select Case dwConnectType
            Case STYPE_DISKTREE
                Return "disk drive"

            Case STYPE_PRINTQ
                Return "print queue"

            Case STYPE_DEVICE
                Return "communication device"

            Case STYPE_IPC
                Return "ipc"

            Case STYPE_SPECIAL
                Return "administrative"

            Case Else
                Select Case dwConnectType Xor STYPE_SPECIAL
                    Case STYPE_IPC
                        Return "ipc"
                    Case Else
                        Return "undefined"
                End Select

        End Select
    End Function

    ' Declare the structures to be used in the API calls.
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure SHARE_INFO_1
        ''' <summary>
        ''' Each field is pointer-sized, so Marshal.SizeOf of this structure gives the stride
        ''' between entries in the returned array.
        ''' </summary>
        Dim shi1_netname As IntPtr
        Dim shi1_type As IntPtr
        Dim shi1_remark As IntPtr
    End Structure

    ' Declare the necessary constants.
    Private Const MAX_PREFERRED_LENGTH As Long = -1
    Private Const NERR_SUCCESS As Long = 0
    Private Const ERROR_MORE_DATA As Long = 234
    Private Const ERROR_SUCCESS As Long = 0
    Private Const STYPE_DISKTREE As Long = 0
    Private Const STYPE_PRINTQ As Long = 1
    Private Const STYPE_DEVICE As Long = 2
    Private Const STYPE_IPC As Long = 3
    ''' <summary>
    ''' This is the high-bit flag that marks administrative or hidden shares, combined with a base
    ''' type.
    ''' </summary>
    Private Const STYPE_SPECIAL As Long = &H80000000

    ' Declare the necessary DLL functions.
    Private Declare Auto Function NetAPIBufferFree Lib "netapi32.DLL" Alias "NetApiBufferFree" _
      (ByVal buffer As IntPtr) As Integer

    ''' <summary>
    ''' With level 1 this fills BufPtr with a system-allocated array of SHARE_INFO_1 entries and
    ''' sets entriesread to its length. ServerName must point to a UTF-16 string.
    ''' </summary>
    Public Declare Unicode Function NetShareEnum Lib "netapi32.dll" _
      (ByVal ServerName As IntPtr, _
      ByVal level As Integer, ByRef BufPtr As IntPtr, _
      ByVal prefmaxbufferlen As Integer, ByRef entriesread As Integer, _
      ByRef totalentries As Integer, _
      ByRef resume_handle As Integer) As Integer


    Private Declare Function lstrlenW Lib "kernel32" _
      (ByVal lpString As Integer) As Integer


    ''' <summary>
    ''' Returns one "Share Name: … Type: … Remark: …" line per share on the given server. When the
    ''' enumeration call does not return NERR_SUCCESS, no array is created and the result is
    ''' Nothing.
    ''' </summary>
    Public Shared Function sGet_Shares(ByVal server As String) As String()
        Dim lRet As Integer
        Dim intLoop As Integer
        Dim tmpPtr As IntPtr
        Dim entriesRead, totalEntries, intResume As Integer
        Dim iBuf, retPtr As IntPtr
        Dim shareInfo As SHARE_INFO_1
        Dim shr_name, shr_type, shr_remark As String
        Dim intTypeLen As Integer

        ' A bare host name such as "fileserv" becomes "\\fileserv". Names that already contain a
        ' backslash are passed unchanged, and so is an empty string.
        If Not (server.Length = 0) And server.IndexOf("\") = -1 Then
            server = "\\" & server
        End If

        ' The server name is copied to unmanaged UTF-16 memory for the call and released at the
        ' end of the method.
        iBuf = System.Runtime.InteropServices.Marshal.StringToHGlobalUni(server)

        lRet = NetShareEnum(iBuf, 1, retPtr, MAX_PREFERRED_LENGTH, _
          entriesRead, totalEntries, intResume)

        If lRet = NERR_SUCCESS And Not (lRet = ERROR_MORE_DATA) Then
            intTypeLen = System.Runtime.InteropServices.Marshal.SizeOf(shareInfo)

            ' A zero entry count gives ReDim(-1), which is an empty array.
            ReDim sGet_Shares(entriesRead - 1)
            For intLoop = 0 To entriesRead - 1
                ' Entry i starts at retPtr + i × stride. With 8-byte pointers the stride is 24, so
                ' entry 2 sits at offset 48.
                tmpPtr = New IntPtr(retPtr.ToInt64() + intTypeLen * _
                                  intLoop)

                ' This is how you increment the pointer.
                shareInfo = System.Runtime.InteropServices. _
                    Marshal.PtrToStructure(tmpPtr, GetType(SHARE_INFO_1))

                shr_name = System.Runtime.InteropServices. _
                    Marshal.PtrToStringUni(shareInfo.shi1_netname)

                shr_type = GetConnectionType(shareInfo.shi1_type.ToInt32())

                shr_remark = System.Runtime.InteropServices. _
                    Marshal.PtrToStringUni(shareInfo.shi1_remark)

                sGet_Shares.SetValue( _
                  "Share Name: " & shr_name & " " & _
                  "Type: " & shr_type & " " & _
                  "Remark: " & shr_remark, intLoop)
            Next
        End If
        ' The share buffer is released through the network API's own allocator, and the server
        ' string through Marshal.
        NetAPIBufferFree(retPtr)
        System.Runtime.InteropServices.Marshal.FreeHGlobal(iBuf)

    End Function

End Class
