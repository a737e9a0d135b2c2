' Handles the end of each file copy, and prepares the folders, file filter and log path used by
' difference and plain copying. The copy-end callback runs on the copy thread and branches on the
' type of its callback object: difference log entries get per-destination marks, counters and a
' log write; plain copy items get timestamps or an error message; mirror items get timestamps plus
' the copied file's size and time. Each branch clears the busy flag of its copy slot in
' BlnCls_CopyFiles_CopyFileEnd_Callback. DeifferenceFolderArrangement walks the sorted source and
' destination folder lists using keys from GetSortName, creates folders under the copy roots, and
' can log folders found on one side only. IsCopyOkFile filters files by size and timestamp, and
' GetLogFileName resolves where the log is written.
Imports System.Globalization
Imports System.IO
Imports System.Threading

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region "コピーファイルコールバック"
    ''' <summary>
    ''' ファイル処理イベント（ファイルコピーイベント）
    ''' </summary>
    ''' <param name="sender">オブジェクト</param>
    ''' <param name="e">イベント</param>
    Public Sub CopyFiles_CopyFileEndCallback(sender As Object, e As CYRIBEXFile.CYRIBEXCopyFile.CYRIBEXFileCopyEventArgs)
        ' Any exception inside a branch is swallowed here. That also skips the branch's slot-flag
        ' reset and the end-style assignment at the bottom. The mirror branch wraps its success
        ' work in its own Try, so its reset is still reached.
        Try
            Dim StrLocal_ErrorMsg As String

            ' The callback object's type picks the branch. An object of any other type only
            ' updates the recorded end style.
            If TypeOf e.CallbackObj Is CYRIBEX_COPY_FILE_LOG_INFO Then
                '差分コピー、または、コピー
                Dim Cls_OneLogInfo As CYRIBEX_COPY_FILE_LOG_INFO

                Cls_OneLogInfo = CType(e.CallbackObj, CYRIBEX_COPY_FILE_LOG_INFO)

                Dim ClsLocal_FileInfoPara As CYRIBEXFile.CYRIBEXCopyFile.CYRIBEX_CopyFileInfo
                Dim BlnLocal_ErrorInfoEnd As Boolean

                ' CopyErrorStyle holds one result per destination. Index i is written to
                ' Mark_Copy_Destinations(i), so the two arrays are aligned by position.
                ClsLocal_FileInfoPara = CType(e.CopyInfo, CYRIBEXFile.CYRIBEXCopyFile.CYRIBEX_CopyFileInfo)
                BlnLocal_ErrorInfoEnd = False

                Dim IntLocal_CopyFile_I As Integer

                ' A CopyErrorStyle of Nothing means there are no per-destination results. The Else
                ' handles it by treating the whole copy as failed.
                If Not ClsLocal_FileInfoPara.CopyErrorStyle Is Nothing Then
                    ' This loops over CopyErrorStyle, not the mark array, so
                    ' Mark_Copy_Destinations must be at least as long. Mark entries past the
                    ' result count keep whatever mark they already held.
                    For IntLocal_CopyFile_I = 0 To ClsLocal_FileInfoPara.CopyErrorStyle.Length - 1
                        ' Only STYLE_NOERROR counts as success. Any other style marks that
                        ' destination as failed and sets the error flag. Example: results
                        ' {NOERROR, error} give marks {●, Ｘ} and the flag True.
                        If ClsLocal_FileInfoPara.CopyErrorStyle(IntLocal_CopyFile_I) = CYRIBEXFile.CYRIBEX_FILECOPY_ERROR_STYLE.STYLE_NOERROR Then
                            Cls_OneLogInfo.Mark_Copy_Destinations(IntLocal_CopyFile_I) = "●"
                        Else
                            Cls_OneLogInfo.Mark_Copy_Destinations(IntLocal_CopyFile_I) = "Ｘ"
                            BlnLocal_ErrorInfoEnd = True
                        End If
                    Next
                Else
                    ' Every destination is marked as failed, whatever its earlier mark.
                    For IntLocal_CopyFile_I = 0 To Cls_OneLogInfo.Mark_Copy_Destinations.Length - 1
                        Cls_OneLogInfo.Mark_Copy_Destinations(IntLocal_CopyFile_I) = "Ｘ"
                    Next

                    BlnLocal_ErrorInfoEnd = True

                End If

                ' A failure on any destination also marks this entry's source or destination path,
                ' chosen by Int_SourceStyle. Other style values leave both path marks unchanged.
                If BlnLocal_ErrorInfoEnd Then
                    Select Case Cls_OneLogInfo.Int_SourceStyle
                        Case CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE
                            Cls_OneLogInfo.Mark_SourcePath = "Ｘ"
                        Case CYRIBEX_PG_SOURCE_STYLE.STYLE_DESTINATION
                            Cls_OneLogInfo.Mark_DestinationPath = "Ｘ"
                    End Select
                End If

                ' Clearing this local does not touch e.CopyInfo, which the With block below casts
                ' again.
                ClsLocal_FileInfoPara = Nothing

                ' The message header is built now, but it is only reported later if some
                ' destination failed.
                StrLocal_ErrorMsg = "コピー失敗" & ControlChars.NewLine
                With CType(e.CopyInfo, CYRIBEXFile.CYRIBEXCopyFile.CYRIBEX_CopyFileInfo)
                    StrLocal_ErrorMsg &= vbTab & "コピー元：" & .SourceFile & ControlChars.NewLine

                    StrLocal_ErrorMsg &= vbTab & "コピー先："

                    Dim BlnLocal_ErrorEnd As Boolean
                    BlnLocal_ErrorEnd = False
                    ' Tallies every mark into the copy counters. ● adds a success. Ｘ adds a
                    ' failure and appends that destination's path. Any other mark is counted in
                    ' neither total.
                    For IntLocal_CopyFile_I = 0 To Cls_OneLogInfo.Mark_Copy_Destinations.Length - 1
                        Select Case Cls_OneLogInfo.Mark_Copy_Destinations(IntLocal_CopyFile_I)
                            Case "●"
                                Cls_OneLogInfo.Cls_CopyCountInfo.Int_Copy_SuccessFileCount += 1
                            Case "Ｘ"
                                Cls_OneLogInfo.Cls_CopyCountInfo.Int_Copy_FailureFileCount += 1

                                ' DestinationFiles may be missing or shorter than the mark array.
                                ' In that case the path is written as unknown instead of indexing
                                ' past the end.
                                If .DestinationFiles Is Nothing OrElse .DestinationFiles.Length <= IntLocal_CopyFile_I Then
                                    StrLocal_ErrorMsg &= vbTab & vbTab & "不明"
                                Else
                                    StrLocal_ErrorMsg &= vbTab & vbTab & .DestinationFiles(IntLocal_CopyFile_I)
                                End If

                                BlnLocal_ErrorEnd = True
                        End Select
                    Next


                    '差分ログファイル内容書き込み
                    DifferenceFileCopy_WriteLogData(Cls_OneLogInfo)


                    ' The log entry above is written for every difference copy, failed or not,
                    ' before any error is shown. SetErrMsg runs only when at least one Ｘ was
                    ' counted.
                    If BlnLocal_ErrorEnd Then
                        '失敗がある場合
                        SetErrMsg(StrLocal_ErrorMsg, True)

                    End If


                    Dim StrLocal_DestinationFiles() As String
                    Dim IntLocal_Len As Integer
                    Dim IntLocal_DestinationFiles_I As Integer

                    ''コピー先ファイル一覧作成
                    Select Case e.EndStyle
                        ' Other end styles fall through this Select with no timestamp work, since
                        ' there is no Case Else here.
                        Case CYRIBEXFile.CYRIBEXCopyFile.CYRIBEXFileCopy_EndStyle.STYLE_EndPattern_Succeed
                            'コピー成功（コピーしたコピー先すべてのタイムスタンプの設定をコピー元と合わせる）

                            ReDim StrLocal_DestinationFiles(-1)
                            ' ReDim to -1 gives a zero-length array, not Nothing. The Nothing test
                            ' below therefore always passes, and CopyFileTime is reached even when
                            ' there are no destinations.
                            IntLocal_Len = 0

                            ' The single DestinationFile, when set, goes first in the list, ahead
                            ' of the DestinationFiles entries.
                            If Not String.IsNullOrEmpty(.DestinationFile) Then
                                ReDim StrLocal_DestinationFiles(0)
                                StrLocal_DestinationFiles(0) = .DestinationFile
                                IntLocal_Len = 1
                            End If

                            If Not .DestinationFiles Is Nothing Then
                                ' Grows the array to keep the first entry and append every
                                ' DestinationFiles entry. Example: DestinationFile A and
                                ' DestinationFiles {B, C} give a length of 1, then ReDim Preserve
                                ' to index 1+2-1 = 2, and the loop fills slots 1 and 2 to make {A,
                                ' B, C}.
                                ReDim Preserve StrLocal_DestinationFiles(IntLocal_Len + .DestinationFiles.Length - 1)

                                ' The source index runs from 0 while the target index starts at
                                ' IntLocal_Len. This shifts the copy by one when DestinationFile
                                ' was taken.
                                IntLocal_DestinationFiles_I = 0
                                For IntLocal_CopyFile_I = IntLocal_Len To StrLocal_DestinationFiles.Length - 1
                                    StrLocal_DestinationFiles(IntLocal_CopyFile_I) = .DestinationFiles(IntLocal_DestinationFiles_I)
                                    IntLocal_DestinationFiles_I += 1
                                Next
                            End If


                            If Not StrLocal_DestinationFiles Is Nothing Then
                                'コピー元ファイルをコピーしたコピー先ファイルに合わせる（タイムスタンプを設定する）
                                Cls_CYRIBEXFile.CopyFileTime(.SourceFile, StrLocal_DestinationFiles)
                            End If

                    End Select

                End With

                ' Cleared only after the log lines and times are written: this runs on the copy
                ' thread, and the main thread reuses the slot and writes the log once it is False.
                BlnCls_CopyFiles_CopyFileEnd_Callback(Cls_OneLogInfo.Int_CopyNo) = False

            ElseIf TypeOf e.CallbackObj Is CYRIBEX_COPY_FILE_COPY_INFO Then
                '通常コピー
                Dim Cls_OneLogInfo As CYRIBEX_COPY_FILE_COPY_INFO
                Cls_OneLogInfo = CType(e.CallbackObj, CYRIBEX_COPY_FILE_COPY_INFO)

                ' In this branch the slot flag is cleared first, before timestamps are set or any
                ' error is reported.
                BlnCls_CopyFiles_CopyFileEnd_Callback(Cls_OneLogInfo.Int_CopyNo) = False


                ' The same CopyInfo cast feeds both the timestamp list and the failure message in
                ' Case Else.
                With CType(e.CopyInfo, CYRIBEXFile.CYRIBEXCopyFile.CYRIBEX_CopyFileInfo)
                    Select Case e.EndStyle
                        Case CYRIBEXFile.CYRIBEXCopyFile.CYRIBEXFileCopy_EndStyle.STYLE_EndPattern_Succeed
                            'コピー成功（コピーしたコピー先すべてのタイムスタンプの設定をコピー元と合わせる）

                            Dim StrLocal_DestinationFiles() As String
                            Dim IntLocal_Len As Integer
                            Dim IntLocal_DestinationFiles_I As Integer
                            Dim IntLocal_CopyFile_I As Integer

                            ' Builds the list the same way as the difference branch:
                            ' DestinationFile first, then DestinationFiles, into an array that is
                            ' never Nothing.
                            ReDim StrLocal_DestinationFiles(-1)
                            IntLocal_Len = 0

                            If Not String.IsNullOrEmpty(.DestinationFile) Then
                                ReDim StrLocal_DestinationFiles(0)
                                StrLocal_DestinationFiles(0) = .DestinationFile
                                IntLocal_Len = 1
                            End If

                            If Not .DestinationFiles Is Nothing Then
                                ReDim Preserve StrLocal_DestinationFiles(IntLocal_Len + .DestinationFiles.Length - 1)

                                IntLocal_DestinationFiles_I = 0
                                For IntLocal_CopyFile_I = IntLocal_Len To StrLocal_DestinationFiles.Length - 1
                                    StrLocal_DestinationFiles(IntLocal_CopyFile_I) = .DestinationFiles(IntLocal_DestinationFiles_I)
                                    IntLocal_DestinationFiles_I += 1
                                Next
                            End If


                            ' As in the difference branch, this test cannot fail, so CopyFileTime
                            ' runs even with an empty list.
                            If Not StrLocal_DestinationFiles Is Nothing Then
                                'コピー元ファイルをコピーしたコピー先ファイルに合わせる（タイムスタンプを設定する）
                                Cls_CYRIBEXFile.CopyFileTime(.SourceFile, StrLocal_DestinationFiles)
                            End If

                        ' Any end style other than success is reported as a failure. Without
                        ' per-destination results, every DestinationFiles path is listed.
                        Case Else


                            StrLocal_ErrorMsg = "コピー失敗" & ControlChars.NewLine
                            StrLocal_ErrorMsg &= vbTab & "コピー元：" & .SourceFile & ControlChars.NewLine
                            StrLocal_ErrorMsg &= vbTab & "コピー先："

                            ' With no DestinationFiles the destination is written as unknown.
                            ' DestinationFile is not consulted here.
                            If .DestinationFiles Is Nothing Then
                                StrLocal_ErrorMsg &= "不明"
                            Else
                                'コピー先すべての設定を行う
                                For IntLocal_CopyFile_I = 0 To .DestinationFiles.Length - 1
                                    ' Paths are appended with two tabs each and no line break
                                    ' between them.
                                    StrLocal_ErrorMsg &= vbTab & vbTab & .DestinationFiles(IntLocal_CopyFile_I)
                                Next
                            End If
                            SetErrMsg(StrLocal_ErrorMsg, True)
                    End Select

                End With


            ElseIf TypeOf e.CallbackObj Is CYRIBEX_MIRROR_FILE_COPY_INFO Then
                Dim Cls_OneLogInfo As CYRIBEX_MIRROR_FILE_COPY_INFO
                ' Mirror copies carry a single source and destination, both read from
                ' Cls_ItemInfo.
                Cls_OneLogInfo = CType(e.CallbackObj, CYRIBEX_MIRROR_FILE_COPY_INFO)

                Select Case e.EndStyle
                    Case CYRIBEXFile.CYRIBEXCopyFile.CYRIBEXFileCopy_EndStyle.STYLE_EndPattern_Succeed
                        ' This inner Try keeps a failure while stamping or reading the file from
                        ' skipping the slot reset after the Select.
                        Try

                            Dim Cls_DestinationFileDataInfo As CYRIBEXFile.CYRIBEXFileInfo

                            ' Copies the source timestamps onto the file, then stores the copied
                            ' file's size and write time in the mirror details, creating the
                            ' details object when absent.
                            If Not Cls_OneLogInfo.Cls_ItemInfo.Str_DestinationPath Is Nothing Then
                                Cls_CYRIBEXFile.CopyFileTime(Cls_OneLogInfo.Cls_ItemInfo.Str_FullPath, Cls_OneLogInfo.Cls_ItemInfo.Str_DestinationPath)
                            End If
                            ' The file info is read whether or not a destination path was set. If
                            ' this call throws, the catch below leaves Cls_DestinationDetails
                            ' untouched.
                            Cls_DestinationFileDataInfo = Cls_CYRIBEXFile.GetFileDataInfo(Cls_OneLogInfo.Cls_ItemInfo.Str_DestinationPath, True)
                            If Cls_OneLogInfo.Cls_ItemInfo.Cls_DestinationDetails Is Nothing Then Cls_OneLogInfo.Cls_ItemInfo.Cls_DestinationDetails = New CYRIBEXMirror.CYRIBEX_MIRROR_DETAILS_INFO_ITEM
                            ' Bln_DataOk is set only on this success path, together with the write
                            ' time and byte length just read.
                            With Cls_OneLogInfo.Cls_ItemInfo.Cls_DestinationDetails
                                .Bln_DataOk = True
                                .Date_LastDateTime = Cls_DestinationFileDataInfo.LastWriteTime
                                .Int64_Size = Cls_DestinationFileDataInfo.Length
                            End With

                        Catch ex As Exception

                        End Try

                    ' A failed mirror copy only reports the source and destination paths. The
                    ' stored details are left as they were.
                    Case Else
                        StrLocal_ErrorMsg = "コピー失敗" & ControlChars.NewLine
                        StrLocal_ErrorMsg &= vbTab & "コピー元：" & Cls_OneLogInfo.Cls_ItemInfo.Str_FullPath & ControlChars.NewLine
                        StrLocal_ErrorMsg &= vbTab & "コピー先：" & Cls_OneLogInfo.Cls_ItemInfo.Str_DestinationPath
                        SetErrMsg(StrLocal_ErrorMsg, True)

                End Select
                ' Cleared after both outcomes, so a failed mirror copy frees its slot too.
                BlnCls_CopyFiles_CopyFileEnd_Callback(Cls_OneLogInfo.Int_CopyNo) = False
            End If

            ' Runs for every callback that gets this far, so it holds the end style of the most
            ' recent copy to finish, whichever branch handled it.
            IntCls_CopyEndStyle = e.EndStyle

        Catch ex As Exception
            ''例外
        End Try
    End Sub
#End Region

    ''' <summary>フォルダーを正規化する</summary>
    ''' <returns>正規化結果</returns>
    Private Function DeifferenceFolderArrangement() As Boolean
        ' Returns True only when every step finishes without an exception. Any exception,
        ' including one raised while writing the folder log, leaves False.
        DeifferenceFolderArrangement = False

        Try
            ' These New lists are replaced at once by the clones below.
            Dim Cls_SaveSourceFolderList As New ArrayList
            Dim Cls_SaveDestinationFolderList As New ArrayList


            ' ArrayList.Clone is shallow: the clones share item objects with the fields but keep
            ' their own order and count. The removals below act on the fields, so these copies
            ' stay whole for the folder log.
            Cls_SaveSourceFolderList = CType(Cls_SourceFolderList.Clone, ArrayList)
            Cls_SaveDestinationFolderList = CType(Cls_DestinationFolderList.Clone, ArrayList)


            ' STYLE_NOT_CREATE skips both matching and folder creation, but the folder log further
            ' down still runs.
            Select Case ClsPub_PgInfo.Cls_DIFF.Int_Copy_CreateFolderStyle
                Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_CREATE_FOLDER_STYLE.STYLE_NOT_CREATE
                    'フォルダー作成なし

                Case Else
                    '==========================================================
                    '正規化
                    ''①----------------------------------------------------------
                    '同一フォルダー構成を省く
                    ''②----------------------------------------------------------
                    '差分コピーフォルダーコピーパターンで正規化して必要な情報を作成
                    '＋差分コピーでのコピー向けコピー元とコピー先フォルダーリストを作成

                    Select Case ClsPub_PgInfo.Cls_DIFF.Int_Copy_CreateFolderStyle

                        ' Drops every folder present on both sides from the field lists, so only
                        ' folders found on one side remain to be created.
                        Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_CREATE_FOLDER_STYLE.STYLE_SOURCE_DESTINATION_CREATE_FOLDER
                            '----------------------------------------------------------------------
                            '差分コピーフォルダーコピーパターンで正規化して必要な情報を作成
                            '----------------------------------------------------------------------

                            Dim IntLocal_Source_I As Integer
                            Dim IntLocal_Destination_I As Integer
                            Dim StrLocal_SourceFileName As String
                            Dim StrLocal_DestinationFileName As String
                            Dim IntLocal_Ret As Integer


                            IntLocal_Source_I = 0
                            IntLocal_Destination_I = 0

                            ' This merge walk needs both lists already sorted in String.Compare
                            ' order of their keys. Example: source keys {a, b, d} and destination
                            ' keys {b, c, d}. a<b moves the source index; b=b removes both; d>c
                            ' moves the destination index; d=d removes both. That leaves source
                            ' {a} and destination {c}.
                            While (IntLocal_Source_I <= Cls_SourceFolderList.Count - 1) AndAlso (IntLocal_Destination_I <= Cls_DestinationFolderList.Count - 1)
                                StrLocal_SourceFileName = Nothing
                                StrLocal_DestinationFileName = Nothing

                                'ソート向け文字列を取得
                                GetSortName(Cls_SourceFolderList, IntLocal_Source_I, StrLocal_SourceFileName)
                                ' Both keys are reset to Nothing just before lookup. A failed
                                ' lookup in GetSortName therefore compares as Nothing, which
                                ' String.Compare orders before any string.
                                GetSortName(Cls_DestinationFolderList, IntLocal_Destination_I, StrLocal_DestinationFileName)

                                Do
                                    IntLocal_Ret = String.Compare(StrLocal_SourceFileName, StrLocal_DestinationFileName)
                                    ' A negative result means the source key is smaller, so that
                                    ' source folder has no match and stays.
                                    If IntLocal_Ret < 0 Then
                                        ' Continue While leaves the inner Do and refetches both
                                        ' keys at the top, including the unchanged destination
                                        ' key.
                                        IntLocal_Source_I += 1
                                        Continue While
                                    ElseIf IntLocal_Ret > 0 Then
                                        ' A positive result means the destination key is smaller,
                                        ' so only the destination index advances. The inner loop
                                        ' then compares again without refetching the source key.
                                        StrLocal_DestinationFileName = Nothing
                                        IntLocal_Destination_I += 1
                                        ' Running off the end of the destination list ends the
                                        ' outer While through its condition.
                                        If IntLocal_Destination_I > Cls_DestinationFolderList.Count - 1 Then
                                            Continue While
                                        End If
                                        GetSortName(Cls_DestinationFolderList, IntLocal_Destination_I, StrLocal_DestinationFileName)
                                    ElseIf IntLocal_Ret = 0 Then
                                        ' Equal keys leave both indexes pointing at the matching
                                        ' pair, ready for removal.
                                        Exit Do
                                    End If
                                Loop

                                '該当ファイルは削除する
                                Cls_SourceFolderList.RemoveAt(IntLocal_Source_I)
                                ' Indexes are not advanced after removal, because RemoveAt shifts
                                ' the next items into the same positions.
                                Cls_DestinationFolderList.RemoveAt(IntLocal_Destination_I)

                            End While


                        ' Here both lists stay whole, so every folder on either side is created.
                        Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_CREATE_FOLDER_STYLE.STYLE_ALL_CREATE
                            '----------------------------------------------------------------------
                            'ファイルの独自情報内でリスト情報を格納
                            '★ファイル独自情報かつ必須情報でソート済みのため処理不要
                            '----------------------------------------------------------------------
                    End Select


                    ' Creates the remaining folders either under one set of copy roots for both
                    ' sides, or split between two roots by side.
                    Select Case ClsPub_PgInfo.Cls_DIFF.Int_CopyFolderAnyStyle

                        Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_FOLDER_STYLE.STYLE_ONE_FOLDER
                            '----------------------------------------------------------------------
                            '差分コピーフォルダーコピーパターンで正規化してフォルダー作成
                            '----------------------------------------------------------------------
                            Dim StrLocal_DifferenceCopy_CopyFolders() As String

                            Dim IntLocal_CopyFolderLen As Integer
                            Dim IntLocal_CopyFolder_I As Integer
                            Dim IntLocal_Source_I As Integer
                            Dim IntLocal_Destination_I As Integer

                            ' If Int_EqualCopyStyle matches neither case, this array stays
                            ' Nothing. The Length access below then throws into the catch, so the
                            ' function returns False.
                            StrLocal_DifferenceCopy_CopyFolders = Nothing

                            '差分コピーフォルダーコピー向けコピー先フォルダー情報が存在する場合
                            Select Case ClsPub_PgInfo.Cls_DIFF.Int_EqualCopyStyle
                                Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER
                                    ReDim StrLocal_DifferenceCopy_CopyFolders(0)
                                    StrLocal_DifferenceCopy_CopyFolders(0) = CStr(ClsPub_PgInfo.Cls_DIFF.Str_CopyFolder1.Clone)

                                Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ANY_FOLDER
                                    ' One root is taken per entry of
                                    ' Cls_CopySourceFolders.Str_Folders, in the same order.
                                    ReDim StrLocal_DifferenceCopy_CopyFolders(ClsPub_PgInfo.Cls_DIFF.Cls_CopySourceFolders.Str_Folders.Length - 1)
                                    For IntLocal_CopyFolder_I = 0 To StrLocal_DifferenceCopy_CopyFolders.Length - 1
                                        StrLocal_DifferenceCopy_CopyFolders(IntLocal_CopyFolder_I) = CStr(ClsPub_PgInfo.Cls_DIFF.Cls_CopySourceFolders.Str_Folders(IntLocal_CopyFolder_I).Clone)
                                    Next

                            End Select


                            'コピー元とコピー先の存在すべてのフォルダー作成
                            For IntLocal_CopyFolderLen = 0 To StrLocal_DifferenceCopy_CopyFolders.Length - 1
                                ' One trailing separator is trimmed because each SortName2 is
                                ' appended directly. Example: C:\Out\ becomes C:\Out. With the
                                ' date-time style it becomes C:\Out\ plus StrCls_DateTimeFolder,
                                ' and a SortName2 starting with a separator, such as \sub, is then
                                ' added after that.
                                If StrLocal_DifferenceCopy_CopyFolders(IntLocal_CopyFolderLen).EndsWith(Path.DirectorySeparatorChar) Then
                                    StrLocal_DifferenceCopy_CopyFolders(IntLocal_CopyFolderLen) = StrLocal_DifferenceCopy_CopyFolders(IntLocal_CopyFolderLen).Substring(0, StrLocal_DifferenceCopy_CopyFolders(IntLocal_CopyFolderLen).Length - 1)
                                End If

                                ' The date-time folder is added only for
                                ' STYLE_DATE_TIME_NAME_FOLDERNAME. The root is changed in the
                                ' array itself, so the change applies to both loops that follow.
                                Select Case ClsPub_PgInfo.Cls_DIFF.Int_Copy_CopyDestinationStyle
                                    Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_DESTINATION_STYLE.STYLE_DATE_TIME_NAME_FOLDERNAME
                                        'コピー備考として日付、時間秒のフォルダー名を作成する
                                        StrLocal_DifferenceCopy_CopyFolders(IntLocal_CopyFolderLen) &= Path.DirectorySeparatorChar & StrCls_DateTimeFolder
                                End Select


                                '差分コピー向けコピー元、コピー先リストよりコピーフォルダー配下でフォルダー作成
                                '差分コピー向けコピー元フォルダー作成
                                For IntLocal_Source_I = 0 To Cls_SourceFolderList.Count - 1
                                    Dim Cls_OneFileFolderInfoReal As CYRIBEX_FileFolder_Item
                                    Dim StrLocal_Folder As String

                                    ' Each list item is an Item_StringSort whose Data holds the
                                    ' CYRIBEX_FileFolder_Item. Its SortName2 is appended to the
                                    ' root as it stands.
                                    Cls_OneFileFolderInfoReal = CType(CType(Cls_SourceFolderList.Item(IntLocal_Source_I), CYRIBEXSort.Item_StringSort).Data, CYRIBEX_FileFolder_Item)
                                    StrLocal_Folder = StrLocal_DifferenceCopy_CopyFolders(IntLocal_CopyFolderLen) & Cls_OneFileFolderInfoReal.SortName2

                                    ' Under each root, folders from the source side and the
                                    ' destination side are both created.
                                    Cls_CYRIBEXFile.CreateFolder(StrLocal_Folder)
                                Next


                                '差分コピー向けコピー先フォルダー作成
                                For IntLocal_Destination_I = 0 To Cls_DestinationFolderList.Count - 1
                                    Dim Cls_OneFileFolderInfoReal As CYRIBEX_FileFolder_Item
                                    Dim StrLocal_Folder As String

                                    ' In this style, destination-side folders go under the same
                                    ' root as source-side ones.
                                    Cls_OneFileFolderInfoReal = CType(CType(Cls_DestinationFolderList.Item(IntLocal_Destination_I), CYRIBEXSort.Item_StringSort).Data, CYRIBEX_FileFolder_Item)
                                    StrLocal_Folder = StrLocal_DifferenceCopy_CopyFolders(IntLocal_CopyFolderLen) & Cls_OneFileFolderInfoReal.SortName2
                                    Cls_CYRIBEXFile.CreateFolder(StrLocal_Folder)
                                Next

                            Next


                        ' Source-side folders go under Str_DevideCopyFolder1 and destination-side
                        ' folders under Str_DevideCopyFolder2. Each root is trimmed and given the
                        ' date-time folder in the same way.
                        Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_FOLDER_STYLE.STYLE_DIVIDE_FOLDER
                            '----------------------------------------------------------------------
                            '差分コピーフォルダーコピーパターンで正規化してフォルダー作成
                            '----------------------------------------------------------------------
                            Dim StrLocal_CopyFolder As String
                            Dim StrLocal_Folder As String

                            Dim IntLocal_Source_I As Integer
                            Dim IntLocal_Destination_I As Integer

                            ' Trims one trailing separator so that SortName2 can be appended
                            ' directly.
                            StrLocal_CopyFolder = CStr(ClsPub_PgInfo.Cls_DIFF.Str_DevideCopyFolder1.Clone)
                            If StrLocal_CopyFolder.EndsWith(Path.DirectorySeparatorChar) Then
                                StrLocal_CopyFolder = StrLocal_CopyFolder.Substring(0, StrLocal_CopyFolder.Length - 1)
                            End If
                            Select Case ClsPub_PgInfo.Cls_DIFF.Int_Copy_CopyDestinationStyle
                                Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_DESTINATION_STYLE.STYLE_DATE_TIME_NAME_FOLDERNAME
                                    'コピー備考として日付、時間秒のフォルダー名を作成する
                                    StrLocal_CopyFolder &= Path.DirectorySeparatorChar & StrCls_DateTimeFolder
                            End Select

                            '差分コピー向けコピー元フォルダー作成
                            For IntLocal_Source_I = 0 To Cls_SourceFolderList.Count - 1
                                Dim Cls_OneFileFolderInfoReal As CYRIBEX_FileFolder_Item
                                Cls_OneFileFolderInfoReal = CType(CType(Cls_SourceFolderList.Item(IntLocal_Source_I), CYRIBEXSort.Item_StringSort).Data, CYRIBEX_FileFolder_Item)
                                StrLocal_Folder = StrLocal_CopyFolder & Cls_OneFileFolderInfoReal.SortName2
                                Cls_CYRIBEXFile.CreateFolder(StrLocal_Folder)
                            Next


                            ' The second root reuses StrLocal_CopyFolder but is fully reset here,
                            ' so nothing from the first root carries over.
                            StrLocal_CopyFolder = CStr(ClsPub_PgInfo.Cls_DIFF.Str_DevideCopyFolder2.Clone)
                            If StrLocal_CopyFolder.EndsWith(Path.DirectorySeparatorChar) Then
                                StrLocal_CopyFolder = StrLocal_CopyFolder.Substring(0, StrLocal_CopyFolder.Length - 1)
                            End If
                            Select Case ClsPub_PgInfo.Cls_DIFF.Int_Copy_CopyDestinationStyle
                                Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_DESTINATION_STYLE.STYLE_DATE_TIME_NAME_FOLDERNAME
                                    'コピー備考として日付、時間秒のフォルダー名を作成する
                                    StrLocal_CopyFolder &= Path.DirectorySeparatorChar & StrCls_DateTimeFolder
                            End Select

                            '差分コピー向けコピー先フォルダー作成
                            For IntLocal_Destination_I = 0 To Cls_DestinationFolderList.Count - 1
                                Dim Cls_OneFileFolderInfoReal As CYRIBEX_FileFolder_Item
                                Cls_OneFileFolderInfoReal = CType(CType(Cls_DestinationFolderList.Item(IntLocal_Destination_I), CYRIBEXSort.Item_StringSort).Data, CYRIBEX_FileFolder_Item)
                                StrLocal_Folder = StrLocal_CopyFolder & Cls_OneFileFolderInfoReal.SortName2
                                Cls_CYRIBEXFile.CreateFolder(StrLocal_Folder)
                            Next
                    End Select
            End Select

            ' The folder log needs both this setting and an open log file. Otherwise the saved
            ' clones are only cleared.
            If ClsPub_PgInfo.Cls_DIFF.Bln_Log_NotFile_WriteFolderInfo Then
                If Not Cls_LogFile Is Nothing Then
                    'ログフォルダー出力情報の場合
                    '==========================================================================
                    'ログファイル内にフォルダー差分情報を記録する
                    '==========================================================================
                    Dim IntLocal_Source_I As Integer
                    Dim IntLocal_Destination_I As Integer

                    IntLocal_Source_I = 0
                    IntLocal_Destination_I = 0

                    ' The same merge walk as above, run on the untouched clones. The log therefore
                    ' reports the full comparison, whether the field lists were matched already or
                    ' not at all.
                    While (IntLocal_Source_I <= Cls_SaveSourceFolderList.Count - 1) AndAlso (IntLocal_Destination_I <= Cls_SaveDestinationFolderList.Count - 1)
                        Dim StrLocal_SourceFolderName As String
                        Dim StrLocal_DestinationFolderName As String

                        StrLocal_SourceFolderName = Nothing
                        StrLocal_DestinationFolderName = Nothing

                        Dim IntLocal_Ret As Integer

                        'ソート向け文字列を取得
                        GetSortName(Cls_SaveSourceFolderList, IntLocal_Source_I, StrLocal_SourceFolderName)
                        GetSortName(Cls_SaveDestinationFolderList, IntLocal_Destination_I, StrLocal_DestinationFolderName)

                        Do
                            ' Equal keys remove the pair from both clones. What is left in each
                            ' clone is the set of folders found on that side only.
                            IntLocal_Ret = String.Compare(StrLocal_SourceFolderName, StrLocal_DestinationFolderName)
                            If IntLocal_Ret < 0 Then
                                IntLocal_Source_I += 1
                                Continue While
                            ElseIf IntLocal_Ret > 0 Then
                                StrLocal_DestinationFolderName = Nothing
                                IntLocal_Destination_I += 1
                                If IntLocal_Destination_I > Cls_SaveDestinationFolderList.Count - 1 Then
                                    Continue While
                                End If
                                GetSortName(Cls_SaveDestinationFolderList, IntLocal_Destination_I, StrLocal_DestinationFolderName)
                            ElseIf IntLocal_Ret = 0 Then
                                Exit Do
                            End If
                        Loop

                        '該当ファイルは削除する
                        Cls_SaveSourceFolderList.RemoveAt(IntLocal_Source_I)
                        ' Items left after the shorter list runs out are never compared. They stay
                        ' in their lists and are logged as one-sided.
                        Cls_SaveDestinationFolderList.RemoveAt(IntLocal_Destination_I)
                    End While

                    Dim StrLocal_LogWrite As String
                    ' Starts as Nothing. VB string concatenation treats Nothing as empty, so the
                    ' first &= simply sets the text.
                    StrLocal_LogWrite = Nothing

                    StrLocal_LogWrite &= "-------------------------------------------------------------------" & ControlChars.NewLine
                    StrLocal_LogWrite &= "フォルダー差分情報" & ControlChars.NewLine

                    StrLocal_LogWrite &= Space(2) & "比較元のみに存在するフォルダー" & ControlChars.NewLine
                    ' An empty remainder is written as a none entry rather than leaving the
                    ' section blank.
                    If Cls_SaveSourceFolderList.Count = 0 Then
                        StrLocal_LogWrite &= Space(4) & "なし" & ControlChars.NewLine

                    Else
                        Dim IntLocal_FolderList_I As Integer
                        Dim StrLocal_FolderName As String
                        For IntLocal_FolderList_I = 0 To Cls_SaveSourceFolderList.Count - 1
                            StrLocal_FolderName = CType(CType(Cls_SaveSourceFolderList.Item(IntLocal_FolderList_I), CYRIBEXSort.Item_StringSort).Data, CYRIBEX_FileFolder_Item).SortName2
                            ' A single leading separator is dropped for the log. Empty names are
                            ' written as blank indented lines.
                            If Not String.IsNullOrEmpty(StrLocal_FolderName) AndAlso StrLocal_FolderName.StartsWith(Path.DirectorySeparatorChar) Then
                                StrLocal_FolderName = StrLocal_FolderName.Substring(1)
                            End If
                            StrLocal_LogWrite &= Space(4) & StrLocal_FolderName & ControlChars.NewLine
                        Next
                    End If

                    StrLocal_LogWrite &= Space(2) & "比較先のみに存在するフォルダー" & ControlChars.NewLine
                    ' The destination-only section follows the same rules as the source-only one
                    ' above.
                    If Cls_SaveDestinationFolderList.Count = 0 Then
                        StrLocal_LogWrite &= Space(4) & "なし" & ControlChars.NewLine

                    Else
                        Dim IntLocal_FolderList_I As Integer
                        Dim StrLocal_FolderName As String
                        For IntLocal_FolderList_I = 0 To Cls_SaveDestinationFolderList.Count - 1
                            StrLocal_FolderName = CType(CType(Cls_SaveDestinationFolderList.Item(IntLocal_FolderList_I), CYRIBEXSort.Item_StringSort).Data, CYRIBEX_FileFolder_Item).SortName2
                            If Not String.IsNullOrEmpty(StrLocal_FolderName) AndAlso StrLocal_FolderName.StartsWith(Path.DirectorySeparatorChar) Then
                                StrLocal_FolderName = StrLocal_FolderName.Substring(1)
                            End If
                            StrLocal_LogWrite &= Space(4) & StrLocal_FolderName & ControlChars.NewLine
                        Next
                    End If

                    StrLocal_LogWrite &= "-------------------------------------------------------------------" & ControlChars.NewLine

                    ' The whole block is written as data in one call, once both sections are
                    ' complete.
                    WriteLogFile(CYRIBEX_PG_LOG_WRITE_STYLE.STYLE_DATA, StrLocal_LogWrite)

                End If

            End If

            ' Clearing the clones removes only their own references. The field lists keep their
            ' items.
            Cls_SaveSourceFolderList.Clear()
            Cls_SaveSourceFolderList = Nothing
            Cls_SaveDestinationFolderList.Clear()
            Cls_SaveDestinationFolderList = Nothing


            ' Set only after the folder log, so an exception while logging also returns False.
            DeifferenceFolderArrangement = True

        Catch ex As Exception
            ''例外

        End Try
    End Function

    ''' <summary>ソート向け文字列取得</summary>
    ''' <param name="ClsVal_List">ソート項目</param>
    ''' <param name="IntVal_IndexNo">取得対象</param>
    ''' <param name="StrRef_SortName">ソート向け文字列</param>
    Private Sub GetSortName(ByVal ClsVal_List As ArrayList, ByVal IntVal_IndexNo As Integer, ByRef StrRef_SortName As String)
        ' Returns, through StrRef_SortName, the part of SortName before the first |, or the whole
        ' name when there is no |. Example: abc|12 gives abc. On an exception the argument keeps
        ' its value, which callers preset to Nothing.
        Try
            Dim Cls_OneFileFolderInfoReal As CYRIBEX_FileFolder_Item
            Cls_OneFileFolderInfoReal = CType(CType(ClsVal_List.Item(IntVal_IndexNo), CYRIBEXSort.Item_StringSort).Data, CYRIBEX_FileFolder_Item)

            ' An empty or Nothing SortName is returned unchanged.
            StrRef_SortName = Cls_OneFileFolderInfoReal.SortName

            If Not String.IsNullOrEmpty(StrRef_SortName) Then
                Dim IntLocal_Find As Integer

                IntLocal_Find = StrRef_SortName.IndexOf("|"c)
                If IntLocal_Find <> -1 Then
                    ' Substring(0, IntLocal_Find) excludes the | itself. A name starting with |
                    ' gives an empty key.
                    StrRef_SortName = StrRef_SortName.Substring(0, IntLocal_Find)
                End If
            End If

        Catch ex As Exception
            ''例外
        End Try
    End Sub


#Region "比較ファイルイベント"
    ''' <summary>
    ''' Called during file comparison. Each event advances the shared progress count shown through
    ''' Cls_FromMsg, and when IsStop reports a stop it sets e.CheckStop on the event args.
    ''' </summary>
    Private Sub IsFileEqual_ComparerEventHandler(sender As Object, e As CYRIBEXFile.CYRIBEXFileComparerEventArgs)
        Try

            IntCls_ProgressMsgCount += 1
            Cls_FromMsg.ProgressCount = IntCls_ProgressMsgCount
            If IsStop() Then
                e.CheckStop = True
            End If

        Catch ex As Exception
            ''例外
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' コピー対象チェック
    ''' </summary>
    ''' <param name="StrVal_FileName">チェックを行うファイル</param>
    ''' <returns>True:コピー対象（条件に一致）
    ''' 　　　　False:コピー対象でない（条件に一致せず）</returns>
    Private Function IsCopyOkFile(ByVal StrVal_FileName As String) As Boolean
        ' Starts as False, so an early Exit Function on a failed condition, or any exception,
        ' rejects the file. Only reaching the end returns True.
        IsCopyOkFile = False

        '現在日時
        Dim Cls_NowData As Date
        'チェック対象日時
        Dim Cls_TargetDate As Date
        '現在日時(前後)
        Dim Cls_NowDateDifference As Date


        Dim Cls_CultureInfo_Saev As CultureInfo

        ' The current culture is saved before the thread switches to the invariant culture. The
        ' Finally restores it on every exit path, including Exit Function and exceptions.
        Cls_CultureInfo_Saev = System.Globalization.CultureInfo.CurrentCulture
        Try
            System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.InvariantCulture

            Dim Cls_Condition_Info As Cls_Main.CYRIBEXPgInfo_Condition = Nothing

            ' Conditions come from the difference settings or the copy settings, according to the
            ' copy mode.
            Select Case ClsPub_PgInfo.Int_CopyMode
                Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_DIFFERENCE
                    Cls_Condition_Info = ClsPub_PgInfo.Cls_DIFF.Cls_Condition

                Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_COPY
                    Cls_Condition_Info = ClsPub_PgInfo.Cls_Copy.Cls_Condition

            End Select


            Dim ClsLocal_FindData As CYRIBEXFile.FindDataW
            ' The find data is read once and reused for both the size check and the timestamp
            ' check.
            ClsLocal_FindData = Cls_CYRIBEXFile.GetFindDataInfo(StrVal_FileName, True)

            With Cls_Condition_Info

                ' Each condition is checked only when its flag is on. With both flags off, the
                ' file is accepted.
                If .Bln_FileSize Then
                    'ファイルサイズの範囲条件有り
                    Dim ClsLocal_FileSize As Long

                    ' GetFileSize combines the low and high size parts into one Long.
                    ClsLocal_FileSize = Cls_CYRIBEXFile.GetFileSize(ClsLocal_FindData.nFileSizeLow, ClsLocal_FindData.nFileSizeHigh)

                    Dim IntLocal_SearchFileSize As Long

                    ' The limit is given in KB. It is placed in a Long before multiplying, so
                    ' large limits do not overflow. Example: 10 gives 10240 bytes.
                    IntLocal_SearchFileSize = .Int_FileSize
                    IntLocal_SearchFileSize *= 1024

                    Select Case .Int_FileSizeStyle
                        Case Cls_Main.CYRIBEX_DIFFERENCE_CONDITION_FILE_SIZE.SIZE_MIN
                            ' A file exactly at the minimum is kept; only smaller files are
                            ' rejected.
                            If ClsLocal_FileSize < IntLocal_SearchFileSize Then
                                'ファイルサイズが指定最小値より小さい
                                Exit Function

                            End If

                        Case Cls_Main.CYRIBEX_DIFFERENCE_CONDITION_FILE_SIZE.SIZE_MAX
                            ' A file exactly at the maximum is kept; only larger files are
                            ' rejected.
                            If ClsLocal_FileSize > IntLocal_SearchFileSize Then
                                'ファイルサイズが指定最大値より大きい
                                Exit Function

                            End If

                    End Select

                End If

                '==========================================================================================================
                'タイムスタンプによる範囲チェック
                If .Bln_FileTimeStamp Then
                    Dim Cls_CyribexDate As New CYRIBEXDate
                    ' The file's creation time or last-write time, in local time, is the value
                    ' checked against the bounds.
                    Select Case .Int_FileTimeStampStyle
                        Case Cls_Main.CYRIBEX_DIFFERENCE_CONDITION_FILE_TIMESTAMP.TIME_CREATE
                            'タイムスタンプは作成日時
                            Cls_TargetDate = Cls_CYRIBEXFile.GetFileTime(CYRIBEXFile.CYRIBEX_FILE_TIME_KIND.KIND_CREATE, CYRIBEXFile.CYRIBEX_FILE_TIME_STYLE.STYLE_LOCAL, ClsLocal_FindData)

                        Case Cls_Main.CYRIBEX_DIFFERENCE_CONDITION_FILE_TIMESTAMP.TIME_LASTWRITE
                            'タイムスタンプは更新日時
                            Cls_TargetDate = Cls_CYRIBEXFile.GetFileTime(CYRIBEXFile.CYRIBEX_FILE_TIME_KIND.KIND_LAST_WRITE, CYRIBEXFile.CYRIBEX_FILE_TIME_STYLE.STYLE_LOCAL, ClsLocal_FindData)

                    End Select

                    Dim BlnLocal_Past As Boolean
                    Dim BlnLocal_Difference As Boolean

                    ' Both bounds start active. Only STYLE_SELECT can switch either one off.
                    BlnLocal_Past = True
                    BlnLocal_Difference = True
                    ''基準となる変数設定
                    Select Case .Int_FileTimeStamp_PastStyle
                        ' The month and day styles set the upper bound to today and the lower
                        ' bound that many months or days back, both as dates only. Example: a day
                        ' count of 7 accepts files from midnight seven days ago through the end of
                        ' today.
                        Case Cls_Main.CYRIBEX_DIFFERENCE_CONDITION_FILE_TIMESTAMP_PAST.STYLE_MONTH
                            Cls_NowData = Cls_CyribexDate.GetDateOnly(Now())
                            Cls_NowDateDifference = Cls_CyribexDate.GetDateOnly(Cls_NowData.AddMonths(.Int_FileTimeStamp_Past_Month * -1))

                        Case Cls_Main.CYRIBEX_DIFFERENCE_CONDITION_FILE_TIMESTAMP_PAST.STYLE_DAY
                            Cls_NowData = Cls_CyribexDate.GetDateOnly(Now())
                            Cls_NowDateDifference = Cls_CyribexDate.GetDateOnly(Cls_NowData.AddDays(.Int_FileTimeStamp_Past_Day * -1))

                        ' With picked dates, each bound applies only when its flag is set, so
                        ' either side can be left open.
                        Case Cls_Main.CYRIBEX_DIFFERENCE_CONDITION_FILE_TIMESTAMP_PAST.STYLE_SELECT
                            BlnLocal_Past = .Bln_FileTimeStamp_Past_StartDay
                            Cls_NowDateDifference = Cls_CyribexDate.GetDateOnly(.Date_FileTimeStamp_Past_StartDay)
                            BlnLocal_Difference = .Bln_FileTimeStamp_Past_EndDay
                            Cls_NowData = Cls_CyribexDate.GetDateOnly(.Date_FileTimeStamp_Past_EndDay)

                    End Select

                    ' Both bounds go through GetDateOnly, and so does the target for the upper one,
                    ' so a file of the end day itself is kept. The file is rejected when it is
                    ' before the lower bound or after the upper one.
                    If BlnLocal_Past AndAlso Cls_TargetDate.CompareTo(Cls_NowDateDifference) < 0 Then
                        Exit Function

                    ElseIf BlnLocal_Difference AndAlso Cls_CyribexDate.GetDateOnly(Cls_TargetDate).CompareTo(Cls_NowData) > 0 Then
                        Exit Function

                    End If

                End If
            End With

            ' Reached only when no active condition rejected the file.
            IsCopyOkFile = True

        Catch ex As Exception
            ''例外

        Finally
            System.Threading.Thread.CurrentThread.CurrentCulture = Cls_CultureInfo_Saev

        End Try

    End Function

    ''' <summary>
    ''' ログファイルを取得する
    ''' </summary>
    ''' <param name="StrPara_DateTimeName">日時</param>
    ''' <returns>ログファイル名称
    '''          Nothing:ログファイルを保持しない</returns>
    Private Function GetLogFileName(ByVal StrPara_DateTimeName As String) As String
        ' Returns Nothing when no log file is kept: that is, when auto-naming is off and the
        ' setting is empty or names an existing folder. Every generated name is the given
        ' date-time text plus a dot and the log extension.
        GetLogFileName = Nothing
        Try

            Dim StrLocal_LogFilePath As String

            StrLocal_LogFilePath = Nothing

            ' With an empty setting, a log file is named on the desktop only when auto-naming is
            ' on.
            If String.IsNullOrEmpty(ClsPub_PgInfo.Cls_DIFF.Str_LogFile) Then
                If ClsPub_PgInfo.Cls_DIFF.Bln_AutoCreateLogFileName Then
                    'ログファイル出力無指定
                    'デスクトップにファイル作成
                    StrLocal_LogFilePath = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                    ' The separator is ensured so the generated name joins the path directly.
                    StrLocal_LogFilePath = Cls_CYRIBEXFile.AddLastDirectorySeparatorChar(StrLocal_LogFilePath)

                    GetLogFileName = StrLocal_LogFilePath & StrPara_DateTimeName & "." & CstStrCls_logFile_ExName

                End If

            Else
                ' The extension test ignores case by comparing upper-cased text. With auto-naming
                ' on, the generated name is joined to the path returned by CutLastPath. Otherwise
                ' the setting is used as given.
                If ClsPub_PgInfo.Cls_DIFF.Str_LogFile.ToUpper.EndsWith("." & CstStrCls_logFile_ExName.ToUpper) Then
                    'ログファイル名指定
                    If ClsPub_PgInfo.Cls_DIFF.Bln_AutoCreateLogFileName Then
                        '指定されたファイル名に日時を付加して出力する
                        StrLocal_LogFilePath = Cls_CYRIBEXFile.CutLastPath(ClsPub_PgInfo.Cls_DIFF.Str_LogFile)
                        StrLocal_LogFilePath = Cls_CYRIBEXFile.AddLastDirectorySeparatorChar(StrLocal_LogFilePath)

                        GetLogFileName = StrLocal_LogFilePath & StrPara_DateTimeName & "." & CstStrCls_logFile_ExName

                    Else
                        'そのまま出力
                        GetLogFileName = ClsPub_PgInfo.Cls_DIFF.Str_LogFile

                    End If

                Else
                    ' Without the extension, the setting is checked on disk first as a folder,
                    ' then as a file.
                    If Cls_CYRIBEXFile.IsFolder(ClsPub_PgInfo.Cls_DIFF.Str_LogFile) Then
                        'フォルダー指定
                        If ClsPub_PgInfo.Cls_DIFF.Bln_AutoCreateLogFileName Then
                            StrLocal_LogFilePath = ClsPub_PgInfo.Cls_DIFF.Str_LogFile

                            'フォルダーの場合
                            StrLocal_LogFilePath = Cls_CYRIBEXFile.AddLastDirectorySeparatorChar(StrLocal_LogFilePath)

                            GetLogFileName = StrLocal_LogFilePath & StrPara_DateTimeName & "." & CstStrCls_logFile_ExName

                        End If

                    ElseIf Cls_CYRIBEXFile.IsFile(ClsPub_PgInfo.Cls_DIFF.Str_LogFile) Then
                        ' For an existing file, auto-naming joins the generated name to the path
                        ' from CutLastPath. Otherwise the file itself is used.
                        If ClsPub_PgInfo.Cls_DIFF.Bln_AutoCreateLogFileName Then
                            'ファイルパス指定の場合
                            StrLocal_LogFilePath = ClsPub_PgInfo.Cls_DIFF.Str_LogFile
                            StrLocal_LogFilePath = Cls_CYRIBEXFile.CutLastPath(StrLocal_LogFilePath)
                            StrLocal_LogFilePath = Cls_CYRIBEXFile.AddLastDirectorySeparatorChar(StrLocal_LogFilePath)

                            GetLogFileName = StrLocal_LogFilePath & StrPara_DateTimeName & "." & CstStrCls_logFile_ExName

                        Else
                            'そのまま出力
                            GetLogFileName = ClsPub_PgInfo.Cls_DIFF.Str_LogFile

                        End If

                    Else
                        ' A path that is neither an existing folder nor an existing file gets the
                        ' log extension appended, whatever the auto-naming flag. Example: a
                        ' setting of C:\Logs\run becomes C:\Logs\run plus a dot and the extension.
                        GetLogFileName = ClsPub_PgInfo.Cls_DIFF.Str_LogFile & "." & CstStrCls_logFile_ExName

                    End If

                End If

            End If

        Catch ex As Exception
            ''例外

        End Try

    End Function
End Class
