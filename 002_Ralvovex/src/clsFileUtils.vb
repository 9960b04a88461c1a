Option Strict On

Imports System.IO
Imports System.Windows.Forms

Public Class clsFileUtils

	Public Enum PathParts
		Folder
		File
		FileBase
		FileExt
		Drive
		ServerShare
		FromDrive
		Server
	End Enum

	''' <summary>
	''' Walks up from the full path one folder at a time and returns the first level that exists,
	''' e.g. "C:\a\b\c" with only "C:\a" present gives "C:\a". Returns "" when a drive root is
	''' missing.
	''' </summary>
	Public Shared Function GetDeepestExistingFolder(ByVal strPath As String) As String
		' Returns deepest portion of specified path which exists on the user's hard drive.

		If Directory.Exists(strPath) Then
			' Full path exists, so return it as-is.
			Return strPath
		Else
			Dim bIsServerShare As Boolean = False

			Dim intPos As Int32
			Dim strRoot As String
			If strPath.StartsWith("\\") Then
				' Network path.
				bIsServerShare = True

				' Search starts at index 2 to skip the leading "\\". "\\srv\share\a" gives root
				' "\\srv\" and remainder "share\a".
				intPos = strPath.IndexOf("\", 2)
				If intPos = -1 Then
					' We have only a server name.
					strRoot = strPath
					strPath = ""
				Else
					strRoot = strPath.Substring(0, intPos) & "\"
					strPath = strPath.Substring(intPos + 1)
				End If
			ElseIf ((strPath.Length >= 2) AndAlso (strPath.Substring(1, 1) = ":")) Then
				' Logical drive path.
				intPos = 2
				strRoot = strPath.Substring(0, intPos) & "\"
				strPath = strPath.Substring(Math.Min(intPos + 1, strPath.Length))
			Else
				strRoot = ""
				strPath = strPath
			End If

			' A UNC root is only the server, so it isn't tested here. The loop below checks
			' "\\srv\share" and deeper.
			If ((Not bIsServerShare) AndAlso (strRoot <> "")) Then
				' We have a drive or UNC root (not just server name),
				' and so root has to exist for us to go any deeper.
				If Not Directory.Exists(strRoot) Then
					Return ""
				End If
			End If

			Dim intDirChars As Int32
			' The remainder is trimmed before the first test because the full path was already
			' found missing above.
			Do
				intDirChars = strPath.LastIndexOf("\")
				If intDirChars = -1 Then
					strPath = ""
				Else
					strPath = strPath.Substring(0, intDirChars)
				End If
			Loop Until ((Directory.Exists(strRoot & strPath)) Or (strPath = ""))
			Return strRoot & strPath
		End If
	End Function

	Public Shared Function BrowseForFile(ByVal sPath As String) As String

		Dim dlgFile As New OpenFileDialog

		If File.Exists(sPath) Then
			' Start browse in file's existing folder.
			dlgFile.FileName = sPath
		Else
			' Start browse at nearest existing path.
			dlgFile.InitialDirectory = GetDeepestExistingFolder(sPath)
			dlgFile.FileName = Path.GetFileName(sPath)
		End If

		dlgFile.Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
		' FilterIndex is 1-based, so 2 selects "All files".
		dlgFile.FilterIndex = 2
		dlgFile.RestoreDirectory = True
		If dlgFile.ShowDialog = DialogResult.OK Then
			sPath = dlgFile.FileName
		End If

		dlgFile = Nothing

		' On cancel the original path comes back unchanged.
		Return sPath

	End Function

	Public Shared Function BrowseForFolder(ByVal sPath As String) As String

		' A cancelled dialog returns this trimmed path, not the one passed in.
		sPath = GetDeepestExistingFolder(sPath)

		Dim fbDlg As New FolderBrowserDialog()
		fbDlg.SelectedPath = sPath
		If fbDlg.ShowDialog() = DialogResult.OK Then
			sPath = fbDlg.SelectedPath
		End If

		fbDlg = Nothing

		Return sPath

	End Function

	Public Shared Function FileExists(ByVal FileFullPath As String) As Boolean
		' Returns true if file exists.

		Dim f As New FileInfo(FileFullPath)
		Return f.Exists
	End Function

	Public Shared Function FileSize(ByVal strFile As String) As Long
		' Returns file size in bytes.

		Dim f As New FileInfo(strFile)
		If f.Exists Then
			' A missing file reports 0, the same as an empty file.
			FileSize = f.Length
		Else
			FileSize = 0
		End If
		f = Nothing

	End Function

	''' <summary>
	''' Every failure, including a malformed path, yields "". A part that doesn't apply, such as
	''' Drive on a UNC path, returns Nothing, which compares equal to "".
	''' </summary>
	Public Shared Function PathPart(ByVal FileFullPath As String, Optional ByVal ppPart As PathParts = PathParts.Folder) As String

		Try

			Dim intPos As Int32

			Dim f As New FileInfo(FileFullPath)
			With f
				Select Case ppPart
					Case PathParts.Folder
						PathPart = .DirectoryName

					Case PathParts.File
						PathPart = .Name

					Case PathParts.FileBase
						' Extension covers only the last dot, so "a.tar.gz" gives "a.tar".
						PathPart = f.Name.Substring(0, f.Name.Length - f.Extension.Length)

					Case PathParts.FileExt
						PathPart = f.Extension

					Case PathParts.Drive
						' "c:\x" gives "C:". A bare "C:" is too short and returns Nothing.
						If FileFullPath.Length > 2 Then
							If FileFullPath.Substring(1, 1) = ":" Then
								PathPart = FileFullPath.Substring(0, 2).ToUpper
							End If
						End If

					' "\\srv\share\dir\f.txt" gives "\\srv\share". "\\srv\share" is returned
					' whole.
					Case PathParts.ServerShare
						If FileFullPath.StartsWith("\\") And FileFullPath.Length > 3 Then
							intPos = FileFullPath.IndexOf("\", 2)
							If intPos <> -1 Then
								If FileFullPath.Length > intPos Then
									intPos = FileFullPath.IndexOf("\", intPos + 1)
									If intPos = -1 Then
										PathPart = FileFullPath
									Else
										PathPart = FileFullPath.Substring(0, intPos)
									End If
								End If
							End If
						End If

					Case PathParts.FromDrive
						Dim strDriveFolder As String = PathPart(FileFullPath, PathParts.Drive)
						If strDriveFolder = "" Then
							strDriveFolder = PathPart(FileFullPath, PathParts.ServerShare)
						End If
						If strDriveFolder <> "" Then
							' "C:\dir\f.txt" gives "\dir\f.txt".
							PathPart = FileFullPath.Substring(strDriveFolder.Length)
						End If

					Case PathParts.Server
						If FileFullPath.StartsWith("\\") And FileFullPath.Length > 3 Then
							intPos = FileFullPath.IndexOf("\", 2)
							If intPos <> -1 Then
								' "\\srv\share" gives "srv".
								PathPart = FileFullPath.Substring(2, intPos - 2)
							End If
						End If

				End Select

			End With

		Catch ex As Exception
			PathPart = ""

		End Try

	End Function

	Public Shared Function FolderExists(ByVal FolderPath As String) As Boolean
		' Returns true if folder exists.

		Dim d As New DirectoryInfo(FolderPath)
		Return d.Exists

	End Function

	Public Shared Function FolderCreate(ByVal strFoldername As String) As Object
		' Creates specified folder along with all parent folders.

		Directory.CreateDirectory(strFoldername)

	End Function

	Public Shared Sub FileWrite(ByVal strFilename As String, ByVal strContents As String)
		' Creates the specified file and writes specified contents to the file.

		Dim w As StreamWriter = File.CreateText(strFilename)
		w.Write(strContents)
		w.Close()

	End Sub

	Public Shared Sub FolderCopy(ByVal strSource As String, ByVal strDest As String, Optional ByVal bSubdirs As Boolean = True)
		' Copies either top level files or top level files & subdirectories from
		' strSource to strDest.
		' NB Element in strDest gets overwritten without warning.

		If Not strDest.EndsWith(Path.DirectorySeparatorChar) Then
			strDest &= Path.DirectorySeparatorChar
		End If

		If Not Directory.Exists(strDest) Then
			Directory.CreateDirectory(strDest)
		End If

		Dim strEntries() As String = Directory.GetFileSystemEntries(strSource)
		Dim strEntry As String

		For Each strEntry In strEntries
			If bSubdirs Then
				If Directory.Exists(strEntry) Then
					FolderCopy(strEntry, strDest & Path.GetFileName(strEntry), bSubdirs)
				Else
					File.Copy(strEntry, strDest & Path.GetFileName(strEntry), True)
				End If
			Else
				If Not (Directory.Exists(strEntry)) Then
					File.Copy(strEntry, strDest & Path.GetFileName(strEntry), True)
				End If
			End If
		Next strEntry

	End Sub

	Public Shared Sub FolderExplore(ByVal strFolder As String)
		' Opens specified folder in explorer.

		If Not Directory.Exists(strFolder) Then
			MessageBox.Show("Couldn't find folder : " & strFolder)
		Else
			Dim p As New Process
			p.StartInfo.FileName = "explorer.exe"
			p.StartInfo.Arguments = strFolder
			p.StartInfo.WindowStyle = ProcessWindowStyle.Normal
			p.Start()
		End If

	End Sub

	Public Shared Sub Attrib(ByVal strPath As String, ByVal filAttrib As FileAttributes, Optional ByVal bSetAttrib As Boolean = True, Optional ByRef lblStatus As Label = Nothing)
		' Sets (or resets) specified attribute on specified file and on all files and
		' subdirectories within.
		' Leaves all other attributes unchanged.
		' Pass ref lblStatus to get rescursion status displayed there.

		Try

			Dim fa As FileAttributes = File.GetAttributes(strPath)
			If (fa And filAttrib) > 0 Then
				' file has attribute of interest
				If Not bSetAttrib Then
					Dim faNew As FileAttributes = fa And Not filAttrib
					' Clearing the only attribute would leave 0, and Normal is the value for a
					' file with no other attributes.
					If faNew = 0 Then
						faNew = FileAttributes.Normal
					End If
					Try
						File.SetAttributes(strPath, faNew)
					Catch ex As Exception
						' access denied - file access perhaps operating or opened somewhere else
						If Not (lblStatus Is Nothing) Then
							lblStatus.Text = ("ERR setting attrib of : " & strPath)
							clsUtils.Wait(1)
						End If
					End Try
				End If
			Else
				' file does not have attribute of interest
				If bSetAttrib Then
					Dim faNew As FileAttributes = fa Or filAttrib
					Try
						File.SetAttributes(strPath, faNew)
					Catch ex As Exception
						If Not (lblStatus Is Nothing) Then
							lblStatus.Text = ("ERR setting attrib of : " & strPath)
							clsUtils.Wait(1)
						End If
					End Try
				End If
			End If

			' Cancel is checked once per folder, before its entries are visited. Files already
			' listed by a parent loop are still processed.
			If Directory.Exists(strPath) Then
				If Not (lblStatus Is Nothing) Then
					If lblStatus.Text = "STOP" Then
						Exit Sub
					Else
						lblStatus.Text = strPath
					End If
				End If
				Dim strEntry As String
				For Each strEntry In Directory.GetFileSystemEntries(strPath)
					Attrib(strEntry, filAttrib, bSetAttrib, lblStatus)
				Next
			End If

		Catch ex As Exception
			If Not (lblStatus Is Nothing) Then
				lblStatus.Text = ("ERR unexpected for : " & strPath & "'" & ex.ToString)
			End If
			clsUtils.Wait(1)
		End Try

	End Sub

	Public Shared Function FileCompare(ByVal strSource As String, ByVal strTarget As String) As Boolean
		' Returns yes only if all the following are true:
		' - both files exist
		' - both files are the same size
		' - both files were last modified at the same date and time

		Dim bIsSame As Boolean = False

		If Not File.Exists(strSource) Or Not File.Exists(strTarget) Then
			bIsSame = False
		Else
			' Only size and UTC write time are compared, never content. UTC keeps time-zone and
			' daylight-saving shifts from mattering.
			If (FileSize(strSource) = FileSize(strTarget)) AndAlso (File.GetLastWriteTimeUtc(strSource) = File.GetLastWriteTimeUtc(strTarget)) Then
				bIsSame = True
			End If
		End If

		Return bIsSame

	End Function

	Public Shared Sub FileCopyWithProgress(ByVal strSource As String, ByVal strTarget As String, ByVal pbarProgress As ProgressBar, Optional ByVal lblStatus As Label = Nothing)
		' Copies file from specified source to specified destination file path.
		' Pass in lblStatus to allow displaying running progress.

		Dim abyBuff(1048575) As Byte ' Copy in chunks of 1 MB

		pbarProgress.Minimum = 0
		pbarProgress.Maximum = 100
		pbarProgress.Value = 0
		System.Windows.Forms.Application.DoEvents()

		' Truncates any existing target to zero length first, so the OpenOrCreate stream below
		' cannot leave trailing bytes from a longer old file.
		File.Create(strTarget).Close()

		File.SetLastWriteTimeUtc(strTarget, File.GetLastWriteTimeUtc(strSource))

		Dim lngBytesCopiedSoFar As Long
		Dim lngFileSize As Long = FileSize(strSource)

		Dim FR As New FileStream(strSource, FileMode.Open, FileAccess.Read)
		Dim FW As New FileStream(strTarget, FileMode.OpenOrCreate)

		Dim lngBytesCopiedTotal As Long
		' The label carries a running byte total across calls, so several files can share one
		' counter. A caller cancels by setting its text to "STOP".
		If Not (lblStatus Is Nothing) Then
			If IsNumeric(lblStatus.Text) Then
				lngBytesCopiedTotal = CLng(lblStatus.Text)
			End If
		End If

		Dim intBytesRead As Int32
		Do
			intBytesRead = FR.Read(abyBuff, 0, abyBuff.Length)
			If intBytesRead > 0 Then
				FW.Write(abyBuff, 0, intBytesRead)
				lngBytesCopiedSoFar += intBytesRead
				clsUtils.ProgressBarSetValueSafely(pbarProgress, CInt(clsUtils.PercentOf100(lngBytesCopiedSoFar, lngFileSize)))
				System.Windows.Forms.Application.DoEvents()
				If Not (lblStatus Is Nothing) Then
					If lblStatus.Text = "STOP" Then
						Exit Do
					Else
						lngBytesCopiedTotal += intBytesRead
						lblStatus.Text = CStr(lngBytesCopiedTotal)
					End If
				End If
			End If
		Loop Until intBytesRead = 0

		FR.Close()
		FW.Flush()
		FW.Close()

		abyBuff = Nothing
		' Writing the data moves the target's write time, so the source time is applied again
		' last. A cancelled, partial copy also gets it, but FileCompare still differs on size.
		File.SetLastWriteTimeUtc(strTarget, File.GetLastWriteTimeUtc(strSource))
	End Sub

	Public Shared Function ReadTextFileIntoString(ByVal strFile As String, Optional ByVal strFind As String = vbCrLf, Optional ByVal strRepl As String = "<br>") As String
		' Reads specified file and returns string containing file contents.

		Dim fi As New FileInfo(strFile)
		If fi.Exists Then

			Dim sr As StreamReader = fi.OpenText
			Dim strContents As String
			strContents = sr.ReadToEnd
			sr.Close()
			sr = Nothing
			' Pass "" as strFind to keep line breaks as they are. By default CRLF becomes "<br>".
			If Not strFind = "" Then
				strContents = Replace(strContents, strFind, strRepl)
			End If
			ReadTextFileIntoString = strContents

		Else
			' A missing file returns this text instead of raising, so callers cannot tell it apart
			' from file content.
			ReadTextFileIntoString = "Couldn't find file '" & strFile & "'"
		End If

		fi = Nothing

	End Function

	''' <summary>
	''' Returns Nothing when the folder is missing or nothing matches. Depth -1 means unlimited, 0
	''' means the top folder only.
	''' </summary>
	Public Shared Function FolderToArray(ByVal strFolder As String, Optional ByVal strFileSpec As String = "*.*", Optional ByVal intMaxDepth As Int32 = -1) As String()
		' Return array of all files in specified folder and subfolders.
		' Optionally specify file spec to append as folder path, eg "*.mp3".
		' Optionally specify maximum relative depth below starting folder for recursive search.
		' Increment size of array as necessary.

		Dim rsList() As String

		Dim di As New DirectoryInfo(strFolder)
		If di.Exists Then
			FolderToArrayAppend(strFolder, rsList, strFileSpec, intMaxDepth, 0)
		End If

		Return rsList

	End Function

	Private Shared Sub FolderToArrayAppend(ByVal strFolder As String, ByRef strList() As String, ByVal strFileSpec As String, ByRef intMaxDepth As Int32, ByVal intDepthCurr As Int32)
		' Recursive function to add top level files in specified folder to specified array.

		Dim strEntries() As String = Directory.GetFiles(strFolder, strFileSpec)
		Dim strEntry As String

		Dim strDirs() As String
		Dim strDir As String

		Dim intTemp As Int32
		If strList Is Nothing Then
			intTemp = 0
		Else
			intTemp = strList.Length
		End If

		If strEntries.Length > 0 Then
			' The array grows by exactly this folder's match count. Earlier entries are kept.
			ReDim Preserve strList(intTemp + strEntries.Length - 1)
			For Each strEntry In strEntries
				strList(intTemp) = strEntry
				intTemp += 1
			Next
		End If

		If ((intDepthCurr < intMaxDepth) Or (intMaxDepth = -1)) Then
			strDirs = Directory.GetDirectories(strFolder)
			For Each strDir In strDirs
				FolderToArrayAppend(strDir, strList, strFileSpec, intMaxDepth, intDepthCurr + 1)
			Next
		End If

	End Sub

	''' <summary>
	''' Example: "rep.txt" gives rep.txt if free, else rep_v01.txt, rep_v02.txt and so on.
	''' "rep_v03.txt" starts at rep_v04.txt and counts up from there.
	''' </summary>
	Public Shared Function FileUniqueName(ByVal strFilepath As String, Optional ByVal strVerText As String = "_v") As String
		' Returns a unique filespec, given starting filespec
		' - first tries to find a file named with specified version text added to it
		' - if the file doesnt exist, returns the base filename
		' - if it does exist, checks for existing files incrementing the version as
		'   necessary

		Dim strFol As String = PathPart(strFilepath)
		Dim strFileBase As String = PathPart(strFilepath, PathParts.FileBase)
		Dim strFileExt As String = PathPart(strFilepath, PathParts.FileExt)

		Dim intRev As Int32 = 1

		' Assume that file isn't versioned and set next rev.
		Dim strFilepathTest As String
		Dim strVer As String = ""
		Dim intPos As Int32 = strFileBase.LastIndexOf(strVerText)
		If intPos <> -1 Then
			' File looks like a versioned file.
			strVer = strFileBase.Substring(intPos)
			strFileBase = strFileBase.Substring(0, intPos)
			' A name ending in just the marker, e.g. "rep_v", is tested as it stands and then
			' numbered from _v01.
			If strVer.Length > strVerText.Length Then
				' There are some characters after the version indicator.
				' Check if they're all numeric.
				Dim strVerNum As String = strVer.Substring(strVerText.Length)
				If IsNumeric(strVerNum) Then
					' Version indicator is followed by a numeric value.
					' We may have a file of similar format to what we want.
					intRev = Convert.ToInt32(strVerNum) + 1
					' Negative version numbers, e.g. "_v-5", restart at 1.
					If intRev < 1 Then
						intRev = 1
					End If
					' "00" pads to at least two digits, so versions 100 and above simply grow
					' wider.
					strVer = strVerText & Format(intRev, "00")
				Else
					' Version indicator is not followed by a numeric value.
					' The file does not meet our naming requirements.
					strFileBase = PathPart(strFilepath, PathParts.FileBase)
					strVer = ""
				End If
			End If
		End If

		Dim fUnique As Boolean = False
		Do Until fUnique
			strFilepathTest = strFol & "\" & strFileBase & strVer & strFileExt
			If File.Exists(strFilepathTest) Then
				' File exists. Re-build repo version and then check if that exists too.
				strVer = strVerText & Format(intRev, "00")
				intRev = intRev + 1
			Else
				fUnique = True
			End If
		Loop

		Return strFilepathTest

	End Function

End Class
