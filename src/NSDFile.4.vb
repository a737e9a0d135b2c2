' Groups file-system helpers: a recursive file and folder counter that reports progress through
' events and finishes in an async callback, file and folder deletion, free-space lookup,
' preallocating a file of a given size, creating a folder one level at a time with retries, INI
' reads and writes through the Win32 profile functions, and a file comparison entry point. Most
' methods swallow exceptions and report failure as False or -1. Every recursion level of the
' counter shares IntCls_GetFileFolderCount_FileCount, IntCls_GetFileFolderCount_FolderCount and
' BlnCls_StopGetFileFolderCount. The callback runs after the recursion to raise the end event,
' detach the handlers and reset the run state.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Threading
Imports System.ComponentModel


Partial Public Class CYRIBEXFile
	Implements IDisposable

#Region "値を取得"

#Region "取得(入力はフォルダ)"

	''' <summary>
	''' Counts the matching files in one folder into the shared class counters, then recurses into
	''' subfolders when Bln_SubFolder is set. It returns False only when a stop was requested,
	''' either through SearchStop or through BlnCls_StopGetFileFolderCount. A False from any child
	''' makes each caller return at once, so the whole recursion unwinds.
	''' </summary>
	Private Function GetFileFolderCountSub(ClsVal_FileGetInfo As FILE_GET_INFO, StrVal_Path As String) As Boolean
		Dim BlnRet As Boolean = False
		Dim BlnStop As Boolean = False

		Try
			Dim BlnGetFiles As Boolean = True

			Dim ClsDirInfo As New DirectoryInfo(GetRunFolderName(StrVal_Path))
			'フォルダー属性チェック
			Dim BlnCheckFolderAttributes As Boolean = True
			' A folder with any bit of Int_NotCheckFolderAttributes has its files and subfolders
			' skipped, unless it is a drive root, whose Name equals Root.Name. The folder itself
			' is still counted below.
			If (ClsDirInfo.Attributes And ClsVal_FileGetInfo.Int_NotCheckFolderAttributes) <> 0 Then
				If (ClsDirInfo.Root.Name = ClsDirInfo.Name) = False Then BlnCheckFolderAttributes = False
			End If

			If BlnCheckFolderAttributes = True Then
				Dim ClsFiles() As FileInfo

				'ファイル
				ClsFiles = Nothing
				' Styles 0 and 2 list every file, and style 2 filters later against all patterns
				' with SearchWcString. Any other style lets GetFiles filter by the first pattern
				' only.
				Select Case ClsVal_FileGetInfo.Int_SearchPatternStyle
					Case 0, 2
						Try
							ClsFiles = ClsDirInfo.GetFiles()
						Catch ex As UnauthorizedAccessException
							'パスへのアクセス許可がない場合は無視する。
							BlnGetFiles = False
							GoTo SkipGetFiles
						Catch ex As Exception
							'アクセス不可の場合はスキップする。
							GoTo SkipGetFiles
						End Try
					Case Else
						Try
							ClsFiles = ClsDirInfo.GetFiles(ClsVal_FileGetInfo.Str_SearchPattern(0), SearchOption.TopDirectoryOnly)
						Catch ex As UnauthorizedAccessException
							'パスへのアクセス許可がない場合は無視する。
							BlnGetFiles = False
							GoTo SkipGetFiles
						Catch ex As Exception
							GoTo SkipGetFiles
						End Try
				End Select
' An access-denied listing clears BlnGetFiles, which also blocks recursion into this folder's
' subfolders. Any other listing error leaves ClsFiles as Nothing but still allows recursion.
SkipGetFiles:
				If BlnGetFiles = True Then
					If ClsFiles IsNot Nothing Then
						'ファイル数
						For Each ClsFileInfo As FileInfo In ClsFiles
							Try
								' Checked before each file, so a stop set by a handler or from
								' another thread ends the scan without finishing the folder.
								If BlnStop = True OrElse BlnCls_StopGetFileFolderCount = True Then Exit For
								'属性チェック
								If ClsVal_FileGetInfo.Int_Attributes <> 0 Then
									If (ClsFileInfo.Attributes And ClsVal_FileGetInfo.Int_Attributes) = 0 Then
										GoTo SkipFiles
									End If
								End If
								If ClsVal_FileGetInfo.Int_NotAttributes <> 0 Then
									If (ClsFileInfo.Attributes And ClsVal_FileGetInfo.Int_NotAttributes) <> 0 Then
										GoTo SkipFiles
									End If
								End If
								'ワイルドカードチェック
								'ワイルドカードに当てはまらないファイルの場合は
								'次のファイルへ移る
								If ClsVal_FileGetInfo.Int_SearchPatternStyle = 2 Then
									' A file passes if any one pattern matches. The position and
									' option variables are reset for each pattern because
									' SearchWcString receives them as arguments it may change.
									Dim BlnCheck As Boolean = False
									For Each StrSearchPattern As String In ClsVal_FileGetInfo.Str_SearchPattern
										Dim IntWPos As Integer = 0
										Dim IntSearchPos As Integer = 0
										Dim IntOption As Integer = 0
										Dim BlnCaseSensitive As Boolean = True
										If SearchWcString(ClsFileInfo.Name, StrSearchPattern, IntWPos, IntSearchPos, IntOption, BlnCaseSensitive) = True Then
											BlnCheck = True : Exit For
										End If
									Next
									If BlnCheck = False Then GoTo SkipFiles
								End If

								'ファイルの数を数える
								IntCls_GetFileFolderCount_FileCount += 1
								' Handlers get the running totals after each counted file, with
								' sender Nothing. Setting SearchStop ends this loop and makes the
								' function return False, which stops the whole count.
								Dim ClsEve As New CYRIBEXFileFolderCountEventArgs(IntCls_GetFileFolderCount_FileCount, IntCls_GetFileFolderCount_FolderCount)
								RaiseEvent Event_GetFileFolderCountOneAdd(Nothing, ClsEve)
								If ClsEve.SearchStop = True Then BlnStop = True
								ClsEve = Nothing
								If BlnStop = True Then Exit For

							Catch ex As Exception

							End Try
SkipFiles:
						Next

					End If

				End If

			End If

			'フォルダの数を数える
			IntCls_GetFileFolderCount_FolderCount += 1
			Dim ClsEve2 As New CYRIBEXFileFolderCountEventArgs(IntCls_GetFileFolderCount_FileCount, IntCls_GetFileFolderCount_FolderCount)
			RaiseEvent Event_GetFileFolderCountOneFolderEnd(Nothing, ClsEve2)
			ClsEve2 = Nothing
			' On a stop, BlnRet stays False. That is how the stop passes upward through the
			' recursion.
			If BlnStop = False AndAlso BlnCls_StopGetFileFolderCount = False Then
				'サブフォルダの情報を取得
				If BlnGetFiles = True Then
					If BlnCheckFolderAttributes = True AndAlso ClsVal_FileGetInfo.Bln_SubFolder Then
						Try
							Dim ClsSubFolders() As DirectoryInfo = ClsDirInfo.GetDirectories()
							For Each ClsDirInfo2 As DirectoryInfo In ClsSubFolders
								Try
									' Errors from one subfolder are caught here, so its sibling
									' folders are still scanned.
									If GetFileFolderCountSub(ClsVal_FileGetInfo, ClsDirInfo2.FullName) = False Then Return BlnRet
								Catch ex As Exception

								End Try
							Next
						Catch ex As Exception

						End Try
					End If
				End If

				BlnRet = True

			End If

		Catch ex As Exception
			' An unexpected error still returns True unless a stop was requested, so the parent
			' goes on to its other folders.
			If BlnStop = False AndAlso BlnCls_StopGetFileFolderCount = False Then BlnRet = True
		End Try

		Return BlnRet

	End Function

	''' <summary>
	''' Completion callback for the asynchronous GetFileListAll delegate. EndInvoke is attempted
	''' first, then the end event gets the final totals, then the three handlers are detached.
	''' Finally resets IntCls_GetFileFolderCountRun even if a step throws, so a new count can start.
	''' </summary>
	Private Sub GetFileFolderCountSubCallBack(Ar As IAsyncResult)
		Try
			Try
				Dim GtfAll As GetFileListAll = Ar.AsyncState
				GtfAll.EndInvoke(Ar)
			Catch ex As Exception

			End Try

			Dim ClsEve As New CYRIBEXFileFolderCountEventArgs(IntCls_GetFileFolderCount_FileCount, IntCls_GetFileFolderCount_FolderCount)
			RaiseEvent Event_GetFileFolderCountEnd(Nothing, ClsEve)
			ClsEve = Nothing

			RemoveHandler_Event_GetFileFolderCountOneAdd()
			RemoveHandler_Event_GetFileFolderCountOneFolderEnd()
			RemoveHandler_Event_GetFileFolderCountEnd()


		Catch ex As Exception

		Finally
			IntCls_GetFileFolderCountRun = CYRIBEX_File_Run_Style.NotRunning
		End Try

	End Sub


	''' <summary>
	''' Copies every field of a FindDataW into ClsRef_Copy, creating the target when it is Nothing.
	''' Both name fields keep apart a Nothing value and an empty string.
	''' </summary>
	Private Sub CopyFindDataw(ClsVal_Source As FindDataW, ByRef ClsRef_Copy As FindDataW)
		Try
			If ClsRef_Copy Is Nothing Then ClsRef_Copy = New FindDataW
			With ClsRef_Copy
				.fileAttributes = ClsVal_Source.fileAttributes
				.creationTime_lowDateTime = ClsVal_Source.creationTime_lowDateTime
				.creationTime_highDateTime = ClsVal_Source.creationTime_highDateTime
				.lastAccessTime_lowDateTime = ClsVal_Source.lastAccessTime_lowDateTime
				.lastAccessTime_highDateTime = ClsVal_Source.lastAccessTime_highDateTime
				.lastWriteTime_lowDateTime = ClsVal_Source.lastWriteTime_lowDateTime
				.lastWriteTime_highDateTime = ClsVal_Source.lastWriteTime_highDateTime
				.nFileSizeHigh = ClsVal_Source.nFileSizeHigh
				.nFileSizeLow = ClsVal_Source.nFileSizeLow
				.dwReserved0 = ClsVal_Source.dwReserved0
				.dwReserved1 = ClsVal_Source.dwReserved1
				If ClsVal_Source.fileName Is Nothing Then
					.fileName = Nothing
				Else
					If String.IsNullOrEmpty(ClsVal_Source.fileName) = False Then
						.fileName = CStr(ClsVal_Source.fileName.Clone)
					Else
						.fileName = ""
					End If
				End If
				If ClsVal_Source.alternateFileName Is Nothing Then
					.alternateFileName = Nothing
				Else
					If String.IsNullOrEmpty(ClsVal_Source.alternateFileName) = False Then
						.alternateFileName = CStr(ClsVal_Source.alternateFileName.Clone)
					Else
						.alternateFileName = ""
					End If
				End If
			End With
		Catch ex As Exception

		End Try
	End Sub


#End Region


#End Region


#Region "ファイル・フォルダを削除"

	'ファイルを削除
	Public Function DeleteFile(StrVal_FileName As String) As Boolean
		Dim BlnRet As Boolean = False
		Try
			If String.IsNullOrEmpty(StrVal_FileName) = False Then
				Dim StrRunFileName As String = GetRunFileName(StrVal_FileName)
				' The existence and attribute checks use the caller's name. The delete call uses
				' the run name after it is turned into an API path.
				If IsFile(StrVal_FileName) = True Then
					Dim IntAttribute As FileAttribute = GetAttributes(StrVal_FileName)
					If (IntAttribute And FileAttribute.ReadOnly) <> 0 Then
						'読み取り専用属性を無効にする
						IntAttribute = IntAttribute Xor FileAttribute.ReadOnly
						SetAttributes(StrVal_FileName, IntAttribute)

					End If
					StrRunFileName = GetAPIFilePath(StrRunFileName, False)
					' DeleteFileW returns nonzero on success.
					If DeleteFileW(StrRunFileName) <> 0 Then
						BlnRet = True
					End If
				End If
			End If

		Catch ex As Exception

		End Try

		Return BlnRet

	End Function


	'フォルダを削除する
	Public Function DeleteFolder(StrVal_FolderName As String) As Boolean
		Dim BlnRet As Boolean = False

		Try
			If String.IsNullOrEmpty(StrVal_FolderName) = False Then
				Dim StrRunFolderName As String = GetAPIFilePath(StrVal_FolderName, False)
				' A folder that does not exist counts as success. RemoveDirectoryW removes only an
				' empty folder, so a folder with contents gives False; RemoveFolder handles whole
				' trees.
				If IsFolder(StrRunFolderName) Then
					If RemoveDirectoryW(StrRunFolderName) <> 0 Then
						BlnRet = True
					End If
				Else
					BlnRet = True
				End If
			End If

		Catch ex As Exception

		End Try

		Return BlnRet

	End Function


	'フォルダーを再帰的に削除
	Public Function RemoveFolder(StrVal_FolderPath As String) As Boolean
		Dim BlnRet As Boolean = False

		Try
			If IsFolder(StrVal_FolderPath) = True Then
				Dim StrAPIFilePath As String = GetRunFolderName(StrVal_FolderPath)
				'ごみ箱へ送る
				My.Computer.FileSystem.DeleteDirectory(StrAPIFilePath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin, FileIO.UICancelOption.DoNothing)

				BlnRet = True
			End If

		Catch ex As Exception

		End Try

		Return BlnRet

	End Function

#End Region


#Region "データ使用量を取得"

	'ドライブの空き領域を取得(byte単位)
	Public Function GetDriveFreeSpace(StrVal_Path As String) As Long
		' -1 means the free space could not be read.
		Dim LngRet As Long = -1
		Try
			Dim LngDriveTotalSize As Long = 0
			LngRet = GetDriveFreeSpace(StrVal_Path, LngDriveTotalSize)


		Catch ex As Exception

		End Try

		Return LngRet


	End Function


	'ドライブの空き領域・容量を取得(byte単位)
	Public Function GetDriveFreeSpace(StrVal_Path As String, ByRef LngRef_TotalSize As Long) As Long
		' Returns the free bytes, or -1 if nothing could be read, in which case LngRef_TotalSize
		' is left as it was. It also fills Cls_DriveInfo with the format, name and type of the
		' resolved drive.
		Dim LngRet As Long = -1
		Try
			If String.IsNullOrEmpty(StrVal_Path) = False Then
				If Cls_DriveInfo Is Nothing Then Cls_DriveInfo = New CYRIBEXDriveInfo
				Dim StrRunPath As String = Nothing
				If IsFile(StrVal_Path) = True Then
					StrRunPath = GetFolderPathName(StrVal_Path, False)
				ElseIf IsFolder(StrVal_Path) = True Then
					StrRunPath = GetRunFolderName(StrVal_Path)
				Else
					'ドライブを調べる文字列（ファイル名・フォルダ名ではなさそうという場合である）
					If StrVal_Path.IndexOf(Path.VolumeSeparatorChar) = -1 Then
						Dim BlnFind As Boolean = False
						For Each Cls As DriveInfo In IO.DriveInfo.GetDrives()
							If Cls.Name.ToUpper = StrVal_Path.Trim.ToUpper & Path.VolumeSeparatorChar & Path.DirectorySeparatorChar Then
								StrRunPath = Cls.Name
								BlnFind = True
								Exit For
							End If
						Next
						If BlnFind = False Then StrRunPath = StrVal_Path	'見つからない時はボリュームラベルチェックへ回す
					Else
						StrRunPath = StrVal_Path
					End If
				End If
				' For a local path only the letter before the colon is kept, e.g. "D:\data\x"
				' becomes "D". The sizes are read only when the drive is ready.
				Dim IntPos As Integer = StrRunPath.IndexOf(Path.VolumeSeparatorChar)
				If IntPos <> -1 Then
					'ローカルドライブ
					StrRunPath = StrRunPath.Substring(0, IntPos)
					Dim ClsDriveInfo As New DriveInfo(StrRunPath)
					If ClsDriveInfo.IsReady = True Then
						LngRet = ClsDriveInfo.AvailableFreeSpace
						LngRef_TotalSize = ClsDriveInfo.TotalSize
					End If
					Cls_DriveInfo.DriveFormat = ClsDriveInfo.DriveFormat
					Cls_DriveInfo.DriveName = ClsDriveInfo.Name
					Cls_DriveInfo.DriveType = ClsDriveInfo.DriveType

				Else
					'ボリュームラベル
					If StrRunPath.StartsWith(Path.DirectorySeparatorChar & Path.DirectorySeparatorChar) = True AndAlso
					   StrRunPath.Length >= 3 Then
						' For a UNC path the share root is kept. In "\\srv\share\dir" the
						' separator after "srv" is at index 5 and the next one at 11, so the path
						' is cut to "\\srv\share", then a trailing separator is added.
						IntPos = StrRunPath.IndexOf(Path.DirectorySeparatorChar, 2)
						If IntPos <> -1 Then
							IntPos = StrRunPath.IndexOf(Path.DirectorySeparatorChar, IntPos + 1)
							If IntPos <> -1 Then
								'\\localhost\MUSIC
								StrRunPath = StrRunPath.Substring(0, IntPos)
							End If
						End If
					End If
					If StrRunPath.EndsWith(Path.DirectorySeparatorChar) = False Then
						StrRunPath &= Path.DirectorySeparatorChar
					End If
					' Late-bound FileSystemObject. GetFolder(...).Drive is tried first, and
					' GetDrive is used when the folder cannot be opened.
					Dim ClsFSO As Object = Nothing
					Dim ClsFolder As Object = Nothing
					Dim ClsDrv As Object = Nothing
					Try
						'FreeSpace プロパティ（VBScript）
						'https://learn.microsoft.com/ja-jp/previous-versions/windows/internet-explorer/ie-developer/platform-apis/1k7x8h0h(v=vs.84)
						ClsFSO = CreateObject("Scripting.FileSystemObject")
						Try
							ClsFolder = ClsFSO.GetFolder(StrRunPath)
							ClsDrv = ClsFolder.Drive
						Catch ex As Exception
							ClsDrv = ClsFSO.GetDrive(StrRunPath)
						End Try
						LngRet = ClsDrv.FreeSpace
						LngRef_TotalSize = ClsDrv.TotalSize
						Cls_DriveInfo.DriveFormat = ClsDrv.FileSystem
						Cls_DriveInfo.DriveName = ClsDrv.ShareName
						Cls_DriveInfo.DriveType = ClsDrv.DriveType

					Catch ex As Exception

					Finally
						' Each COM object is released whether or not the query succeeded, then a
						' garbage collection is forced.
						If ClsDrv IsNot Nothing Then
							Marshal.ReleaseComObject(ClsDrv)
							ClsDrv = Nothing
						End If
						If ClsFolder IsNot Nothing Then
							Marshal.ReleaseComObject(ClsFolder)
							ClsFolder = Nothing
						End If
						If ClsFSO IsNot Nothing Then
							Marshal.ReleaseComObject(ClsFSO)
							ClsFSO = Nothing
						End If
						GC.Collect()
					End Try

				End If

			End If
		Catch ex As Exception

		End Try
		Return LngRet
	End Function

#End Region


#Region "指定されたサイズのファイルを作成"

	'指定されたサイズのファイルを作成
	'返し値は成功したかしないか
	'フリーディスク領域が足りない場合はFalseを返す
	Public Function AllocateFile(StrVal_FileName As String, LngVal_FileSize As Long) As Boolean
		' Creates a new file of exactly LngVal_FileSize bytes and returns True. It returns False
		' if a file or folder already has the name, if free space is too small, or if the size
		' cannot be set.
		Dim BlnRet As Boolean = False

		Dim LngValue As Long = -1
		Dim BlnCreate As Boolean = False
		Try
			Dim StrRunFileName As String = GetRunFileName(StrVal_FileName)

			Dim ClsFi As New FileInfo(StrRunFileName)
			If ClsFi.Exists = False AndAlso IsFolder(StrVal_FileName) = False Then
				Dim LngFree As Long = GetDriveFreeSpace(ClsFi.DirectoryName)
				' -1 means the free space is unknown, so creation is tried anyway. With 100 bytes
				' free and 200 requested, nothing is created and False is returned.
				If LngFree = -1 OrElse LngFree >= LngVal_FileSize Then
					BlnCreate = True

					ClsFi.Directory.Create()

					'FileShare.Noneで他から排他する
					Using ClsFS As New FileStream(ClsFi.FullName, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.None)
						ClsFS.SetLength(LngVal_FileSize)
						LngValue = ClsFS.Length
						ClsFS.Close()
					End Using

					BlnRet = True
				End If
			End If

		Catch ex As Exception

		Finally
			' Any failure after creation started removes the partial file and forces False. That
			' covers an exception, a length that differs from the request, or a failed
			' Directory.Create.
			If BlnCreate = True AndAlso (LngValue <> LngVal_FileSize OrElse BlnRet = False) Then
				'作成失敗
				DeleteFile(StrVal_FileName)
				BlnRet = False
			End If
		End Try

		Return BlnRet

	End Function

#End Region


#Region "フォルダを作成"

	'フォルダを作成する
	'返し値は成功（作成した場合や既にフォルダが存在する場合）したかしないか
	Public Function CreateFolder(StrVal_FolderPath As String) As Boolean

		Dim BlnRet As Boolean = False
		Dim IntRetry As Integer = 0
		Try
			Dim StrRunFolderName As String = GetRunFolderName(StrVal_FolderPath)
			Dim BlnCheck As Boolean = False
			Dim BlnOver248 As Boolean = False
			' Each pass walks the path from its base and creates each missing level with
			' CreateDirectoryW. A failed create sleeps 10 ms and restarts from the base. After the
			' sixth failure IntRetry exceeds 5 and the loop ends with False.
			Do
				Try
					If BlnCls_UseMAXPATH = False AndAlso StrRunFolderName.Length > 248 Then
						'最大パス長を使用しない場合、248文字を超えるフォルダは作成しない
						BlnOver248 = True
						GoTo GoToRet
					End If

					Dim StrBasePath As String = Nothing
					Dim StrSubPathArray() As String = Nothing
					Dim IntPos1 As Integer = 0
					Dim IntPos2 As Integer = 0
					' "\\srv\share\a" gives base "\\srv\share" and segments "" and "a"; the empty
					' segment is skipped. "\\srv\share" alone has no second separator, so it
					' becomes the base with no segments. "\\srv" and "\\srv\\x" leave the loop
					' with False.
					If StrRunFolderName.StartsWith(Path.DirectorySeparatorChar & Path.DirectorySeparatorChar) Then
						If StrRunFolderName.Length <= 2 Then Exit Do
						'UNCパスは、サーバー名の次の区切りまでを基準パスとする
						IntPos1 = StrRunFolderName.IndexOf(Path.DirectorySeparatorChar, 2)
						IntPos2 = StrRunFolderName.IndexOf(Path.DirectorySeparatorChar, IntPos1 + 1)
						If IntPos2 <= IntPos1 + 1 Then
							If IntPos2 <> -1 Then
								'\\から続く文字列は無い場合は除外する
								Exit Do
							Else
								StrBasePath = StrRunFolderName
							End If
						Else
							StrBasePath = StrRunFolderName.Substring(0, IntPos2)
							StrSubPathArray = StrRunFolderName.Substring(IntPos2).Split(Path.DirectorySeparatorChar)
						End If
					Else
						'ローカルパス
						IntPos1 = StrRunFolderName.IndexOf(Path.VolumeSeparatorChar)
						If IntPos1 <> -1 Then
							StrBasePath = StrRunFolderName.Substring(0, IntPos1 + 1)
							IntPos2 = IntPos1 + 1
							If StrRunFolderName.Substring(IntPos2, 1) = Path.DirectorySeparatorChar Then
								IntPos2 += 1
							End If
							StrSubPathArray = StrRunFolderName.Substring(IntPos2).Split(Path.DirectorySeparatorChar)
						End If

					End If
					' With no base, meaning neither a UNC prefix nor a volume separator, no
					' directory call is made and the pass still sets BlnCheck.
					If String.IsNullOrEmpty(StrBasePath) = False AndAlso StrSubPathArray IsNot Nothing Then
						Dim StrToFolder As String = StrBasePath
						For I As Integer = 0 To StrSubPathArray.Length - 1
							If String.IsNullOrEmpty(StrSubPathArray(I)) = False Then
								StrToFolder &= Path.DirectorySeparatorChar & StrSubPathArray(I)
								If IsFolder(StrToFolder) = False Then
									Dim ClsSecAttr As New CYRIBEX_SECURITY_ATTRIBUTES
									' nLength must hold the structure size. A zero security
									' descriptor means the default security.
									ClsSecAttr.nLength = Marshal.SizeOf(ClsSecAttr)
									ClsSecAttr.lpSecurityDescriptor = IntPtr.Zero
									ClsSecAttr.bInheritHandle = True
									Dim StrAPIPath As String = GetAPIFilePath(StrToFolder, False)
									If CreateDirectoryW(StrAPIPath, ClsSecAttr) = 0 Then
										Dim ResultErrorCode As Int32 = Marshal.GetLastWin32Error()
										'作成に失敗した場合は少し待ってやり直す
										IntRetry += 1
										System.Threading.Thread.Sleep(10)
										GoTo GoToRet

									End If
								End If
							End If
						Next
					End If


					BlnCheck = True

GoToRet:
					If IntRetry > 5 Then Exit Do

				Catch ex As Exception
					' On an exception the limit is checked before the count goes up, then the pass
					' repeats after 10 ms.
					If IntRetry > 5 Then Exit Do
					IntRetry += 1
					Thread.Sleep(10)
				End Try
			Loop While BlnCheck = False AndAlso BlnOver248 = False

			BlnRet = BlnCheck

		Catch ex As Exception

		End Try

		Return BlnRet

	End Function


	'ファイル名を指定する文字列のフォルダを作成する
	'返し値は成功（作成した場合や既にフォルダが存在する場合）したかしないか
	Public Function CreateFolderToFilePath(StrVal_FilePath As String) As Boolean
		Dim BlnRet As Boolean = False

		Try
			Dim StrRunPath As String = StrVal_FilePath
			'最後の区切り文字より前をフォルダとして取り出す
			Dim IntPos As Integer = StrRunPath.LastIndexOf(Path.DirectorySeparatorChar)
			If IntPos <> -1 Then StrRunPath = StrRunPath.Substring(0, IntPos)
			BlnRet = CreateFolder(StrRunPath)
		Catch ex As Exception

		End Try

		Return BlnRet

	End Function


#End Region


#Region "iniファイルアクセス"

	'Win32APIを使いiniファイルからデータを読み込む
	'返し値は成功（値が存在していた場合）したかしないか
	Public Function GetProfileStr(ByRef StrRef_FileName As String, ByRef StrRef_AppName As String, ByRef StrRef_KeyName As String,
									ByRef StrRef_RetName As String) As Boolean
		Dim BlnRet As Boolean = False
		Dim IntRet As UInteger

		Dim StrRet As String = Nothing
		Dim StrChk As String

		Try
			'Win32APIを使い指定されたiniファイルからデータを取り出す

			'配列の準備
			IntRet = Convert.ToUInt32(32767)
			' The buffer is 32767 spaces, and the default value is Chr(0), which the API copies
			' when the key is missing. A result that trims to Chr(0) therefore means the value is
			' absent.
			StrRet = Space(32767)
			StrChk = Chr(0)

			'情報を取り出す
			GetPrivateProfileString(StrRef_AppName, StrRef_KeyName, StrChk, StrRet, IntRet, StrRef_FileName)

			' RTrim removes the buffer's spare spaces, so a stored value's own trailing spaces are
			' lost as well.
			If RTrim(StrRet) = StrChk Then
				'if文で調べ、値が存在したらTrue
				StrRet = ""
			Else
				BlnRet = True
			End If

		Catch ex As Exception

		End Try

		' StrRef_RetName is always assigned, and it is "" when the value is absent.
		StrRef_RetName = RTrim(StrRet)

		Return BlnRet

	End Function


	'Win32APIを使いiniファイルにデータを書き込む
	'返し値は成功したかしないか
	Public Function SetPrivateProfile(ByRef StrRef_FileName As String, ByRef StrRef_AppName As String, ByRef StrRef_KeyName As String,
								  ByRef StrRef_EntryName As String) As Boolean
		Dim BlnRet As Boolean = False

		Try
			Dim IntSize As UInteger
			Dim IntRet As UInteger
			Dim StrRet As String

			'配列の準備
			IntSize = Convert.ToUInt32(32767)
			StrRet = Space(32767)
			' A key that is empty or only spaces writes nothing and returns False.
			If "" <> Trim(StrRef_KeyName) Then
				'セクションを取得
				IntRet = GetPrivateProfileSection(StrRef_AppName, StrRet, IntSize, StrRef_FileName)
				'セクションが存在しなかった場合
				If Convert.ToInt32(IntRet) = 0 Then
					'セクションを作成
					IntRet = WritePrivateProfileSection(StrRef_AppName, "", StrRef_FileName)
					'作成に失敗した場合
					If Convert.ToInt32(IntRet) = 0 Then Exit Try
				End If

				'実際にデータを書き込む
				IntRet = WritePrivateProfileString(StrRef_AppName, StrRef_KeyName, StrRef_EntryName, StrRef_FileName)

				' WritePrivateProfileString returns nonzero on success.
				If Convert.ToInt32(IntRet) <> 0 Then
					BlnRet = True
				End If
			End If


		Catch ex As Exception

		End Try

		Return BlnRet

	End Function


#End Region


#Region "ファイル比較"

	Public Function IsEqualFile(StrVal_FileName1 As String, StrVal_FileName2 As String) As Boolean
		' Calls the three-argument overload with Nothing as its last argument.
		Return IsEqualFile(StrVal_FileName1, StrVal_FileName2, Nothing)

	End Function

#End Region

End Class
