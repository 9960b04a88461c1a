''' <summary>
''' Converts between byte counts and size strings such as "1.50 KB", using binary multiples of 1024
''' from KB up to YB. FormatBytes picks the largest unit whose value stays at or under 999 and
''' passes the scaled number to ThreeNonZeroDigits, which drops decimals as the number grows.
''' FormatBytesToNumber reads a number and a unit word back and multiplies. The shared functions
''' keep no state, and their output is rounded, so a round trip gives back only an approximate
''' count.
''' </summary>
Public Class clsFileSize
    'formats file size nicely in Terabytes, Gigabytes, Megabytes, Kilobytes, or bytes
    'has functions for both way conversion.
    Private Const ONE_KB As Double = 1024
    Private Const ONE_MB As Double = 1024 * ONE_KB
    Private Const ONE_GB As Double = 1024 * ONE_MB
    Private Const ONE_TB As Double = 1024 * ONE_GB
    Private Const ONE_PB As Double = 1024 * ONE_TB
    Private Const ONE_EB As Double = 1024 * ONE_PB
    Private Const ONE_ZB As Double = 1024 * ONE_EB
    Private Const ONE_YB As Double = 1024 * ONE_ZB

    Private Const ONE_BYTE_S As String = "bytes"
    Private Const ONE_KB_S As String = "KB"
    Private Const ONE_MB_S As String = "MB"
    Private Const ONE_GB_S As String = "GB"
    Private Const ONE_TB_S As String = "TB"
    Private Const ONE_PB_S As String = "PB"
    Private Const ONE_EB_S As String = "EB"
    Private Const ONE_ZB_S As String = "ZB"
    Private Const ONE_YB_S As String = "YB"

    ''' <summary>
    ''' Splits on single spaces: the first part is the number, and the second part is searched,
    ''' ignoring case, for a unit name in the order below. A non-numeric first part returns -1, and
    ''' a missing or unknown unit leaves the number unscaled. E.g. "1.5 MB" gives 1.5 * 1048576 =
    ''' 1572864.
    ''' </summary>
    Public Shared Function FormatBytesToNumber(ByVal strFileSize As String) As Double

        Dim dblFileSize As Double = -1
        Dim aryFileSize() As String

        'no failure option yet..
        aryFileSize = Split(strFileSize, " ")
        If IsNumeric(aryFileSize(0)) = True Then
            dblFileSize = CDbl(aryFileSize(0))
        End If
        If IsNumeric(aryFileSize(0)) AndAlso UBound(aryFileSize) > 0 Then
            Select Case True
                Case InStr(aryFileSize(1), ONE_BYTE_S, CompareMethod.Text) > 0
                    dblFileSize = dblFileSize * 1
                Case InStr(aryFileSize(1), ONE_KB_S, CompareMethod.Text) > 0
                    dblFileSize = dblFileSize * ONE_KB
                Case InStr(aryFileSize(1), ONE_MB_S, CompareMethod.Text) > 0
                    dblFileSize = dblFileSize * ONE_MB
                Case InStr(aryFileSize(1), ONE_GB_S, CompareMethod.Text) > 0
                    dblFileSize = dblFileSize * ONE_GB
                Case InStr(aryFileSize(1), ONE_TB_S, CompareMethod.Text) > 0
                    dblFileSize = dblFileSize * ONE_TB
                Case InStr(aryFileSize(1), ONE_PB_S, CompareMethod.Text) > 0
                    dblFileSize = dblFileSize * ONE_PB
                Case InStr(aryFileSize(1), ONE_EB_S, CompareMethod.Text) > 0
                    dblFileSize = dblFileSize * ONE_EB
                Case InStr(aryFileSize(1), ONE_ZB_S, CompareMethod.Text) > 0
                    dblFileSize = dblFileSize * ONE_ZB
                Case InStr(aryFileSize(1), ONE_YB_S, CompareMethod.Text) > 0
                    dblFileSize = dblFileSize * ONE_YB
            End Select
        End If

        Return dblFileSize
    End Function
    Public Shared Function FormatBytes(ByVal num_bytes As Double) As String
        ' Each threshold is 999 of a unit, so 1000 to 1023 bytes already show as KB: 1000 / 1024
        ' gives "0.98 KB", and 1536 gives "1.50 KB".
        If num_bytes <= 999 Then
            Return Format(num_bytes, "0") & " bytes"
        End If

        If num_bytes <= 999 * ONE_KB Then _
            Return ThreeNonZeroDigits(num_bytes / ONE_KB) & " KB"

        If num_bytes <= 999 * ONE_MB Then _
            Return ThreeNonZeroDigits(num_bytes / ONE_MB) & " MB"

        If num_bytes <= 999 * ONE_GB Then _
            Return ThreeNonZeroDigits(num_bytes / ONE_GB) & " GB"

        If num_bytes <= 999 * ONE_TB Then _
            Return ThreeNonZeroDigits(num_bytes / ONE_TB) & " TB"

        If num_bytes <= 999 * ONE_PB Then _
            Return ThreeNonZeroDigits(num_bytes / ONE_PB) & " PB"

        If num_bytes <= 999 * ONE_EB Then _
            Return ThreeNonZeroDigits(num_bytes / ONE_EB) & " EB"

        If num_bytes <= 999 * ONE_ZB Then _
            Return ThreeNonZeroDigits(num_bytes / ONE_ZB) & " ZB"

        Return ThreeNonZeroDigits(num_bytes / ONE_YB) & " YB"
    End Function
    ''' <summary>
    ''' Keeps about three significant digits: 146.48 gives "146", 14.648 gives "14.6", and 1.4648
    ''' gives "1.46".
    ''' </summary>
    Private Shared Function ThreeNonZeroDigits(ByVal value As Double) As String
        If value >= 100 Then
            ' No digits after the decimal.
            Return Format(CInt(value))
        ElseIf value >= 10 Then
            ' One digit after the decimal.
            Return Format(value, "0.0")
        Else
            ' Two digits after the decimal.
            Return Format(value, "0.00")
        End If
    End Function

End Class
