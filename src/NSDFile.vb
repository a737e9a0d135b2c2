' Wraps Win32 file-search and file-handle calls so that existence, folder-content and access
' checks also work on paths longer than the classic limit. Each check passes the caller's path
' through GetAPIFilePath, which adds the extended-length prefix and, for drive or share roots, a
' trailing wildcard. It then calls FindFirstFileW, GetFindDataInfo or CreateFileW and turns a
' failure or exception into False. The two dispose helpers set the listing stop flags, poll every
' 100 ms for a given number of rounds and then detach event handlers; Dispose passes -1, which
' detaches them at once.
Option Explicit On
Option Strict On 'Strict On Add 2023/05/01

Imports System
Imports System.IO
Imports System.Runtime.InteropServices 'Add 2023/09/14
Imports System.Threading 'Add 2023/09/14
Imports System.Management

Partial Public Class CYRIBEXFile
	Implements IDisposable

	Private StrCls_SearchPatterndelimiter As String = "|" 'Add 2023/05/01
	''' <summary>
	''' Compared against the IntPtr handles returned by CreateFileW and FindFirstFileW, after a
	''' CType to IntPtr, to tell a failed open or search from a live handle.
	''' </summary>
	Private Const INVALID_HANDLE_VALUE As Integer = -1
	Private Cls_DriveInfo As CYRIBEXDriveInfo = Nothing
	Private BlnCls_SetSubFolderCheckCount As Boolean = False '2023/01/15 add
	Private IntCls_SubFolderCheckCount As Integer = 0 '2023/01/15 add
	''' <summary>
	''' When True, the length guards in IsFile and IsFolder are skipped, so long paths are still
	''' searched through the extended-length prefix. When False, a path at or over the limit makes
	''' them return False without searching.
	''' </summary>
	Private BlnCls_UseMAXPATH As Boolean = True ' Add 2023/09/14
	''' <summary>
	''' Builds "\\?\" on Windows. GetAPIFilePath puts it in front of each path it converts, and
	''' tests for it so that an already prefixed path is not prefixed twice.
	''' </summary>
	Private StrCls_ApiAddPath As String = Path.DirectorySeparatorChar & Path.DirectorySeparatorChar & _
	"?" & Path.DirectorySeparatorChar

	''' <summary>
	''' GetFileList_Dispose sets this to Nothing after its wait loop, whether or not the listing
	''' stopped.
	''' </summary>
	Public Cls_GetFileListAr As IAsyncResult = Nothing
	Public IntCls_StringComparison As StringComparison = StringComparison.Ordinal
	Public IntCls_GetFileList_SelectFileSize_Size As Integer = 1024
	Public IntCls_GetFileList_GetDate_Style_Month As Integer = 1
	Public IntCls_GetFileList_GetDate_Style_Day As Integer = 1
	Public DateCls_GetFileList_GetDate_Style_StartYMD As Date = Date.Today
	Public DateCls_GetFileList_GetDate_Style_EndYMD As Date = Date.Today

	Private IntCls_GetFolderList_SortStyle As CYRIBEX_FolderList_Sort_Style = CYRIBEX_FolderList_Sort_Style.UnKnown
	Private IntCls_GetFolderList_SortType As CYRIBEX_FILE_SEARCH_DATA_INFO.CYRIBEX_FILE_SEARCH_SORT_STYLE = CYRIBEX_FILE_SEARCH_DATA_INFO.CYRIBEX_FILE_SEARCH_SORT_STYLE.FullPathName
	Private BlnCls_GetFolderList_SubFolderClassNoCheck As Boolean = False
	Private IntCls_GetFolderList_SubFolderClassNo As Integer = 0
	Private IntCls_GetFolderListRun As Integer = 0
	Private BlnCls_StopGetFolderList As Boolean = False
	Public Event Event_GetFolderListOneAdd As FileListEventHandler
	Public Event Event_GetFolderListEnd As FileListEventHandler
	Public Event Event_OneSearchFile As FileListEventHandler
	Private IntCls_Instance_Event_GetFolderListOneAdd As FileListEventHandler = Nothing
	Private IntCls_Instance_Event_GetFolderListEnd As FileListEventHandler = Nothing
	Private IntCls_Instance_Event_OneSearchFile As FileListEventHandler = Nothing

	Private IntCls_GetFileFolderCountRun As CYRIBEX_File_Run_Style = CYRIBEX_File_Run_Style.NotRunning
	Private BlnCls_StopGetFileFolderCount As Boolean = False
	Private StrCls_SearchPatterndelimiter_FileFolderCount As String = "|"
	Public IntCls_GetFileFolderCount_FileCount As Integer
	Public IntCls_GetFileFolderCount_FolderCount As Integer
	Public Event Event_GetFileFolderCountOneAdd As FileFolderCountEventHandler
	Public Event Event_GetFileFolderCountOneFolderEnd As FileFolderCountEventHandler
	Public Event Event_GetFileFolderCountEnd As FileFolderCountEventHandler
	Private IntCls_Instance_Event_GetFileFolderCountOneAdd As FileFolderCountEventHandler = Nothing
	Private IntCls_Instance_Event_GetFileFolderCountOneFolderEnd As FileFolderCountEventHandler = Nothing
	Private IntCls_Instance_Event_GetFileFolderCountEnd As FileFolderCountEventHandler = Nothing

	Public Event Event_FileComparerOneCheck As FileComparerEventHandler

	''' <summary>
	''' Compares the first count bytes of two managed arrays and returns zero when they are equal,
	''' using the C runtime with the cdecl convention.
	''' </summary>
	<DllImport("msvcrt.dll", EntryPoint:="memcmp", CallingConvention:=CallingConvention.Cdecl)>
	Private Shared Function memcmp(ByVal b1 As Byte(), ByVal b2 As Byte(), ByVal count As UIntPtr) As Integer
	End Function



	Private Declare Auto Function ReadFile Lib "kernel32.dll" ( _
		ByVal hFile As IntPtr, _
		ByVal lpBuffer As Byte(), _
		ByVal nNumberOfBytesToRead As Integer, _
		ByRef lpNumberOfBytesRead As Integer, _
		ByVal lpOverlapped As IntPtr) As Boolean



	''' <summary>
	''' The Win32 call returns only the low 32 bits of the size; the high 32 bits come back through
	''' lpFileSizeHigh, so a caller must combine both to get sizes of 4 GB and over.
	''' </summary>
	Private Declare Auto Function API_GetFileSize Lib "kernel32" Alias "GetFileSize" ( _
		ByVal hFile As IntPtr, _
		ByRef lpFileSizeHigh As Integer) As Integer

	''' <summary>
	''' Declared Unicode so that the "\\?\" paths built by GetAPIFilePath can reach the
	''' wide-character entry point unchanged.
	''' </summary>
	Private Declare Unicode Function DeleteFileW Lib "kernel32.dll" ( _
		<MarshalAs(UnmanagedType.LPWStr)> ByVal lpFileName As String) As Integer

	Private Declare Unicode Function RemoveDirectoryW Lib "kernel32.dll" ( _
		<MarshalAs(UnmanagedType.LPWStr)> ByVal lpFileName As String) As Integer



	Private Declare Unicode Function GetFileAttributesW Lib "kernel32.dll" ( _
		<MarshalAs(UnmanagedType.LPWStr)> ByVal fileName As String) As Integer

	Private Declare Unicode Function SetFileAttributesW Lib "kernel32.dll" ( _
		<MarshalAs(UnmanagedType.LPWStr)> ByVal fileName As String, _
		ByVal dwFileAttributes As Integer) As Boolean

	Private Declare Unicode Function CreateDirectoryW Lib "kernel32.dll" ( _
		<MarshalAs(UnmanagedType.LPWStr)> ByVal lpPathName As String, _
		ByRef lpSecurityAttributes As CYRIBEX_SECURITY_ATTRIBUTES) As Integer


	''' <summary>
	''' These profile-file calls return the number of characters written, and nSize caps what
	''' lpReturnedString can receive.
	''' </summary>
	Private Declare Auto Function GetPrivateProfileString Lib "kernel32" ( _
		<MarshalAs(UnmanagedType.LPTStr)> ByVal lpApplicationName As String, _
		<MarshalAs(UnmanagedType.LPTStr)> ByVal lpKeyName As String, _
		<MarshalAs(UnmanagedType.LPTStr)> ByVal lpDefault As String, _
		<MarshalAs(UnmanagedType.LPTStr)> ByVal lpReturnedString As String, _
		ByVal nSize As UInteger, _
		<MarshalAs(UnmanagedType.LPTStr)> ByVal lpFileName As String) As UInteger

	Private Declare Auto Function GetPrivateProfileSection Lib "kernel32" ( _
		<MarshalAs(UnmanagedType.LPTStr)> ByVal lpAppName As String, _
		<MarshalAs(UnmanagedType.LPTStr)> ByVal lpReturnedString As String, _
		ByVal nSize As UInteger, _
		<MarshalAs(UnmanagedType.LPTStr)> ByVal lpFileName As String) As UInteger

	Private Declare Auto Function WritePrivateProfileSection Lib "kernel32" ( _
		<MarshalAs(UnmanagedType.LPTStr)> ByVal lpAppName As String, _
		<MarshalAs(UnmanagedType.LPTStr)> ByVal lpString As String, _
		<MarshalAs(UnmanagedType.LPTStr)> ByVal lpFileName As String) As UInteger

	Private Declare Auto Function WritePrivateProfileString Lib "kernel32" ( _
		<MarshalAs(UnmanagedType.LPTStr)> ByVal lpApplicationName As String, _
		<MarshalAs(UnmanagedType.LPTStr)> ByVal lpKeyName As String, _
		<MarshalAs(UnmanagedType.LPTStr)> ByVal lpString As String, _
		<MarshalAs(UnmanagedType.LPTStr)> ByVal lpFileName As String) As UInteger

	''' <summary>
	''' Takes no arguments; all behaviour is driven by the public fields and properties set after
	''' construction.
	''' </summary>
	Public Sub New()
	End Sub

	Public Overridable Sub Dispose() Implements IDisposable.Dispose
		Try
			' With -1 the first check in each helper fires at once, so handlers are removed
			' without setting the stop flag or waiting. Exceptions are swallowed so that disposing
			' never throws.
			GetFileList_Dispose(-1)
			GetFolderList_Dispose(-1)
		Catch ex As Exception

		End Try
	End Sub

'2023/07/22 Add St
	Private Sub GetFileList_Dispose(IntVal_CheckCount As Integer)
		Try
			Dim i As Integer = 0
			Do
				' Reached after IntVal_CheckCount + 1 rounds. For example, a count of 3 sets the
				' stop flag at i = 0 to 3, about 400 ms in all, and removes the handlers at i = 4.
				If i > IntVal_CheckCount Then
					RemoveHandler_Event_GetFileListOneAdd()
					RemoveHandler_Event_GetFileListOneFolderEnd()
					RemoveHandler_Event_GetFileListOneAllFolderEnd()
					RemoveHandler_Event_GetFileListEnd()
					Exit Do
				End If
				' If the listing is not running, the loop ends here without removing the handlers;
				' they are detached only when the count runs out.
				If IsGetFileRunning <> CYRIBEX_File_Run_Style.Running Then
					Exit Do
				End If
				StopGetFileList = True
				Thread.Sleep(100)
				i += 1
			Loop

			Cls_GetFileListAr = Nothing

		Catch ex As Exception
		End Try
	End Sub

	Private Sub GetFolderList_Dispose(IntVal_CheckCount As Integer)
		Try
			Dim i As Integer = 0
			Do
				' Mirrors GetFileList_Dispose: the handlers are detached only once the round count
				' is exceeded, not when the listing stops early.
				If i > IntVal_CheckCount Then
					RemoveHandler_Event_GetFolderListOneAdd()
					RemoveHandler_Event_GetFolderListEnd()
					RemoveHandler_Event_OneSearchFile()
					Exit Do
				End If
				If IsGetFolderRunning <> CYRIBEX_File_Run_Style.Running Then
					Exit Do
				End If
				StopGetFolderList = True
				Thread.Sleep(100)
				i += 1
			Loop

		Catch ex As Exception
		End Try
	End Sub
'2023/07/22 Add Ed

	Public Property DriveInfo As CYRIBEXDriveInfo
		Get
			Return Cls_DriveInfo
		End Get
		Set(value As CYRIBEXDriveInfo)
			Cls_DriveInfo = value
		End Set
	End Property

	Public Property SetSubFolderCheckCount As Boolean
		Get
			Return BlnCls_SetSubFolderCheckCount
		End Get
		Set(value As Boolean)
			BlnCls_SetSubFolderCheckCount = value
		End Set
	End Property

	Public Property SubFolderCheckCount As Integer
		Get
			Return IntCls_SubFolderCheckCount
		End Get
		Set(value As Integer)
			IntCls_SubFolderCheckCount = value
		End Set
	End Property

	Public Property UseMAXPATH As Boolean 'Add 2023/09/14
		Get
			Return BlnCls_UseMAXPATH
		End Get
		Set(value As Boolean)
			BlnCls_UseMAXPATH = value
		End Set
	End Property

	Public Function IsFile( _
	ByVal StrVal_FileName As String) _
	As Boolean

		Dim BlnPara_ReturnValue As Boolean = False
		Try
			If Not String.IsNullOrEmpty(StrVal_FileName) Then
				' The GetRunFileName result is used only for the length test. The search below
				' converts the caller's original string.
				Dim StrPara_FilePath As String = GetRunFileName(StrVal_FileName)
				If StrPara_FilePath.Length < 260 OrElse BlnCls_UseMAXPATH Then 'Mod 2023/09/14
					Dim Cls_FindData As FindDataW = Nothing
					StrPara_FilePath = GetAPIFilePath(StrVal_FileName, False)
					Cls_FindData = GetFindDataInfo(StrPara_FilePath, False)
					If Not Cls_FindData Is Nothing Then
						' True only when the entry exists and lacks the directory attribute, so a
						' folder path returns False.
						BlnPara_ReturnValue = ((Cls_FindData.fileAttributes And FileAttributes.Directory) = 0)
					End If
				End If
			End If

		Catch ex As Exception
		End Try
		Return BlnPara_ReturnValue
	End Function

	Public Function IsReadOkFile( _
	ByVal StrVal_FileName As String) _
	As Boolean

		Dim BlnPara_ReturnValue As Boolean = False
		Dim IntPara_File_Handle As IntPtr = CType(INVALID_HANDLE_VALUE, IntPtr)
		Try
			If Not String.IsNullOrEmpty(StrVal_FileName) Then
				Dim StrPara_FilePath As String = GetAPIFilePath(StrVal_FileName, False)
				' True comes only from getting a valid handle. The handle is closed in Finally
				' straight away, so no open file is left behind.
				IntPara_File_Handle = CreateFileW(StrPara_FilePath, &H80000000, _
					1, IntPtr.Zero, 3, _
					&H2000000, IntPtr.Zero)
			End If

		Catch ex As Exception
		Finally
			If Not IntPara_File_Handle = CType(INVALID_HANDLE_VALUE, IntPtr) Then
				BlnPara_ReturnValue = True
				Try
					CloseHandle(IntPara_File_Handle)
					IntPara_File_Handle = CType(INVALID_HANDLE_VALUE, IntPtr)
				Catch ex As Exception
				End Try
			End If
		End Try
		Return BlnPara_ReturnValue
	End Function

	Public Function IsFolder(ByVal StrVal_FolderName As String) As Boolean
		Dim BlnPara_ReturnValue As Boolean = False

		Try
			Dim StrPara_FilePath As String = GetRunFolderName(StrVal_FolderName) '2022/06/28 add
			' 248 is the directory limit under MAX_PATH. The root flag turns a drive or share
			' root into a search of its contents, so for a root any entry returned means the
			' root exists as a folder.
			If StrPara_FilePath.Length < 248 OrElse BlnCls_UseMAXPATH Then 'Mod 2023/09/14
				Dim Cls_FindData As FindDataW = Nothing
				StrPara_FilePath = GetAPIFilePath(StrVal_FolderName, True)
				' The root-check form differs from the plain form only when GetAPIFilePath judged
				' the path a drive or share root and appended "\*"; a trailing "\" and "*" already
				' present are not added again.
				Dim BlnPara_IsRoot As Boolean = (StrPara_FilePath <> GetAPIFilePath(StrVal_FolderName, False))
				Cls_FindData = GetFindDataInfo(StrPara_FilePath, False)
				If Not Cls_FindData Is Nothing Then
					BlnPara_ReturnValue = BlnPara_IsRoot OrElse ((Cls_FindData.fileAttributes And FileAttributes.Directory) <> 0)
				End If
			End If

		Catch ex As Exception
		End Try
		Return BlnPara_ReturnValue
	End Function

	Public Function IsUnderFolderOrFile( _
	ByVal StrVal_Path As String) _
	As Boolean

		Dim BlnPara_ReturnValue As Boolean = False
		Dim IntPara_SearchHandle As IntPtr = CType(INVALID_HANDLE_VALUE, IntPtr)
		Try

			'検索するフォルダを決定
			Dim StrPara_RootPath As String = StrVal_Path
			'FindData をインスタンス化（ASでは型宣言だけでインスタンス化している）
			Dim Cls_FindData As New FindDataW()

			Dim StrPara_FindFolder As String
			' Converted without the root check, so "C:\" becomes "\\?\C:\" and a share root stays
			' a bare name. The loop below handles both cases.
			StrPara_FindFolder = GetAPIFilePath(StrPara_RootPath, False)
			Dim IsDir As Boolean = False
			Try
				Dim IntPara_L As Integer = 0
				' The first pass searches the path itself. If that finds nothing, "\*.*" is
				' added and the second pass lists the contents instead, which still finds a
				' root that cannot be found by name. Any hit on the second pass means the
				' listing worked, so the path is a folder; a first-pass hit that is not a
				' folder leaves IsDir False.
				For IntPara_L = 0 To 1
					'ファイルを検索
					IntPara_SearchHandle = FindDataLib.FindFirstFileW(StrPara_FindFolder, Cls_FindData)
					If IntPara_SearchHandle <> CType(INVALID_HANDLE_VALUE, IntPtr) Then
						FindClose(IntPara_SearchHandle)
						IntPara_SearchHandle = CType(INVALID_HANDLE_VALUE, IntPtr)
						If (Cls_FindData.fileAttributes And FileAttributes.Directory) <> 0 OrElse IntPara_L = 1 Then
							IsDir = True
						End If
						Exit For
					Else
						' For example, "\\?\C:" becomes "\\?\C:\*.*" for the second pass.
						StrPara_FindFolder = StrPara_FindFolder & Path.DirectorySeparatorChar & "*.*"
					End If
				Next
			Catch ex As Exception
			End Try
			'フォルダがある場合だけファイルの検索をする。
			If IsDir Then

				Dim StrPara_FindName As String = AddLastDirectorySeparatorChar(StrPara_RootPath)
				' The search uses the prefixed form, so long paths also work here, and "*.*" lists
				' every entry.
				Dim StrPara_SaveFindString As String = AddLastDirectorySeparatorChar(GetAPIFilePath(StrPara_RootPath, False))
				StrPara_FindFolder = StrPara_SaveFindString & "*.*"
				'ファイルを検索
				IntPara_SearchHandle = FindDataLib.FindFirstFileW(StrPara_FindFolder, Cls_FindData)
				If IntPara_SearchHandle <> CType(INVALID_HANDLE_VALUE, IntPtr) Then
					Do
						Dim StrPara_APIFindName As String = StrPara_SaveFindString & Cls_FindData.fileName
						Dim StrPara_GetName As String = StrPara_FindName & Cls_FindData.fileName
						' "." and ".." are skipped, so an empty folder returns False; the first
						' real file or subfolder ends the loop.
						Select Case Cls_FindData.fileName
							Case "."
							Case ".."
							Case Else
								BlnPara_ReturnValue = True
						End Select
					Loop While Not BlnPara_ReturnValue AndAlso FindDataLib.FindNextFileW(IntPara_SearchHandle, Cls_FindData) <> 0
				End If
			End If

		Catch ex As Exception
		Finally
			' Closes the handle still open from the content search; the existence pass already
			' closed and reset its own handle.
			If Not IntPara_SearchHandle = CType(INVALID_HANDLE_VALUE, IntPtr) Then
				FindClose(IntPara_SearchHandle)
			End If
		End Try
		Return BlnPara_ReturnValue
	End Function

	Public Function IsAccessFolder( _
	ByVal StrVal_FolderName As String) _
	As Boolean

		Dim BlnPara_ReturnValue As Boolean = False
		Try
			If Not String.IsNullOrEmpty(StrVal_FolderName) Then
				' Unlike IsFolder, the normalized name is the one that gets prefixed and searched.
				Dim StrPara_DirectoryName As String = GetRunFolderName(StrVal_FolderName) '2022/06/28 add
				Dim Cls_FindData As New FindDataW()
				Dim IntPara_SearchHandle As IntPtr = CType(INVALID_HANDLE_VALUE, IntPtr)
				Try
					StrPara_DirectoryName = GetAPIFilePath(StrPara_DirectoryName, False) 'Add 2023/09/14
					StrPara_DirectoryName = AddLastDirectorySeparatorChar(StrPara_DirectoryName)
					' For example, "D:\data" becomes "\\?\D:\data\*". Success means the folder's
					' listing could be opened, which is stricter than only existing.
					StrPara_DirectoryName = StrPara_DirectoryName & "*"
					'ファイルを検索
					IntPara_SearchHandle = FindDataLib.FindFirstFileW(StrPara_DirectoryName, Cls_FindData)
					If IntPara_SearchHandle <> CType(INVALID_HANDLE_VALUE, IntPtr) Then
						FindClose(IntPara_SearchHandle)
						IntPara_SearchHandle = CType(INVALID_HANDLE_VALUE, IntPtr)
						BlnPara_ReturnValue = True
					Else
						' Any failure, whatever the error code, leaves the result False.
						Dim IntPara_LastError As Integer = Marshal.GetLastWin32Error
						If IntPara_LastError = 5 Then
							BlnPara_ReturnValue = False
						End If
					End If

				Catch ex As Exception
				Finally
					Cls_FindData = Nothing
					If Not IntPara_SearchHandle = CType(INVALID_HANDLE_VALUE, IntPtr) Then
						Try
							FindClose(IntPara_SearchHandle)
							IntPara_SearchHandle = CType(INVALID_HANDLE_VALUE, IntPtr)
						Catch ex As Exception
						End Try
					End If
				End Try
			End If

		Catch ex As Exception
		End Try
		Return BlnPara_ReturnValue
	End Function

	''' <summary>
	''' Returns null or empty input unchanged. Otherwise it prefixes "\\?\" or, for "\\server\share"
	''' forms, "\\?\UNC\". With BlnVal_RootCheck it also turns a root into a search of the root's
	''' contents.
	''' </summary>
	Private Function GetAPIFilePath(StrVal_FilePath As String, Optional BlnVal_RootCheck As Boolean = False) As String
		Dim StrPara_ReturnValue As String = StrVal_FilePath
		Try
			If Not String.IsNullOrEmpty(StrPara_ReturnValue) Then
				If Not StrPara_ReturnValue.StartsWith(StrCls_ApiAddPath) Then
					Dim IsRootCheck As Boolean = False
					If BlnVal_RootCheck Then
						' A share root splits into four parts: "\\server\share" or
						' "\\server\share\" (trailing separator cut first) gives "", "", "server"
						' and "share". "\\server\share\dir" gives five parts and is not a root.
						If StrPara_ReturnValue.StartsWith(Path.DirectorySeparatorChar & Path.DirectorySeparatorChar) Then
							Dim StrPara_CopyOfFilePath As String = CType(StrPara_ReturnValue.Clone(), String)
							If StrPara_CopyOfFilePath.EndsWith(Path.DirectorySeparatorChar) Then
								Dim IntPara_LastIndexOf As Integer = StrPara_CopyOfFilePath.LastIndexOf(Path.DirectorySeparatorChar)
								If Not IntPara_LastIndexOf = -1 Then
									StrPara_CopyOfFilePath = StrPara_CopyOfFilePath.Substring(0, IntPara_LastIndexOf)
								End If
							End If
							Dim StrPara_SplitChar As Char = CType(Path.DirectorySeparatorChar, Char)
							Dim StrPara_CopyOfFilePaths As String() = _
								StrPara_CopyOfFilePath.Split(New Char() {StrPara_SplitChar})
							If StrPara_CopyOfFilePaths.Length = 4 Then
								IsRootCheck = True
							End If
						ElseIf StrPara_ReturnValue.EndsWith(":") OrElse StrPara_ReturnValue.EndsWith(":" & Path.DirectorySeparatorChar) Then
							IsRootCheck = True
						End If
					End If
					If IsRootCheck Then
						If StrPara_ReturnValue.StartsWith(Path.DirectorySeparatorChar & Path.DirectorySeparatorChar) Then 'added 2023/05/01
							' Drops the leading "\\". For example, "\\srv\pub" becomes
							' "\\?\UNC\srv\pub" and then "\\?\UNC\srv\pub\*".
							StrPara_ReturnValue = StrVal_FilePath.Substring(2)
							StrPara_ReturnValue = StrCls_ApiAddPath & "UNC" & Path.DirectorySeparatorChar & StrPara_ReturnValue
						Else
							StrPara_ReturnValue = StrCls_ApiAddPath & StrPara_ReturnValue
						End If
						' Both appends are guarded, so "C:" and "C:\" both end as "\\?\C:\*".
						If Not StrPara_ReturnValue.EndsWith(Path.DirectorySeparatorChar) Then
							StrPara_ReturnValue = StrPara_ReturnValue & Path.DirectorySeparatorChar.ToString
						End If
						If Not StrPara_ReturnValue.EndsWith("*") Then
							StrPara_ReturnValue = StrPara_ReturnValue & "*"
						End If
					Else
						' For example, "C:\dir" becomes "\\?\C:\dir" and "\\srv\pub\dir" becomes
						' "\\?\UNC\srv\pub\dir", with no trailing wildcard.
						If StrPara_ReturnValue.StartsWith(Path.DirectorySeparatorChar & Path.DirectorySeparatorChar) Then
							StrPara_ReturnValue = StrVal_FilePath.Substring(2)
							StrPara_ReturnValue = StrCls_ApiAddPath & "UNC" & Path.DirectorySeparatorChar & StrPara_ReturnValue
						Else
							StrPara_ReturnValue = StrCls_ApiAddPath & StrPara_ReturnValue
						End If
					End If
				End If
				' One trailing "." is dropped even from an already prefixed path, so "C:\a\b."
				' becomes "\\?\C:\a\b". The Win32 calls are given that form.
				If StrPara_ReturnValue.EndsWith(".") Then
					StrPara_ReturnValue = StrPara_ReturnValue.Substring(0, StrPara_ReturnValue.Length - 1)
				End If
			End If

		Catch ex As Exception
		End Try
		Return StrPara_ReturnValue
	End Function

End Class
