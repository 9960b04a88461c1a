Imports System.IO
Imports System.Text
Imports System.Security.Cryptography

Public Class clsUtils

    Private Declare Ansi Function GetDiskFreeSpaceEx Lib "kernel32" Alias "GetDiskFreeSpaceExA" ( _
            ByVal lpDirectoryName As String, _
            ByRef lpFreeBytesAvailableToCaller As Long, _
            ByRef lpTotalNumberOfBytes As Long, _
            ByRef lpTotalNumberOfFreeBytes As Long) As Long

    ''' <summary>
    ''' Retrieves the amount of unused space in the path given
    ''' </summary>
    ''' <param name="strPath">Path to scan, can be any viable pseudo-path like q: servername\sharename</param>
    ''' <returns>amount of disk space left in bytes</returns>
    ''' <remarks></remarks>
    Public Shared Function GetSpaceFree(ByVal strPath As String) As Long

        'freespaceavailabletocaller , bytesofdisk, totalfreebytes
        Dim lngResult, lngFreeToCaller, lngTotalBytes, lngTotalFree As Long
        lngResult = GetDiskFreeSpaceEx(strPath, lngFreeToCaller, lngTotalBytes, lngTotalFree)
        If lngResult > 0 Then
            Return lngTotalFree
        Else
            Throw New Exception("Invalid or unreadable drive :" & strPath)
        End If

    End Function


    ''' <summary>
    ''' Retrieves the amount of space on the given location.
    ''' </summary>
    ''' <param name="strPath">Path to scan, can be any viable pseudo-path like q: servername\sharename</param>
    ''' <returns>total size in bytes of the given location</returns>
    ''' <remarks></remarks>
    Public Shared Function GetSpaceTotal(ByVal strPath As String) As Long

        'freespaceavailabletocaller , bytesofdisk, totalfreebytes
        Dim lngResult, lngFreeToCaller, lngTotalBytes, lngTotalFree As Long
        lngResult = GetDiskFreeSpaceEx(strPath, lngFreeToCaller, lngTotalBytes, lngTotalFree)
        If lngResult > 0 Then
            Return lngTotalBytes
        Else
            Throw New Exception("Invalid or unreadable drive :" & strPath)
        End If

    End Function


    ''' <summary>
    ''' Check or Uncheck all children of the given listview
    ''' </summary>
    ''' <param name="lvwThis"></param>
    ''' <param name="bCheck">optional, true to check, false to uncheck</param>
    ''' <remarks></remarks>
    Public Shared Sub ListViewCheckAll( _
            ByRef lvwThis As System.Windows.Forms.ListView, _
            Optional ByVal bCheck As Boolean = True)

        Dim I As System.Windows.Forms.ListViewItem

        If bCheck = True Then
            For Each I In lvwThis.Items
                I.Checked = True
            Next
        Else
            For Each I In lvwThis.CheckedItems
                I.Checked = False
            Next
        End If

    End Sub


    ''' <summary>
    ''' Saves the given list data to one string for user prefs settings read later with system.
    ''' reply "@" as row defileter, then "|" as column deliliter.  Leave arg as is for nace output.
    ''' If same delimiters are required in each item the string can be processed with <see href="ListViewDataPrefDelimit">
    ''' </summary>
    ''' <param name="lvwThis"></param>
    ''' <returns>deliminated string version of the listview data</returns>
    ''' <remarks></remarks>
    Public Shared Function ListViewDataSave( _
            ByRef lvwThis As System.Windows.Forms.ListView) _
            As String

        Dim lvi As System.Windows.Forms.ListViewItem
        Dim lvsi As System.Windows.Forms.ListViewItem.ListViewSubItem
        Dim strRet As String = ""

        'always save/load from left-right, not by row count

        'loop through each row (item)
        For Each lvi In lvwThis.Items

            'put a row delim in if needed
            strRet &= "@"

            'add checkstate "true" or "false"
            strRet &= lvi.Checked.ToString

            'loop through each column (subitem)
            For Each lvsi In lvi.SubItems

                strRet &= "|"
                strRet &= lvsi.Text

            Next

        Next

        If strRet <> "" Then
            strRet = strRet.Substring(1)
        End If

        Return strRet

    End Function


    ''' <summary>
    ''' Restores the listview control state from the data saved with <see href="ListViewDataPrefSave">Save</see>
    ''' </summary>
    ''' <param name="lvwThis">listview to populate</param>
    ''' <param name="strSavedData">array of strings that holds clv data.  Created with listviewdataprefsave</param>
    ''' <remarks></remarks>
    Public Shared Sub ListViewDataLoad( _
            ByRef lvwThis As System.Windows.Forms.ListView, _
            ByVal strSavedData As String)

        Dim strRows(), strTemp() As String
        Dim strRow As String

        Dim lvi As System.Windows.Forms.ListViewItem
        Dim i As Integer

        lvwThis.Items.Clear()

        If strSavedData = "" Then Exit Sub

        strRows = Split(strSavedData, "@")

        For Each strRow In strRows

            lvi = New System.Windows.Forms.ListViewItem
            strTemp = Split(strRow, "|")

            lvi.Checked = strTemp(0)
            lvi.SubItems.Clear()
            ' The text is set first, so it is sub-item 0 and the values added below follow it.
            lvi.Text = strTemp(1)

            For i = 2 To strTemp.Length - 1
                lvi.SubItems.Add(strTemp(i))
            Next

            lvwThis.Items.Add(lvi)

        Next

    End Sub


    ''' <summary>
    ''' makes the last col equiv to the rest of the listview area (otherwise forces horiz scroll
    ''' bar)
    ''' </summary>
    ''' <param name="lstThis"></param>
    ''' <param name="intMinimumLastColSize"></param>
    ''' <remarks></remarks>
    Public Shared Sub ListViewMaxLastCol( _
            ByVal lstThis As System.Windows.Forms.ListView, _
            Optional ByVal intMinimumLastColSize As Integer = 350 _
            )

        Dim i As Integer
        Const iBORDERPIXELS As Integer = 100


        Dim iCurrentTotalColWidth As Integer
        Dim intNewSize As Integer

        'get total width of columns (all but the last)
        iCurrentTotalColWidth = 0
        If lstThis.Columns.Count <> 0 Then
            For i = 0 To lstThis.Columns.Count - 2
                iCurrentTotalColWidth += lstThis.Columns(i).Width
            Next

            'set last col width
            intNewSize = lstThis.Width - iCurrentTotalColWidth - iBORDERPIXELS
            If intNewSize > intMinimumLastColSize Then
                lstThis.Columns(lstThis.Columns.Count - 1).Width = intNewSize
            End If

        End If

    End Sub


    ''' <summary>
    ''' Autosizes listview columns that have an autosize attribute
    ''' </summary>
    ''' <param name="lvwThis">the listview object to do the autosizing on</param>
    ''' <remarks></remarks>
    Public Shared Sub ListViewAutoSizeColumn( _
            ByRef lvwThis As ListView, _
            Optional ByVal Column As System.Windows.Forms.ColumnHeader = Nothing, _
            Optional ByVal intMinwidth As Integer = 0)

        'run autosize on all cols?
        '(min width is just the col headers autosized below)
        If Column Is Nothing Then

            For Each ColIndex As System.Windows.Forms.ColumnHeader In lvwThis.Columns
                If ColIndex.Width < intMinwidth Then ColIndex.Width = intMinwidth
            Next

        Else

            'no ->just this one
            If Column.Width < intMinwidth Then Column.Width = intMinwidth

        End If

        lvwThis.Refresh()

    End Sub


    ''' <summary>
    ''' Return the position of the requested column within the given datagrid
    ''' Returns -1 if the requested column is not found
    ''' </summary>
    ''' <param name="strColumn">Name of column to search for</param>
    ''' <param name="dgMain">Datagrid to examine</param>
    ''' <returns>numerical position of the requested column (0-max)</returns>
    ''' <remarks></remarks>
    Public Shared Function DGColumnIndex(ByVal strColumn As String, _
        ByVal dgMain As System.Windows.Forms.DataGrid) As Integer

        Try

            Dim objColumn As Object

            objColumn = dgMain.DataSource.tables(dgMain.DataMember).columns(strColumn)

            Return (objColumn.ordinal)

        Catch ex As Exception

            'column not found - return error code
            Return (-1)

        End Try

    End Function


    ''' <summary>
    ''' Performs modulo addition to wrap an integer around when incremented
    ''' beyond a certain positive or negative value
    ''' </summary>
    ''' <param name="intLow">Lowest number allowed</param>
    ''' <param name="intHi">Highest number allowed (included in range)</param>
    ''' <param name="intX">current value</param>
    ''' <param name="intAdd">value to add</param>
    ''' <returns>New integer, wrapped by the low or hi values</returns>
    ''' <remarks></remarks>
    Public Shared Function ModAdd(ByVal intLow As Integer, _
        ByVal intHi As Integer, _
        ByVal intX As Integer, _
        ByVal intAdd As Integer) As Integer

        ' n = N mod Range + L 
        'Where:
        ' Range = U - L + 1 
        'And INT means "integer part of" 
        'Take example X = -10, where L = -12, U = 15: 
        'n = -10 
        'Range = 28 
        'N = -10 + 1*(Range) = 18 
        'n = N = 18 mod 28 = 18 
        'n = n + L = 18 + (-12) = 6

        Const intALL_SAME As Integer = 0

        Dim iRange As Integer

        iRange = intHi - intLow + 1


        'handle difference case
        intX -= intLow

        'add difference
        intX += intAdd

        If intX < intALL_SAME Then

            intX += iRange * (Int(-intX / iRange) + 1)

        End If

        'do the wrap


        intX = intX Mod iRange

        'remove difference for a range
        intX += intLow

        Return (intX)

    End Function


    ''' <summary>
    ''' Converts bytes into a string of hex characters
    ''' </summary>
    ''' <param name="byteArray">bytes to convert</param>
    ''' <param name="intStart">Start point of bytestr conversion within array, zero based.  The whole array is done by default</param>
    ''' <param name="intLength">Length of conversion. 1 Byte of input yiels 2 Bytes of hex output.</param>
    ''' <returns>Hex string of the given array</returns>
    ''' <remarks></remarks>
    Public Shared Function ByteArrayToHexString(ByVal byteArray() As Byte, _
        Optional ByVal intStart As Integer = 0, _
        Optional ByVal intLength As Integer = -1) As String

        Dim intTemp As Integer
        Dim strRet As String = ""

        If intLength = -1 Then
            intLength = byteArray.Length - 1
        Else
            intLength += (intStart - 1)
        End If

        For intTemp = intStart To intLength

            strRet &= byteArray(intTemp).ToString("X2")

        Next

        Return strRet

    End Function


    ''' <summary>
    ''' Removes a trailing vbnullchar from a string.
    ''' </summary>
    ''' <param name="strThis">input string, possibly containing a NULLCHAR vbnullchar at end of string</param>
    ''' <returns>string with a trailing vbnullchar removed.  A string composed of a single vbnullchar will return an empty string.</returns>
    ''' <remarks></remarks>
    Public Shared Function RemoveNull(ByVal strThis As String) As String

        If strThis.EndsWith(vbNullChar) Then

            Return strThis.Remove(strThis.Length - 1, 1)

        End If

        Return strThis

    End Function


    ''' <summary>
    ''' Decodes the given string with the given factor
    ''' Undoes Encode
    ''' </summary>
    ''' <param name="strThis">String to decode</param>
    ''' <param name="intFactor">Arbitrary number, must match encode value, not too big, orig usage slot coordinate</param>
    ''' <param name="strConfuser">String attached to input/output name to add confusion, added to the given text by the Encode function.  If supplied when encoding</param>
    ''' <returns>Decoded string</returns>
    ''' <remarks></remarks>
    Public Shared Function Decode(ByVal strThis As String _
        , Optional ByVal intFactor As Integer = 13 _
        , Optional ByVal strConfuser As String = "" _
        ) As String

        'working vars/counters
        Dim intPos, intAsc, intWidth, intBase, intNew As Integer
        Dim strChar, strNewChar As String

        'return code
        Dim strRet As String = ""

        'remove confusing extra section
        If strConfuser <> "" And Len(strThis) > Len(strConfuser) Then
            strThis = Mid(strThis, 1, Len(strThis) - Len(strConfuser))
        End If

        For intPos = 1 To Len(strThis)

            strChar = Mid(strThis, intPos, 1)

            intAsc = Asc(strChar)

            'return earlier base address if this char is to the left of current startpoint
            If intAsc >= Asc("a") And intAsc <= Asc("z") Then
                intBase = Asc("a") 'start chr of wrap
                intWidth = Asc("z") - intBase + 1 'end interval width
            ElseIf intAsc >= Asc("A") And intAsc <= Asc("Z") Then
                intBase = Asc("A") 'start chr of wrap
                intWidth = Asc("Z") - intBase + 1 'end interval width
            ElseIf intAsc >= Asc("0") And intAsc <= Asc("9") Then
                intBase = Asc("0") 'start chr of wrap
                intWidth = Asc("9") - intBase + 1 'end interval width
            Else
                intBase = 0 'start chr of wrap
                intWidth = 1 'end interval width
            End If


            If intBase = 0 Then
                intNew = intAsc
            Else
                'change base to 0-x from d-x
                intNew = intAsc - intBase

                'undo the add  operation that was done in encode
                intNew += (intWidth - (intFactor + intPos) Mod intWidth)

                'do the wrap
                intNew = intNew Mod intWidth

                'go back to origianl base
                intNew += intBase
            End If


            'reveal new char
            strNewChar = Chr(intNew)
            strRet &= strNewChar

        Next

        Return strRet

    End Function


    ''' <summary>
    ''' This function (or a close variant) should be stored with a delphi service
    ''' This function is not meant to provide a high level of security
    ''' </summary>
    ''' <param name="strThis">string for obfuscation</param>
    ''' <param name="intFactor">A number representing the relation of this obfus routine to the service retriever. 
    ''' The easiest example is a Month/Day coefficient where the variance of the code is such that it cannot
    ''' be used in mass storing.</param>
    ''' <param name="strConfuser">Constant string added to input/output name</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Encode(ByVal strThis As String _
        , Optional ByVal intFactor As Integer = 13 _
        , Optional ByVal strConfuser As String = "" _
        ) As String

        'working vars/counters
        Dim intPos, intAsc, intWidth, intBase, intNew As Integer
        Dim strChar, strNewChar As String

        'return code
        Dim strRet As String = ""

        'add confusing extra section
        strThis &= strConfuser

        For intPos = 1 To Len(strThis)

            strChar = Mid(strThis, intPos, 1)

            intAsc = Asc(strChar)

            'return earlier base address if this char is to the left of current startpoint
            If intAsc >= Asc("a") And intAsc <= Asc("z") Then
                intBase = Asc("a") 'start chr of wrap
                intWidth = Asc("z") - intBase + 1 'end interval width
            ElseIf intAsc >= Asc("A") And intAsc <= Asc("Z") Then
                intBase = Asc("A") 'start chr of wrap
                intWidth = Asc("Z") - intBase + 1 'end interval width
            ElseIf intAsc >= Asc("0") And intAsc <= Asc("9") Then
                intBase = Asc("0") 'start chr of wrap
                intWidth = Asc("9") - intBase + 1 'end interval width
            Else
                intBase = 0 'start chr of wrap
                intWidth = 1 'end interval width
            End If


            If intBase = 0 Then
                intNew = intAsc
            Else
                'change base to 0-x from d-x
                intNew = intAsc - intBase

                'do the add  operation
                intNew += (intFactor + intPos)

                'do the wrap
                intNew = intNew Mod intWidth

                'go back to origianl base
                intNew += intBase
            End If


            'reveal new char
            strNewChar = Chr(intNew)
            strRet &= strNewChar

        Next

        Return strRet

    End Function


    ''' <summary>
    ''' Move the caret to the last char of a textbox
    ''' </summary>
    ''' <param name="ctlThis">Control to have caret move on</param>
    ''' <remarks></remarks>
    Public Shared Sub SelectAtEnd( _
                ByVal ctlThis As Windows.Forms.TextBoxBase)

        'move caret to last char
        ctlThis.SelectionLength = 0
        ctlThis.SelectionStart = ctlThis.TextLength

    End Sub


    ''' <summary>
    ''' Add text to the end of a control and scroll
    ''' </summary>
    ''' <param name="rtOutput">Control to add text to </param>
    ''' <param name="strMsg">Text to add</param>
    ''' <param name="bNewline">add a vbcrlf before inserting text</param>
    ''' <remarks></remarks>
    Public Shared Sub AppendMsg( _
                ByVal rtOutput As Windows.Forms.TextBoxBase, _
                ByVal strMsg As String, _
                Optional ByVal bNewline As Boolean = True)

        '17.03.06 added mod to control carets/ scroll to put a vbcrlf on
        'front of output automagically. bNewline defaults True

        'doesnt work in arch form text control (rich edit ctrl, ha) and entries input

        If rtOutput.Lines.GetLength(0) <> 0 Then
            If bNewline Then rtOutput.AppendText(vbCr + vbLf)
        End If

        rtOutput.AppendText(strMsg)
        rtOutput.Focus()
        rtOutput.ScrollToCaret()

    End Sub


    ''' <summary>
    ''' Attampts to convert a string to a double.  Invalid is zero
    ''' </summary>
    ''' <param name="objThis">string to be converted</param>
    ''' <returns>double if valid, 0 if not</returns>
    ''' <remarks></remarks>
    Public Shared Function ToDouble(ByRef objThis As Object) As Double

        Try
            Return (CType(objThis, Double))
        Catch ex As Exception
            Return (0)
        End Try

    End Function


    ''' <summary>
    ''' Attampts to convert a string to a date.  Invalid is "1/1/01"
    ''' </summary>
    ''' <param name="objThis">string to be converted</param>
    ''' <returns>date if valid, 1/1/01 if not</returns>
    ''' <remarks></remarks>
    Public Shared Function ToDate(ByRef objThis As Object) As Date

        Try
            Return (CType(objThis, Date))
        Catch ex As Exception
            Return (CType(Nothing, Date))
        End Try

    End Function


    ''' <summary>
    ''' Attampts to convert an object to a numeric boolean string.
    ''' True(False) are the conversions, so non-zero values retun True for anything not able to be Boolean-ized
    ''' </summary>
    ''' <param name="objThis">value to be converted</param>
    ''' <returns>True or False</returns>
    ''' <remarks></remarks>
    Public Shared Function ToBoolean(ByVal objThis As Object) As String

        Try
            Return CStr(CType(objThis, Boolean))
        Catch ex As Exception
            Return CStr(False)
        End Try

    End Function


    ''' <summary>
    ''' Attampts to convert an object to a string.  No conversion returns an empty string
    ''' </summary>
    ''' <param name="objThis">object to be converted</param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Shared Function ToString2(ByVal objThis As Object) As String

        Try
            Return CStr(objThis)
        Catch ex As Exception
            Return ""
        End Try

    End Function


    ''' <summary>
    ''' Wait the given number of seconds
    ''' </summary>
    ''' <param name="intSecs">Time in seconds to wait</param>
    ''' <remarks></remarks>
    Public Shared Sub Wait(ByVal intSecs As Integer)

        Const iLOOPS As Integer = 10

        Dim loop_c As Integer

        For loop_seconds As Integer = 1 To intSecs
            loop_c = 1

            Do

                System.Threading.Thread.Sleep(100)
                System.Windows.Forms.Application.DoEvents()

                loop_c += 1

            Loop Until loop_c > iLOOPS
        Next

    End Sub


    ''' <summary>
    ''' Move ths form to the bottom right of the screen
    ''' </summary>
    ''' <param name="frmThis"></param>
    ''' <remarks></remarks>
    Public Shared Sub FormToBottomRight(ByVal frmThis As System.Windows.Forms.Form)

        'There are some properties which will give the working area of the screen upon which 
        'a form can be placed. This takes account of the screen borders as you requested

        Dim sizeWorkingArea As Rectangle = _
                    System.Windows.Forms.SystemInformation.WorkingArea

        Dim x As Integer = sizeWorkingArea.Left + _
                sizeWorkingArea.Width - frmThis.Width

        Dim y As Integer = sizeWorkingArea.Top + _
                sizeWorkingArea.Height - frmThis.Height

        frmThis.Location = New Point(x, y)

    End Sub


    ''' <summary>
    ''' Encrypts a string using the given key+iv and some simple timecode trimmings as confusion
    ''' </summary>
    ''' <param name="strPlaintext">string to be encrypted</param>
    ''' <param name="strEncKey">Encryption key as string data, a few words in length</param>
    ''' <param name="strEncVect">Encryption vector as string data, a few words in length</param>
    ''' <returns>encrypted string</returns>
    ''' <remarks></remarks>
    Public Shared Function Encrypt(ByVal strPlaintext As String, _
        ByVal strEncKey As String, _
        ByVal strEncVect As String) _
        As String

        'trim mod vars in a fn result call

        Dim strRet As String
        Dim strCode As String

        'make intermediate code
        strCode = Format(Microsoft.VisualBasic.Timer, "000000")

        Dim Crypto As clsCrypto
        Crypto = New clsCrypto()

        'setup
        Crypto.DESEncryptSetKey(strEncKey, strEncVect)

        strRet = Crypto.DESEncryptToText64(strCode & strPlaintext)

        Crypto = Nothing
        Return (strRet)

    End Function


    ''' <summary>
    ''' decrypts a string encrypted with EncryptString
    ''' </summary>
    ''' <param name="strEncryptedtext">encrypted data to be decrypted</param>
    ''' <param name="strEncKey">Encryption key as string data, a few words in length</param>
    ''' <param name="strEncVect">Encryption vector as string data, a few words in length</param>
    ''' <returns>decrypted string</returns>
    ''' <remarks></remarks>
    Public Shared Function Decrypt(ByVal strEncryptedtext As String, _
        ByVal strEncKey As String, _
        ByVal strEncVect As String) _
        As String

        Dim strRet As String
        Dim Crypto As clsCrypto
        Crypto = New clsCrypto()


        'setup
        Crypto.DESEncryptSetKey(strEncKey, strEncVect)

        strRet = Crypto.DESDecryptFromText64(strEncryptedtext)

        'trim timecode stuff on front
        strRet = strRet.Substring(6)

        Crypto = Nothing
        Return strRet

    End Function


    ''' <summary>
    ''' Display a message to the user and optional buttons that disappears after the given
    ''' number of seconds.  Useful for 'press a key to exit' dialogs.
    ''' </summary>
    ''' <param name="strMsg">text to be displayed to the user</param>
    ''' <param name="strCaption">optional, caption for the window default is Application.ProductName</param>
    ''' <param name="intSecs">optional seconds window to be displayed for, defaults to ten</param>
    ''' <param name="strOK">optional text for the OK button, defaults to OK</param>
    ''' <param name="strCancel">optional text for the Cancel button, defaults to Cancel</param>
    ''' <returns>DialogResult.OK if the form reports a result, DialogResult.Cancel otherwise</returns>
    ''' <remarks></remarks>
    Public Shared Function TimedMessage( _
        Optional ByVal strMsg As String = "OK to continue?", _
        Optional ByVal strCaption As String = "", _
        Optional ByVal intSecs As Integer = 10, _
        Optional ByVal strOK As String = "OK", _
        Optional ByVal strCancel As String = "Cancel") _
        As Windows.Forms.DialogResult

        Dim result As System.Windows.Forms.DialogResult

        result = DialogResult.Cancel

        Dim frmMsg As New frmTimedMessage


        'name the form
        If strCaption = "" Then
            frmMsg.Text = Application.ProductName
        Else
            frmMsg.Text = strCaption
        End If


        'name the buttons
        frmMsg.btnGo.Text = strOK
        frmMsg.btnCancel.Text = strCancel

        'set text and show
        frmMsg.SetInfo(strMsg, "OK", "Cancel")
        frmMsg.TimerStart(intSecs)
        frmMsg.ShowDialog()

        If frmMsg.bResult = True Then result = DialogResult.OK

        frmMsg.Dispose()

        TimedMessage = result

    End Function


    ''' <summary>
    ''' Opens the given filename as a document on the user's machine
    ''' </summary>
    ''' <param name="strFile">Document to open</param>
    ''' <remarks></remarks>
    Public Shared Sub OpenDocOrApp( _
                Optional ByVal strFile As String = "", _
                Optional ByVal strArgs As String = "")

        If strFile = "" Then
            strFile = IO.Path.GetDirectoryName(Windows.Forms.Application.ExecutablePath) & "\User Reference.mht"
        End If

        If clsFileUtils.FileExists(strFile) Then
            StartProcess(strFile, strArgs, ProcessWindowStyle.Normal)
        Else
            System.Windows.Forms.MessageBox.Show( _
                        "Couldn't find '" & strFile & "'", _
                        "File not found", _
                        System.Windows.Forms.MessageBoxButtons.OK, _
                        System.Windows.Forms.MessageBoxIcon.Information, _
                        System.Windows.Forms.MessageBoxDefaultButton.Button1, _
                        System.Windows.Forms.MessageBoxOptions.DefaultDesktopOnly)
        End If

    End Sub


    ''' <summary>
    ''' start running the specified process async
    ''' </summary>
    ''' <param name="strExeOrDocPath">full path to exe to execute (if not in system path), or just doc name to open</param>
    ''' <param name="strArgs">command line  args</param>
    ''' <remarks></remarks>
    Public Shared Function StartProcess( _
        ByVal strExeOrDocPath As String, _
        Optional ByVal strArgs As String = "", _
        Optional ByVal Startup As ProcessWindowStyle = ProcessWindowStyle.Normal) _
        As Object

        Dim myProcess As New System.Diagnostics.Process

        'ShellExecute process
        myProcess.StartInfo.FileName = strExeOrDocPath
        myProcess.StartInfo.Arguments = strArgs
        myProcess.StartInfo.WindowStyle = Startup

        'start ShellExecuting
        myProcess.Start()
        Return myProcess

    End Function


    ''' <summary>
    ''' Compares the two given lists and returns the new ones (ones that aren't in the old list) marked as added.
    ''' </summary>
    ''' <param name="strListNew">strings to be compared from</param>
    ''' <param name="strListOld">old list to compare the new list against</param>
    ''' <param name="strSummary">optional field to return a semicolon delimited list of added stuff</param>
    ''' <param name="strSummaryDelim">the delimiter for strSummary</param>
    ''' <remarks></remarks>
    Public Shared Sub ListCompare(ByVal strListNew() As String, _
        ByVal strListOld() As String, _
        Optional ByRef strSummary As String = Nothing, _
        Optional ByRef strSummaryDelim As String = ", ")

        Dim strCurr As String
        Dim intItem As Integer

        'sort arrays ascending
        System.Array.Sort(strListNew)
        System.Array.Sort(strListOld)

        strSummary = ""

        'check for new names
        For intItem = 0 To strListNew.Length - 1

            strCurr = strListNew(intItem)

            If strCurr <> "" Then
                'look for name in old list
                If System.Array.IndexOf(strListOld, strCurr) < 0 Then
                    strSummary &= strSummaryDelim & strCurr & "(added)"
                End If
            End If
        Next

        'check for old names
        For intItem = 0 To strListOld.Length - 1

            strCurr = strListOld(intItem)

            If strCurr <> "" Then
                'look for name in new list
                If System.Array.IndexOf(strListNew, strCurr) < 0 Then
                    strSummary &= strSummaryDelim & strCurr & "(removed)"
                End If
            End If
        Next

        'remove leading comma
        If strSummary.Length > strSummaryDelim.Length Then
            strSummary = strSummary.Substring(strSummaryDelim.Length)
        End If

    End Sub


    ''' <summary>
    ''' Get a SHA1 hash for the given string
    ''' </summary>
    ''' <param name="strString">string to hash</param>
    ''' <param name="bBase64Enc">True to base 64 encode the bytes as a string</param>
    ''' <returns>string as a 40 char hex string</returns>
    ''' <remarks></remarks>
    Public Shared Function GetHash( _
            ByVal strString As String, _
            Optional ByVal bBase64Enc As Boolean = False) _
            As String

        Dim objSHA1 As New System.Security.Cryptography.SHA1CryptoServiceProvider

        Dim strRet As String
        Dim objUTF8 As New System.Text.UTF8Encoding()
        Dim arrToBeHashed() As Byte
        Dim arrHash() As Byte


        'convert string to byte array
        arrToBeHashed = objUTF8.GetBytes(strString)

        'Compute the hash for this encoded form
        objSHA1.ComputeHash(arrToBeHashed)

        'Save the hashed value 
        arrHash = objSHA1.Hash


        If bBase64Enc = True Then
            Dim objCrypto As New clsCrypto

            strRet = objCrypto.B64EncodeBytesToString(arrHash)
            objCrypto = Nothing

        Else

            strRet = ByteArrayToHexString(arrHash)

        End If


        Return strRet

    End Function


    ''' <summary>
    ''' Extract the given number of random characters.
    ''' </summary>
    ''' <param name="intLength">Number of characters to extract (up to 32).</param>
    ''' <returns>String of random hex characters</returns>
    ''' <remarks></remarks>
    Public Shared Function GetRandomHash(Optional ByVal intLength As Integer = 10) As String

        Dim strret As String

        'fill 16 bytes from a cryptographic random generator (32 hex chars)
        Dim arrRandom(15) As Byte
        Using objRng As New RNGCryptoServiceProvider
            objRng.GetBytes(arrRandom)
        End Using
        strret = ByteArrayToHexString(arrRandom)

        'do some basic truncation - eg 32 char (max bytes) to 6 to make a 6 byte string
        strret = strret.Substring(0, intLength)

        Return strret

    End Function


    ''' <summary>
    ''' Rewritten to take account of multithreaded access to a progress bar objects
    ''' state. 'PBARsetValue' is a quick hack which needs to be buggered about with
    ''' if you change the progress meter MIN or MAX values.
    ''' </summary>
    ''' <param name="pbar">progress bar object to affect</param>
    ''' <param name="intValue">value from 0 to 100</param>
    ''' <remarks></remarks>
    Public Shared Sub ProgressBarSetValueSafely(ByVal pbar As Windows.Forms.ProgressBar, ByVal intValue As Integer)

        If intValue < pbar.Minimum Then intValue = pbar.Minimum
        If intValue > pbar.Maximum Then intValue = pbar.Maximum

        pbar.Value = intValue
    End Sub


    ''' <summary>
    ''' returns a percent of lngvalue if lngmax = 100 else scales number to (0-100% + lngmax + lngvalue)
    ''' </summary>
    ''' <param name="lngValue">value to pc of </param>
    ''' <param name="lngMax">max value this could have been, from which the lngvalue bar was scaled</param>
    ''' <returns>lngvalue pc of 100  if lngmax = 100 else longvalue expanded to 100 of lngmax</returns>
    ''' <remarks></remarks>
    Public Shared Function PercentOf100(ByVal lngValue As Long, ByVal lngMax As Long) As Long

        If lngMax = 0 Then Return 0

        'convert percent to new scale
        Return CLng(lngValue * 100 / lngMax)

    End Function


    ''' <summary>
    ''' Checks if another instance of the program is running.
    ''' </summary>
    ''' <param name="bActivateIt">True to activate the running instance(s)</param>
    ''' <returns>True if another instance is running</returns>
    ''' <remarks></remarks>
    Public Shared Function PrevInstance(Optional ByVal bActivateIt As Boolean = False) As Boolean

        ' check out the number of running processes (myinstance counts as once)
        If System.Diagnostics.Process.GetProcessesByName( _
            System.Diagnostics.Process.GetCurrentProcess.ProcessName).Length > 1 Then

            ' app is runningalready
            If bActivateIt Then

                ' array of processes
                Dim apProcesses() As Process = _
                        System.Diagnostics.Process.GetProcessesByName( _
                            System.Diagnostics.Process.GetCurrentProcess.ProcessName)

                ' activate 1st instance that isn't this one
                AppActivate(Array.Find(apProcesses, Function(prc) prc.Id <> System.Diagnostics.Process.GetCurrentProcess.Id).Id)

            End If

            Return True
        End If

        Return False

    End Function 'PREVINSTANCE


    ''' <summary>
    ''' Caputures the screen and returns it as an Image object
    ''' </summary>
    ''' <param name="FullScreen">True to capture the full window.  False takes a screenshot only of the active window</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetScreenCapture( _
        Optional ByVal FullScreen As Boolean = False) _
        As System.Drawing.Image

        If FullScreen Then
            ' take full screen
            Windows.Forms.SendKeys.SendWait("{PRTSC 2}")
        Else
            ' take current foreground window only
            Windows.Forms.SendKeys.SendWait("%{PRTSC}")
        End If

        ' get image from clipboard
        Dim oData As IDataObject
        oData = Windows.Forms.Clipboard.GetDataObject
        Return CType(oData.GetData(DataFormats.Bitmap), _
                System.Drawing.Image)

    End Function


End Class
