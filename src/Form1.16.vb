' Merges, copies and prunes mirror information for a mirroring run. The first method aligns
' entries read from a mirror information file with the source-side entries by relative path,
' appending entries that exist only in the information file. Mirror_Copy walks the root file list
' and then the folder tree depth-first: each file is copied, skipped when time and size match, or
' deleted from the destination according to the retention settings. Mirror_Copy_CreateFoler
' recreates destination folders and stamps their times. Mirror_Copy_Delete prunes old files and
' empty folders, rebuilds the parent/child nesting of the remaining folders, and merges them back
' into Cls_Mirror.MirrorInfo.Cls_FolderInfo. All of them share form state such as Cls_Mirror,
' ClsPub_PgInfo, DateCls_StartDateTime and the IsStop flag.
Imports System.IO
Partial Public Class Form1
    Inherits Form
#Region "変数定義"
#Region "コピーファイル関連"
#End Region
#Region "共有変数"
#End Region
#End Region
#Region "private関数・サブルーチン"
#Region "ミラーリング関連"
    ''' <summary>
    ''' ミラーリング　情報ファイルにコピー元にある情報を抜き出して、ファイル情報にPathの比較によって合わせる。
    ''' 情報ファイルにしか存在しない情報は配列の最後に追加する。
    ''' 情報は、情報ファイルのものと先にファイル情報にあるものも統合する。
    ''' </summary>
    ''' <param name="ClsVal_LoopInfo">状況　表示用</param>
    ''' <param name="StrVal_SourceRoot">元ルートパス</param>
    ''' <param name="ClsRef_SourceInfo">コピー元情報（ファイル情報への設定）</param>
    ''' <param name="StrVal_MirrorRoot">ミラーリングルートパス</param>
    ''' <param name="ClsVal_MirrorInfo">ミラーリング情報（ファイル情報）</param>
    ''' <returns>成功した時True</returns>
    Private Function Mirror_GetDestinationAndSocureInfo_CheckAndSetFileInfo(ByVal ClsVal_LoopInfo As CYRIBEX_MIRROR_CHECKANDSETFILEINFO _
                                                                               , ByVal StrVal_SourceRoot As String, ByRef ClsRef_SourceInfo() As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM _
                                                                               , ByVal StrVal_MirrorRoot As String, ByVal ClsVal_MirrorInfo() As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM) As Boolean
        ' Stays False unless the loop finishes or the mirror list is empty, so a stop request or
        ' an exception returns False even though ClsRef_SourceInfo, passed ByRef, may already be
        ' partly merged.
        Dim BlnResult As Boolean = False

        Dim Cls_CheckNameList As ArrayList = Nothing

        Try
            ' コピーファイルリストが無い場合は終了
            If ClsVal_MirrorInfo Is Nothing OrElse ClsVal_MirrorInfo.Length = 0 Then
                BlnResult = True
                Exit Try
            End If

            ''状況表示用ヘッダーテキスト作成
            Dim StrLoop As String = "(" & ClsVal_LoopInfo.Int_Loop1.ToString & "/" & ClsVal_LoopInfo.Int_Loop1Max.ToString & ")"
            ' With outer counters 2 of 5 and inner counters 1 of 3 the header reads "(2/5) -
            ' (1/3)". Both progress phases below use it as their prefix.
            StrLoop &= " - (" & ClsVal_LoopInfo.Int_Loop2.ToString & "/" & ClsVal_LoopInfo.Int_Loop2Max.ToString & ")"

            ' --> コピー元にあるファイルリストを抜き出し
            Dim IntLoop As Integer
            Dim StrChackFileName As String
            Dim ClsChackInfo As CYRIBEX_MIRROR_CHECK_INFO
            ' The lookup list is built only from entries already present in ClsRef_SourceInfo, so
            ' entries appended later in this call are never matched. Each entry keeps its array
            ' index so that a match can be written back in place.
            If ClsRef_SourceInfo IsNot Nothing AndAlso ClsRef_SourceInfo.Length <> 0 AndAlso Cls_CheckNameList Is Nothing Then
                ' 調査リスト作成
                Cls_CheckNameList = New ArrayList
                For IntLoop = 0 To ClsRef_SourceInfo.Length - 1
                    SetFormMsg("ファイル情報の設定 " & StrLoop & " - (1/2) - (" & (IntLoop + 1).ToString & "/" & ClsRef_SourceInfo.Length.ToString & ")", Form1.CYRIBEX_PG_FromMsg_Style.FFMsg)

                    ' 中断処理
                    If IsStop() = True Then Exit Try
                    ' 調査ファイル名作成
                    StrChackFileName = ClsRef_SourceInfo(IntLoop).Str_FullPath.ToUpper
                    ' Both sides are uppercased and cut by their own root: the source root here
                    ' and the mirror root below. Keys therefore compare as case-insensitive paths
                    ' relative to each root. If the cut leaves "A\B.TXT" for both a source file
                    ' and a mirror file, they match.
                    StrChackFileName = Cls_CYRIBEXFile.CheckAndCutRootFolder(StrChackFileName, StrVal_SourceRoot)
                    ' インスタンス作成
                    ClsChackInfo = New CYRIBEX_MIRROR_CHECK_INFO
                    With ClsChackInfo
                        .Int_Index = IntLoop
                        .Str_FileName = StrChackFileName
                    End With
                    ' リスト追加
                    Cls_CheckNameList.Add(ClsChackInfo)
                Next
            End If

            ' Second phase: each mirror entry either fills in its matched source entry or is
            ' appended as a new one.
            For IntLoop = 0 To ClsVal_MirrorInfo.Length - 1
                SetFormMsg("ファイル情報の設定 " & StrLoop & " - (2/2) - (" & (IntLoop + 1).ToString & "/" & ClsVal_MirrorInfo.Length.ToString & ")", Form1.CYRIBEX_PG_FromMsg_Style.FFMsg)

                ' 中断処理
                If IsStop() = True Then Exit Try

                ' --> 調査ファイル名作成
                '----- 2013-09-23: ルート文字（例：\\server\folder\）をカット
                StrChackFileName = ClsVal_MirrorInfo(IntLoop).Str_FullPath.ToUpper
                StrChackFileName = Cls_CYRIBEXFile.CheckAndCutRootFolder(StrChackFileName, StrVal_MirrorRoot)
                ' コピー元にあるファイルリストと一致するものを探し、ある場合はリストは削除する

                Dim IntSourceIndex As Integer = -1
                ' True means the mirror entry matched an existing source entry. False marks an
                ' entry known only from the information file.
                Dim BlnMirrorUseFlag As Boolean = True
                ' Linear search over the remaining keys. Matched keys are removed, so each source
                ' entry can absorb at most one mirror entry, and a later mirror entry with the
                ' same relative name finds nothing and is appended.
                If Cls_CheckNameList IsNot Nothing AndAlso Cls_CheckNameList.Count <> 0 Then
                    For IntLoop2 As Integer = 0 To Cls_CheckNameList.Count - 1
                        ' 中断処理
                        If IsStop() = True Then Exit Try

                        ' 一致確認
                        ClsChackInfo = Cls_CheckNameList(IntLoop2)
                        ' RemoveAt is followed by Exit For, so removing from the list while
                        ' indexing it never skips an element.
                        If ClsChackInfo.Str_FileName = StrChackFileName Then
                            ' インデックス取得
                            IntSourceIndex = ClsChackInfo.Int_Index
                            ' リストから削除
                            Cls_CheckNameList.RemoveAt(IntLoop2)
                            '抜ける
                            Exit For
                        End If
                    Next
                End If

                ' コピー元にないミラーコピー一覧から設定
                If IntSourceIndex = -1 Then
                    '無ければ追加
                    Dim IntAddIndex As Integer = 0
                    ' Grows the ByRef array by one slot. When ClsRef_SourceInfo is Nothing, the
                    ' result is a one-element array and the new entry sits at index 0.
                    If ClsRef_SourceInfo IsNot Nothing Then IntAddIndex = ClsRef_SourceInfo.Length
                    ReDim Preserve ClsRef_SourceInfo(IntAddIndex)
                    '追加
                    ClsRef_SourceInfo(IntAddIndex) = New CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM
                    '代入
                    IntSourceIndex = IntAddIndex
                    BlnMirrorUseFlag = False
                End If
                ' Destination details are always taken from the mirror entry. Paths and the mirror
                ' day below are filled only when empty, so values already on the source side win.
                ClsRef_SourceInfo(IntSourceIndex).Cls_DestinationDetails = ClsVal_MirrorInfo(IntLoop).Cls_DestinationDetails
                ' For an appended entry, both paths become the mirror entry's Str_DestinationPath.
                ' For a matched entry, an empty path falls back to the mirror entry's
                ' Str_FullPath.
                If String.IsNullOrEmpty(ClsRef_SourceInfo(IntSourceIndex).Str_FullPath) = True Then
                    If BlnMirrorUseFlag = True Then
                        ClsRef_SourceInfo(IntSourceIndex).Str_FullPath = ClsVal_MirrorInfo(IntLoop).Str_FullPath
                    Else
                        ClsRef_SourceInfo(IntSourceIndex).Str_FullPath = ClsVal_MirrorInfo(IntLoop).Str_DestinationPath
                    End If
                End If
                If String.IsNullOrEmpty(ClsRef_SourceInfo(IntSourceIndex).Str_DestinationPath) = True Then
                    If BlnMirrorUseFlag = True Then
                        ClsRef_SourceInfo(IntSourceIndex).Str_DestinationPath = ClsVal_MirrorInfo(IntLoop).Str_FullPath
                    Else
                        ClsRef_SourceInfo(IntSourceIndex).Str_DestinationPath = ClsVal_MirrorInfo(IntLoop).Str_DestinationPath
                    End If
                End If
                ' Comparing a date with Nothing tests for the default date value, so only an unset
                ' mirror day is taken from the information file.
                If ClsRef_SourceInfo(IntSourceIndex).Date_MirrorDay = Nothing Then
                    ClsRef_SourceInfo(IntSourceIndex).Date_MirrorDay = ClsVal_MirrorInfo(IntLoop).Date_MirrorDay
                End If
            Next

            '終了
            BlnResult = True
        Catch ex As Exception
        Finally
            ' Runs on success, stop and exception alike. Only the temporary key list is emptied;
            ' the merged array is kept.
            If Cls_CheckNameList IsNot Nothing Then
                Cls_CheckNameList.Clear()
            End If
        End Try
        Return BlnResult
    End Function
    ''' <summary>
    ''' ミラーリング　コピー処理
    ''' </summary>
    ''' <returns>成功した時True</returns>
    Private Function Mirror_Copy() As Boolean
        ' True whenever no exception escapes. The results of the two sub-calls are not checked, so
        ' a stop request inside them still yields True.
        Dim BlnResult As Boolean = False
        ' CopyFiles below reports its progress and end through callbacks. The Finally block
        ' therefore waits for copy end even when an exception leaves the Try, so the caller never
        ' continues while copies are still in flight.
        Try
            ' パラメータ設定
            ' ファイルコピー変数設定
            IntCls_Mirror_FileCount = 0

            ' Root-level files are handled before the folder tree. The counter is reset just
            ' before, so the displayed file numbers start at 1 on each run.
            Mirror_Copy_FileSub(Cls_Mirror.MirrorInfo.Cls_FileInfo) 'ファイル処理
            ' フォルダ処理
            Mirror_Copy_FolderSub(Cls_Mirror.MirrorInfo.Cls_FolderInfo)
            ' --> 終了
            BlnResult = True
        Catch ex As Exception
        Finally
            '-----2024-03-14: コピー終了待ち処理を追加
            ' --> 終了待ち処理
            Waite_CYRIBEXCopyFiles_CopyEnd()
        End Try
        Return BlnResult
    End Function
    ''' <summary>
    ''' ミラーリング　コピー処理　ファイル処理
    ''' </summary>
    ''' <param name="ClsRef_Item">対象情報</param>
    ''' <returns>成功した時True</returns>
    Private Function Mirror_Copy_FileSub(ByRef ClsRef_Item() As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM) As Boolean
        ' A Nothing list leaves this False, because Exit Try skips the assignment at the end.
        Dim BlnResult As Boolean = False ' 結果
        Dim ClsDatetDiff As CYRIBEXDate.CYRIBEXDateDiff = Nothing '日付関連クラス
        Dim Cls_CYRIBEXDate As CYRIBEXDate '日付取得クラス
        Try
            ' Both date helpers are used only by the retention check in the delete branch.
            ClsDatetDiff = New CYRIBEXDate.CYRIBEXDateDiff

            Cls_CYRIBEXDate = New CYRIBEXDate

            ' フォルダリストが無い場合は終了
            If ClsRef_Item Is Nothing Then Exit Try

            Dim IntLoop As Integer = 0
            ' An explicit index with Do Until is used instead of For because deletions shrink the
            ' array inside the loop, and the bound must be re-read on every pass.
            Do Until IntLoop > ClsRef_Item.Length - 1
                Dim ClsNowItem As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM = ClsRef_Item(IntLoop)

                ' コピー数値設定
                IntCls_Mirror_FileCount += 1

                ' コピーファイル名表示
                SetFormMsg(ClsNowItem.Str_FullPath, Form1.CYRIBEX_PG_FromMsg_Style.CopyFileName)
                ' コピー数表示
                SetFormMsg(IntCls_Mirror_FileCount.ToString, Form1.CYRIBEX_PG_FromMsg_Style.CopyFileCount)

                ' 中断処理
                If IsStop() = True Then Exit Do

                ' --> 時間チェック（ミラーコピーファイル）
                Dim BlnCheckFileData_CopyExec As Boolean = True '時間比較の結果、コピーを行うか
                ' The two flags encode three outcomes: copy (True, False), skip (False, False),
                ' and delete candidate (False, True).
                Dim BlnCheckFileData_FileDelete As Boolean = False '時間比較の結果、コピーせず、ファイル削除を行う

                ' Decision rules, in order. Both details valid: compare them. Only the source
                ' valid: copy. No valid source: treat the destination file as a deletion
                ' candidate.
                With ClsNowItem
                    ' コピー元、もう一方ファイルありの場合、更新日付とファイルサイズを比較
                    If .Cls_SourceDetails IsNot Nothing AndAlso .Cls_DestinationDetails IsNot Nothing AndAlso _
                         .Cls_SourceDetails.Bln_DataOk = True AndAlso .Cls_DestinationDetails.Bln_DataOk = True Then
                        ' Only an exact match of last write time and size skips the copy. A
                        ' difference in either copies over the destination.
                        If .Cls_SourceDetails.Date_LastDateTime.Equals(.Cls_DestinationDetails.Date_LastDateTime) = True Then
                            If .Cls_SourceDetails.Int64_Size = .Cls_DestinationDetails.Int64_Size Then
                                ' 同時間、サイズ同の条件の場合、コピー無し
                                BlnCheckFileData_CopyExec = False
                            End If
                        End If

                    ' The source is valid but the destination details are missing or invalid, so
                    ' both flags keep their defaults and the file is copied.
                    ElseIf .Cls_SourceDetails IsNot Nothing AndAlso .Cls_SourceDetails.Bln_DataOk = True Then
                        ' もう一方ファイルが無い、コピーを行う
                    Else
                        ' コピー元無し、ファイル削除
                        BlnCheckFileData_CopyExec = False
                        ' Reached when the source details are Nothing or not valid, whatever the
                        ' destination state.
                        BlnCheckFileData_FileDelete = True
                    End If
                End With

                ' --> コピー処理　コピー
                If BlnCheckFileData_CopyExec = True Then
                    ' --> コピーフラグ使用(取得)
                    Dim IntCopyFileNo As Integer = Get_CYRIBEXCopyFiles_CopyNo()
                    ' The slot's end flag is raised before the copy starts, so the end wait in
                    ' Mirror_Copy already sees this slot as busy.
                    BlnCls_CopyFiles_CopyFileEnd_Callback(IntCopyFileNo) = True

                    'コールバック情報作成
                    Dim ClsMirrorInfo As New CYRIBEX_MIRROR_FILE_COPY_INFO
                    ClsMirrorInfo.Int_CopyNo = IntCopyFileNo
                    ' This object goes to CopyFiles as its last argument, carrying the slot number
                    ' and the item being copied.
                    ClsMirrorInfo.Cls_ItemInfo = ClsNowItem

                    'コピー先設定
                    Dim StrDestination() As String = {ClsNowItem.Str_DestinationPath}

                    ' --> コピーリスト追加
                    Dim Cls_CopyInfo As New CYRIBEX_COPY_FILE_INFO
                    ' The destination array is cloned so the recorded list entry does not share
                    ' the array passed to CopyFiles.
                    Cls_CopyInfo.Str_SourceFile = ClsNowItem.Str_FullPath.Clone
                    Cls_CopyInfo.Str_DestinationFiles = StrDestination.Clone
                    ' Every started copy is recorded in Cls_AllCopyList, and the slot's options
                    ' are set before CopyFiles is called.
                    Cls_AllCopyList.Add(Cls_CopyInfo)

                    ' Windowsと互換性がある最大パス長を超えたパス対応のチェック値
                    Cls_CYRIBEXCopyFiles(IntCopyFileNo).UseMAXPATH = ClsPub_PgInfo.Cls_Option.Bln_UsedMAXPATH

                    ' 2011-02-07: 異種ファイルシステムの時は必ずコピー時にファイル（フォルダ）比較処理を追加
                    Cls_CYRIBEXCopyFiles(IntCopyFileNo).CopyCompare = ClsPub_PgInfo.Cls_Mirror.Bln_Copy_FileCompare

                    ' コピー処理（コピーコールバック）
                    Cls_CYRIBEXCopyFiles(IntCopyFileNo).CopyFiles(ClsNowItem.Str_FullPath, StrDestination, True, True, _
                                                              New CYRIBEXFile.CYRIBEXCopyFile.FileCopyEventHandler(AddressOf CopyFiles_CopyFileDataWriteCallback), _
                                                              New CYRIBEXFile.CYRIBEXCopyFile.FileCopyEventHandler(AddressOf CopyFiles_CopyFileEndCallback), _
                                                              Cls_CopyFileDispControl, _
                                                              ClsMirrorInfo)
                Else
                    ' コピー元無し、もう一方ファイルがある場合にコピー無しの条件を作成する場合
                    If ClsPub_PgInfo.Cls_Mirror.Bln_CheckBeforeCopyInfo = False Then
                        ' Without Bln_CheckBeforeCopyInfo deletion is switched off, so destination
                        ' files with no source are kept. Entries that arrive from the skip branch
                        ' already have the flag False.
                        BlnCheckFileData_FileDelete = False
                    End If

                    '------ ファイル削除処理
                    If BlnCheckFileData_FileDelete = True Then
                        ' --> 古い情報処理対応
                        Dim BlnLeaveFolderFileOk As Boolean = False
                        ' Retention policy. When it is off (False), deletion is immediate. When it
                        ' is on, an item is deleted only after its mirror day is older than the
                        ' configured term, and a term style of 0 keeps files forever.
                        Select Case ClsPub_PgInfo.Cls_Mirror.Bln_DeleteLeaveFolderFile
                            Case True
                                If ClsPub_PgInfo.Cls_Mirror.Int_LeaveTermStyle <> 0 Then
                                    Dim IntervalValue As Microsoft.VisualBasic.DateInterval
                                    ' A style value matching none of the cases leaves
                                    ' IntervalValue at its default, DateInterval.Year.
                                    Select Case ClsPub_PgInfo.Cls_Mirror.Int_LeaveTermStyle
                                        Case Cls_Main.CYRIBEX_MIRROR_LEAVE_TERM_STYLE.STYLE_MONTH : IntervalValue = Microsoft.VisualBasic.DateInterval.Month
                                        Case Cls_Main.CYRIBEX_MIRROR_LEAVE_TERM_STYLE.STYLE_WEEKDAY : IntervalValue = Microsoft.VisualBasic.DateInterval.WeekOfYear
                                        Case Cls_Main.CYRIBEX_MIRROR_LEAVE_TERM_STYLE.STYLE_DAY : IntervalValue = Microsoft.VisualBasic.DateInterval.Day
                                    End Select
                                    Dim DateNowData As DateTime = Cls_CYRIBEXDate.GetDateOnly(ClsNowItem.Date_MirrorDay)
                                    Dim DateStartData As DateTime = Cls_CYRIBEXDate.GetDateOnly(DateCls_StartDateTime)
                                    ' Counts whole interval units from the stored mirror day to
                                    ' the run's start date. Example: with the Day style, a mirror
                                    ' day nine days before the start date gives 9, and a term of 7
                                    ' then allows deletion.
                                    Dim LngLeaveData As Long = ClsDatetDiff.DateDiff(IntervalValue, DateNowData, DateStartData, Microsoft.VisualBasic.FirstDayOfWeek.Sunday, Microsoft.VisualBasic.FirstWeekOfYear.Jan1)
                                    ' The difference must be strictly greater than the term, and
                                    ' an unset mirror day never qualifies.
                                    If Cls_CYRIBEXDate.IsNothingDate(ClsNowItem.Date_MirrorDay) = False AndAlso LngLeaveData > ClsPub_PgInfo.Cls_Mirror.Int_LeaveTermNo Then BlnLeaveFolderFileOk = True
                                End If
                            Case False
                                ' Retention is off, so a deletion candidate is removed at once.
                                BlnLeaveFolderFileOk = True
                        End Select

                        ' The destination file is deleted, and the entry is then removed from the
                        ' caller's array by shifting later entries left.
                        If BlnLeaveFolderFileOk = True Then
                            'ファイル削除
                            Cls_CYRIBEXFile.DeleteFile(ClsNowItem.Str_DestinationPath)
                            '------ フォルダから削除
                            ' 削除
                            ClsRef_Item(IntLoop) = Nothing
                            ' Example: for length 3 with index 1 deleted, element 2 moves to index
                            ' 1, index 2 becomes Nothing, and the ReDim below shrinks the array to
                            ' length 2.
                            For IntLoop2 As Integer = IntLoop To ClsRef_Item.Length - 2
                                ClsRef_Item(IntLoop2) = ClsRef_Item(IntLoop2 + 1)
                                ClsRef_Item(IntLoop2 + 1) = Nothing
                            Next

                            '削除し終わった時
                            If ClsRef_Item.Length = 1 Then
                                ClsRef_Item = Nothing
                                '抜ける
                                Exit Do
                            Else
                                ' 再定義
                                ReDim Preserve ClsRef_Item(ClsRef_Item.Length - 2)
                                '２度させるために
                                IntLoop -= 1
                            End If
                        End If
                    End If
                End If
                ' After a deletion IntLoop was decreased by one, so this increment revisits the
                ' same index, which now holds the element shifted in from the right.
                IntLoop += 1
            Loop

            BlnResult = True
        Catch ex As Exception
        Finally
            ' Only the local reference is cleared; Cls_CYRIBEXDate gets no explicit cleanup.
            If ClsDatetDiff IsNot Nothing Then ClsDatetDiff = Nothing 'コピー時間比較処理クラス破棄
        End Try
        Return BlnResult
    End Function
    ''' <summary>
    ''' ミラーリング　コピー処理　フォルダ処理
    ''' </summary>
    ''' <param name="ClsRef_Item">対象情報</param>
    ''' <returns>成功した時True</returns>
    Private Function Mirror_Copy_FolderSub(ByRef ClsRef_Item() As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM) As Boolean
        ' True only when the whole tree was walked. A Nothing list or a stop request returns
        ' False, and parent calls ignore this result.
        Dim BlnResult As Boolean = False ' 結果
        Try
            ' フォルダリストが無い場合は終了
            If ClsRef_Item Is Nothing Then Exit Try

            ' Depth-first order: a folder's own files are handled before its subfolders, and
            ' subfolders are handled recursively through Cls_UnderInfo.
            For IntLoop As Integer = 0 To ClsRef_Item.Length - 1
                ' 中断処理
                If IsStop() = True Then Exit Try


                ' Cls_FileInfo is passed ByRef, so deletions inside Mirror_Copy_FileSub can shrink
                ' or clear the folder's file array.
                Dim ClsNowItem As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM = ClsRef_Item(IntLoop)

                ' フォルダ内ファイルコピー
                Mirror_Copy_FileSub(ClsNowItem.Cls_FileInfo)
                ' フォルダコピー
                Mirror_Copy_FolderSub(ClsNowItem.Cls_UnderInfo)
            Next

            BlnResult = True
        Catch ex As Exception
        End Try
        Return BlnResult
    End Function
    ''' <summary>
    ''' ミラーリング　コピー元に合わせるフォルダ作成
    ''' </summary>
    ''' <returns>成功した時True</returns>
    Private Function Mirror_Copy_CreateFoler() As Boolean
        Dim BlnResult As Boolean = False ' 結果
        Try
            ' An empty or missing folder list counts as success.
            If Cls_Mirror.FolderList Is Nothing OrElse Cls_Mirror.FolderList.Count = 0 Then
                ' フォルダリストが無い場合は終了
                BlnResult = True
                Exit Try
            End If

            ' --------> 下の階層から処理
            For IntLoop As Integer = (Cls_Mirror.FolderList.Count - 1) To 0 Step -1
                ' CYRIBEXSortのビジネスクラスを取得
                Dim ClsNowItem As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM = DirectCast(DirectCast(Cls_Mirror.FolderList(IntLoop), CYRIBEXSort.Item_StringSort).Data, CYRIBEXMirror.CYRIBEX_MIRROR_FOLDER_INFO).Obj_Object

                ' フォルダの作成
                If DirectCast(ClsNowItem, CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM).Cls_SourceDetails IsNot Nothing AndAlso _
                        DirectCast(ClsNowItem, CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM).Cls_SourceDetails.Bln_DataOk = True Then
                    ' Folders are processed from the end of FolderList back to the start. A folder
                    ' is created only when its source details are valid, so folders known only
                    ' from the information file are not recreated.
                    Cls_CYRIBEXFile.CreateFolder(ClsNowItem.Str_DestinationPath)

                    ' 日時の反映を会社 → ローカル
                    Dim IntRetryCount As Integer = 0
                    Dim BlnTryCkeck As Boolean
                    ' The new folder's info is read back and its last write time is set from the
                    ' source. The destination details are then recorded so that later comparisons
                    ' see the folder as present.
                    Do
                        BlnTryCkeck = False
                        Try
                            ' The second argument to GetFileDataInfo is True, and the result
                            ' supplies the creation time, the write time and the attribute bits
                            ' stored below.
                            Dim ClsInfo As CYRIBEXFile.CYRIBEXFileInfo = Cls_CYRIBEXFile.GetFileDataInfo(ClsNowItem.Str_DestinationPath, True)
                            ClsInfo.LastWriteTime = ClsNowItem.Cls_SourceDetails.Date_LastDateTime
                            ' 2012-04-25
                            ' ミラーリング情報にコピー先の情報を設定する
                            If DirectCast(ClsNowItem, CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM).Cls_DestinationDetails Is Nothing Then DirectCast(ClsNowItem, CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM).Cls_DestinationDetails = New CYRIBEXMirror.CYRIBEX_MIRROR_DETAILS_INFO_ITEM
                            DirectCast(ClsNowItem, CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM).Cls_DestinationDetails.Bln_DataOk = True
                            DirectCast(ClsNowItem, CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM).Cls_DestinationDetails.Data_CreateDateTime = ClsInfo.CreationTime
                            DirectCast(ClsNowItem, CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM).Cls_DestinationDetails.Date_LastDateTime = ClsInfo.LastWriteTime
                            DirectCast(ClsNowItem, CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM).Cls_DestinationDetails.Int_Attribute = ClsInfo.Cls_FindData.fileAttributes
                            '実行完了
                            BlnTryCkeck = True
                        Catch ex As Exception
                            ' ERR：作成したフォルダにアクセスできない場合がある
                            '   STEP-1: ERR状態である場合は、少し待機して、同処理を行う
                            '   STEP-2: 少し待機しても同エラーが起きる場合は、処理を抜ける
                            '----- エラー時の再処理
                            IntRetryCount += 1
                            ' Each failure waits 10 ms and retries. The sixth failure ends the
                            ' attempts for this folder without recording destination details, and
                            ' processing continues with the next folder.
                            If IntRetryCount > 5 Then
                                '5回やっても失敗する場合は抜ける
                                Exit Do
                            Else
                                '少し待機
                                Threading.Thread.Sleep(10)
                            End If
                        End Try
                    Loop Until BlnTryCkeck = True
                End If

            Next

            ' Reached after all folders, even if some of them failed to update after their
            ' retries.
            BlnResult = True
        Catch ex As Exception
        End Try
        Return BlnResult
    End Function
    ''' <summary>
    ''' ミラーリングの情報比較関連後に削除処理
    ''' </summary>
    ''' <returns>成功した時True</returns>
    Private Function Mirror_Copy_Delete() As Boolean
        ' False only when an exception escapes. An empty compared folder list returns True.
        Dim BlnResult As Boolean = False ' 結果
        Dim ClsDatetDiff As New CYRIBEXDate.CYRIBEXDateDiff '日付関連クラス
        Dim Cls_CYRIBEXDate As CYRIBEXDate '日付判定クラス
        Dim ClsMirror As CYRIBEXMirror = Nothing ' ミラーリングクラス
        Try
            ' --------> ミラーリングの情報一覧を最新にする（比較削除後の情報は、比較後も残す）
            Dim ClsDateOnly As New CYRIBEXDate '日付取得クラス
            ' ClsMirror is used only for DeleteInfoItem and is disposed in Finally.
            ClsMirror = New CYRIBEXMirror

            ' 比較後ファイル一覧が無い場合は終了
            If Cls_MirrorInfoFolderList Is Nothing OrElse Cls_MirrorInfoFolderList.Count = 0 Then
                BlnResult = True
                Exit Try
            End If

            Cls_CYRIBEXDate = New CYRIBEXDate()
            Dim IntLoop As Integer = 0

            ' コピー後のパス作成のため
            Dim StrDestination As String = ClsPub_PgInfo.Cls_Mirror.Str_DestinationFolder
            ' 最後にフォルダ区切り文字がない場合、追加する
            StrDestination = Cls_CYRIBEXFile.AddLastDirectorySeparatorChar(StrDestination) ' 2014-03-16

            ' --> ファイル一覧
            '------ ファイルの設定側
            '------ 情報ファイルにある日付情報とコピー元の情報が一致の場合は古い情報の削除処理を行う
            '------ ミラーリングの情報一覧を最新にする（比較削除後の情報は、比較後も残す）
            ' --> 比較後ファイル一覧の個数取得（ファイルのパス名の（\）の個数取得）
            For IntLoop = 0 To Cls_MirrorInfoFolderList.Count - 1
                ' フォルダリストをファイル情報リストに入れる
                Dim ClsNowInfo As CYRIBEXMirror.CYRIBEX_MIRROR_FOLDER_INFO = DirectCast(Cls_MirrorInfoFolderList(IntLoop), CYRIBEXSort.Item_StringSort).Data
                Dim ClsNowItem As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM = ClsNowInfo.Obj_Object

                ' フォルダのパスからコピー元のフォルダパスをカットすることにより、フォルダの区切りが分かる
                ' フォルダの階層が分かる
                Dim StrCopyDestinationPath As String = ClsNowInfo.Str_DestinationPath
                ' The folder info's own destination path is preferred; the item's path is the
                ' fallback when it is empty.
                If String.IsNullOrEmpty(StrCopyDestinationPath) = True Then StrCopyDestinationPath = ClsNowItem.Str_DestinationPath
                ' The depth is taken from the path relative to the destination root, which is
                ' normalised above to end in a separator.
                Dim StrCopyNowDestination As String = Cls_CYRIBEXFile.CheckAndCutRootFolder(StrCopyDestinationPath, StrDestination)
                ' Example: if the cut leaves "A\B", Split yields two parts and the depth is 2.
                Dim ObjCopyPathItem() As String = StrCopyNowDestination.Split(IO.Path.DirectorySeparatorChar)
                ' The item's Obj_Object is overwritten with the integer depth, which the nesting
                ' loop below reads back with CType.
                ClsNowItem.Obj_Object = ObjCopyPathItem.Length

                ' --> 除く情報のファイルがある時
                If ClsPub_PgInfo.Cls_Mirror.Bln_CheckBeforeCopyInfo = True AndAlso ClsNowItem.Cls_FileInfo IsNot Nothing Then
                    ' Index into the folder's file array. The index is advanced only when a file
                    ' is kept, because DeleteInfoItem removes the current element and the next
                    ' file moves into its place.
                    Dim IntLoop2 As Integer = 0
                    ' DeleteInfoItem may set the array to Nothing when its last file goes, so the
                    ' loop re-checks for Nothing and re-reads the length on each pass.
                    Do While Not (ClsNowItem.Cls_FileInfo Is Nothing)
                        If IntLoop2 > ClsNowItem.Cls_FileInfo.Length - 1 Then Exit Do

                        ' 残すファイルか調査
                        Dim BlnDeleteNowFileAction As Boolean = False
                        Select Case ClsPub_PgInfo.Cls_Mirror.Bln_DeleteLeaveFolderFile
                            Case True
                                If ClsPub_PgInfo.Cls_Mirror.Int_LeaveTermStyle <> 0 Then
                                    Dim IntervalValue As Microsoft.VisualBasic.DateInterval
                                    Select Case ClsPub_PgInfo.Cls_Mirror.Int_LeaveTermStyle
                                        Case Cls_Main.CYRIBEX_MIRROR_LEAVE_TERM_STYLE.STYLE_MONTH : IntervalValue = Microsoft.VisualBasic.DateInterval.Month
                                        Case Cls_Main.CYRIBEX_MIRROR_LEAVE_TERM_STYLE.STYLE_WEEKDAY : IntervalValue = Microsoft.VisualBasic.DateInterval.WeekOfYear
                                        Case Cls_Main.CYRIBEX_MIRROR_LEAVE_TERM_STYLE.STYLE_DAY : IntervalValue = Microsoft.VisualBasic.DateInterval.Day
                                    End Select
                                    ' Same retention rule as in Mirror_Copy_FileSub, but here the
                                    ' unset-date check runs before the difference is computed.
                                    If Cls_CYRIBEXDate.IsNothingDate(ClsNowItem.Cls_FileInfo(IntLoop2).Date_MirrorDay) = False Then
                                        Dim DateNowData As DateTime = ClsDateOnly.GetDateOnly(ClsNowItem.Cls_FileInfo(IntLoop2).Date_MirrorDay)
                                        Dim DateStartData As DateTime = ClsDateOnly.GetDateOnly(DateCls_StartDateTime)
                                        Dim LngLeaveData As Long = ClsDatetDiff.DateDiff(IntervalValue, DateNowData, DateStartData, Microsoft.VisualBasic.FirstDayOfWeek.Sunday, Microsoft.VisualBasic.FirstWeekOfYear.Jan1)
                                        If LngLeaveData > ClsPub_PgInfo.Cls_Mirror.Int_LeaveTermNo Then
                                            BlnDeleteNowFileAction = True
                                        End If
                                    End If
                                End If
                            Case False
                                BlnDeleteNowFileAction = True
                        End Select

                        ' A deleted file is removed both from the destination and from the
                        ' information array, so it does not reappear in the saved information.
                        If BlnDeleteNowFileAction = True Then
                            '残さない情報のため削除
                            Cls_CYRIBEXFile.DeleteFile(ClsNowItem.Cls_FileInfo(IntLoop2).Str_DestinationPath)
                            ' ClsNowItem.Cls_FileInfo is passed to DeleteInfoItem, which can
                            ' shrink it or set it to Nothing.
                            ClsMirror.DeleteInfoItem(ClsNowItem.Cls_FileInfo, IntLoop2)
                        Else
                            '次の処理
                            IntLoop2 += 1
                        End If
                    Loop
                End If
            Next
            ' The folder pass runs only when comparison with the previous information is enabled,
            ' matching the file pass above.
            If ClsPub_PgInfo.Cls_Mirror.Bln_CheckBeforeCopyInfo = True Then
                ' --> 比較後ファイル一覧を後ろから比べ、コピー先のフォルダの中身が無い場合、削除対象
                For IntLoop = Cls_MirrorInfoFolderList.Count - 1 To 0 Step -1
                    ' フォルダリストをファイル情報リストに入れる
                    Dim ClsNowInfo As CYRIBEXMirror.CYRIBEX_MIRROR_FOLDER_INFO = DirectCast(Cls_MirrorInfoFolderList(IntLoop), CYRIBEXSort.Item_StringSort).Data
                    Dim ClsNowItem As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM = ClsNowInfo.Obj_Object

                    Dim StrCopyDestinationPath As String = ClsNowInfo.Str_DestinationPath
                    If String.IsNullOrEmpty(StrCopyDestinationPath) = True Then StrCopyDestinationPath = ClsNowItem.Str_DestinationPath

                    ' An entry whose destination folder no longer exists is dropped from the list.
                    If Cls_CYRIBEXFile.IsFolder(StrCopyDestinationPath) = True Then
                        Try
                            ' Only an empty folder is a candidate. Exceptions inside this check
                            ' are swallowed, so one inaccessible folder does not stop the pass
                            ' over the others.
                            If Cls_CYRIBEXFile.IsUnderFolderOrFile(StrCopyDestinationPath) = False Then
                                ' 残すファイルか調査
                                Dim BlnDeleteActionFileing As Boolean = False
                                Select Case ClsPub_PgInfo.Cls_Mirror.Bln_DeleteLeaveFolderFile
                                    Case True
                                        If ClsPub_PgInfo.Cls_Mirror.Int_LeaveTermStyle <> 0 Then
                                            Dim IntervalValue As Microsoft.VisualBasic.DateInterval
                                            Select Case ClsPub_PgInfo.Cls_Mirror.Int_LeaveTermStyle
                                                Case Cls_Main.CYRIBEX_MIRROR_LEAVE_TERM_STYLE.STYLE_MONTH : IntervalValue = Microsoft.VisualBasic.DateInterval.Month
                                                Case Cls_Main.CYRIBEX_MIRROR_LEAVE_TERM_STYLE.STYLE_WEEKDAY : IntervalValue = Microsoft.VisualBasic.DateInterval.WeekOfYear
                                                Case Cls_Main.CYRIBEX_MIRROR_LEAVE_TERM_STYLE.STYLE_DAY : IntervalValue = Microsoft.VisualBasic.DateInterval.Day
                                            End Select
                                            ' The folder's own mirror day decides retention. An
                                            ' unset day keeps the folder.
                                            If Cls_CYRIBEXDate.IsNothingDate(ClsNowItem.Date_MirrorDay) = False Then
                                                Dim DateNowData As DateTime = ClsDateOnly.GetDateOnly(ClsNowItem.Date_MirrorDay)
                                                Dim DateStartData As DateTime = ClsDateOnly.GetDateOnly(DateCls_StartDateTime)
                                                Dim LngLeaveData As Long = ClsDatetDiff.DateDiff(IntervalValue, DateNowData, DateStartData, Microsoft.VisualBasic.FirstDayOfWeek.Sunday, Microsoft.VisualBasic.FirstWeekOfYear.Jan1)
                                                If LngLeaveData > ClsPub_PgInfo.Cls_Mirror.Int_LeaveTermNo Then
                                                    BlnDeleteActionFileing = True
                                                End If
                                            End If
                                        End If
                                    Case False
                                        BlnDeleteActionFileing = True
                                End Select

                                If BlnDeleteActionFileing = True Then
                                    '残さない情報のため削除
                                    Cls_CYRIBEXFile.DeleteFolder(StrCopyDestinationPath)
                                    ' The folder is deleted and its entry removed, so it takes no
                                    ' part in the nesting and merge steps below.
                                    Cls_MirrorInfoFolderList.RemoveAt(IntLoop)
                                End If
                            End If
                        Catch
                        End Try
                    Else
                        ' フォルダのデータがない
                        Cls_MirrorInfoFolderList.RemoveAt(IntLoop)
                    End If
                Next
            End If

            ' --> ミラーリングの情報一覧を最新にする（比較削除後の情報は、比較後も残す）
            ' --> ミラーリング情報のフォルダ一覧を最新にする
            '------ 下位のフォルダに情報を入れる
            Dim BlnFolderChange As Boolean = False
            ' Repeats full scans until a scan makes no change. Each change restarts the scan,
            ' because RemoveAt invalidates the current indices.
            Do
                ' 初期化
                BlnFolderChange = False

                ' --> 階層それぞれの数を調査
                '      ＊0＊ < １０ < ２０　の為、
                '      上層に行くに連れ、比較リストの情報を入れていく
                For IntLoop = (Cls_MirrorInfoFolderList.Count - 1) To 1 Step -1
                    ' フォルダリストをファイル情報リストに入れる
                    Dim ClsNowInfo_1 As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM = DirectCast(DirectCast(Cls_MirrorInfoFolderList(IntLoop), CYRIBEXSort.Item_StringSort).Data, CYRIBEXMirror.CYRIBEX_MIRROR_FOLDER_INFO).Obj_Object
                    Dim ClsNowInfo_2 As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM = DirectCast(DirectCast(Cls_MirrorInfoFolderList(IntLoop - 1), CYRIBEXSort.Item_StringSort).Data, CYRIBEXMirror.CYRIBEX_MIRROR_FOLDER_INFO).Obj_Object
                    ' Only adjacent entries are compared. An entry is nested under the entry
                    ' before it when its depth is exactly one greater.
                    If CType(ClsNowInfo_1.Obj_Object, Integer) = CType(ClsNowInfo_2.Obj_Object, Integer) + 1 Then
                        ' These two paths are cut by the configured destination folder as stored,
                        ' not by the separator-terminated StrDestination used for the depths.
                        Dim StrDestinationPath_1 As String = Cls_CYRIBEXFile.CheckAndCutRootFolder(ClsNowInfo_1.Str_DestinationPath, ClsPub_PgInfo.Cls_Mirror.Str_DestinationFolder)
                        Dim StrDestinationPath_2 As String = Cls_CYRIBEXFile.CheckAndCutRootFolder(ClsNowInfo_2.Str_DestinationPath, ClsPub_PgInfo.Cls_Mirror.Str_DestinationFolder)

                        ' インデックスが１つ上のフォルダの時
                        Dim BlnUnderFolderData As Boolean = False
                        ' 先にフォルダ情報リストに登録されたフォルダ名を含んでいるかチェック
                        ' 含んでいる場合、先にフォルダ情報リストに登録するパターン
                        ' 後にフォルダ情報リストに登録するパターン
                        StrDestinationPath_2 = Cls_CYRIBEXFile.AddLastDirectorySeparatorChar(StrDestinationPath_2)
                        ' The parent path gets a trailing separator before the prefix test, so
                        ' "A\BC" is not taken as a child of "A\B". The test is case-insensitive.
                        If StrDestinationPath_1.ToUpper.StartsWith(StrDestinationPath_2.ToUpper) = True Then
                            BlnUnderFolderData = True
                        End If

                        ' Example: for [A (1), A\B (2), A\B\C (3)], C goes under B, then B goes
                        ' under A, and the list ends as [A], with A.Cls_UnderInfo = [B] and
                        ' B.Cls_UnderInfo = [C].
                        If BlnUnderFolderData = True Then
                            Dim IntUnderAddIndex As Integer = -1

                            ' 下位配列リストに対象情報がないか調査
                            BlnUnderFolderData = False
                            ' Object.Equals prevents adding the same child twice when a folder is
                            ' nested again on a later run.
                            If ClsNowInfo_2.Cls_UnderInfo IsNot Nothing Then
                                For IntLoop2 As Integer = 0 To ClsNowInfo_2.Cls_UnderInfo.Length - 1
                                    If Object.Equals(ClsNowInfo_2.Cls_UnderInfo(IntLoop2), ClsNowInfo_1) = True Then
                                        BlnUnderFolderData = True
                                        Exit For
                                    End If
                                Next
                            End If

                            If BlnUnderFolderData = False Then
                                ' 無ければ追加
                                '  下位配列にデータが無い場合、追加
                                IntUnderAddIndex = 0
                                If ClsNowInfo_2.Cls_UnderInfo IsNot Nothing Then
                                    IntUnderAddIndex = ClsNowInfo_2.Cls_UnderInfo.Length
                                End If
                                ' Grows the parent's Cls_UnderInfo by one; a Nothing array becomes
                                ' a one-element array.
                                ReDim Preserve ClsNowInfo_2.Cls_UnderInfo(IntUnderAddIndex)
                                ' 追加
                                ClsNowInfo_2.Cls_UnderInfo(IntUnderAddIndex) = ClsNowInfo_1
                            End If

                            ' 下位を削除
                            Cls_MirrorInfoFolderList.RemoveAt(IntLoop)

                            ' 状態変更
                            BlnFolderChange = True
                            '抜ける
                            Exit For
                        End If
                    End If
                Next
            Loop Until BlnFolderChange = False

            ' --> ミラーリングの情報一覧に比較後ファイル一覧を設定
            '（コピーされていなくても情報を設定する）
            Dim AryList As ArrayList = Cls_Mirror.FolderList

            ' Merge step: each remaining top-level folder is placed into
            ' Cls_Mirror.MirrorInfo.Cls_FolderInfo by comparing its uppercased destination path
            ' with the entries of Cls_Mirror.FolderList.
            For IntLoop = 0 To Cls_MirrorInfoFolderList.Count - 1
                Dim ClsMirrorInfoFolderItem As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM = DirectCast(DirectCast(Cls_MirrorInfoFolderList(IntLoop), CYRIBEXSort.Item_StringSort).Data, CYRIBEXMirror.CYRIBEX_MIRROR_FOLDER_INFO).Obj_Object

                ' Remembers the last FolderList entry whose path sorted before the new item. If
                ' none was seen when the first larger entry appears, the item is inserted at the
                ' front.
                Dim IntChaderIndex As Integer = -1 ' 同文字を検索していくときのインデックス位置
                Dim BlnInsertLoopExec2 As Boolean = False ' 挿入ができた時True
                For IntLoop2 As Integer = 0 To AryList.Count - 1
                    ' 文字が一致するインデックスを先に検索（要素が増えた時の検索速度向上のため）
                    Dim ClsMirrorInfoFolderItem2 As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM = DirectCast(DirectCast(AryList(IntLoop2), CYRIBEXSort.Item_StringSort).Data, CYRIBEXMirror.CYRIBEX_MIRROR_FOLDER_INFO).Obj_Object

                    ' Negative means the new item sorts before this entry. The scan stops at the
                    ' first such entry after inserting; larger and equal entries are passed over.
                    Dim IntCompareResult As Integer = String.Compare(ClsMirrorInfoFolderItem.Str_DestinationPath.ToUpper, ClsMirrorInfoFolderItem2.Str_DestinationPath.ToUpper)
                    Select Case IntCompareResult
                        Case 0
                            ' 一致、次へ
                        Case Is < 0
                            ' 比較対象のよりコピー元側が小さい時にコピー元の場所に挿入
                            ' フォルダ名に文字の違いがあり、値が違う場合
                            If IntChaderIndex = -1 Then
                                '違う場所にある時に最上位の方に登録
                                Using MirrorInfoClass As New CYRIBEXMirror
                                    ' 一番上に入れる
                                    MirrorInfoClass.InsertInfoItem(Cls_Mirror.MirrorInfo.Cls_FolderInfo, 0, ClsMirrorInfoFolderItem)
                                End Using
                                ' Position 0 refers to the Cls_FolderInfo array, not to an index
                                ' of FolderList.
                                BlnInsertLoopExec2 = True
                            Else
                                '次
                                Dim BlnInsert As Boolean = False
                                ' Mirror_Copy_InsertItem reports through the ByRef BlnInsert
                                ' whether it placed the item relative to this entry. A False
                                ' result falls through to the append below.
                                Mirror_Copy_InsertItem(Cls_Mirror.MirrorInfo.Cls_FolderInfo, ClsMirrorInfoFolderItem, ClsMirrorInfoFolderItem2, BlnInsert)
                                If BlnInsert = True Then BlnInsertLoopExec2 = True
                            End If

                            ' 情報を Cls_Mirror にも登録する（コピーされなくても情報を登録するため）
                            Cls_Mirror.AddOneFolderInfo(ClsMirrorInfoFolderItem, ClsMirrorInfoFolderItem.Str_FullPath, CYRIBEXMirror.CYRIBEX_SOURCE_STYLE.STYLE_DESTINATION, ClsMirrorInfoFolderItem.Str_DestinationPath)
                            '抜ける
                            Exit For
                        ' The new item sorts after this entry, so its index is kept as the last
                        ' smaller position seen.
                        Case Is > 0
                            ' インデックス保存
                            IntChaderIndex = IntLoop2
                    End Select
                Next

                ' Reached when the list is empty, when every entry sorts before or equal to the
                ' item, or when Mirror_Copy_InsertItem did not insert. The item is then appended
                ' at the end and registered with the configured destination root instead of its
                ' own path.
                If BlnInsertLoopExec2 = False Then
                    ' 挿入ができなかった時
                    Dim IntAddIndex As Integer = 0
                    ' A Nothing folder array gives index 0, so InsertInfoItem starts a new array.
                    If Cls_Mirror.MirrorInfo.Cls_FolderInfo IsNot Nothing Then
                        IntAddIndex = Cls_Mirror.MirrorInfo.Cls_FolderInfo.Length
                    End If
                    Using MirrorInfoClass As New CYRIBEXMirror
                        MirrorInfoClass.InsertInfoItem(Cls_Mirror.MirrorInfo.Cls_FolderInfo, IntAddIndex, ClsMirrorInfoFolderItem)
                    End Using

                    '******** コピー後の場所ではない（Cls_Mirror.MirrorInfo.Cls_FolderInfoに追加の直接追加）の方法の為
                    '******** 情報を Cls_Mirror にも登録する（コピーされなくても情報を登録するため）
                    Cls_Mirror.AddOneFolderInfo(ClsMirrorInfoFolderItem, ClsMirrorInfoFolderItem.Str_FullPath, CYRIBEXMirror.CYRIBEX_SOURCE_STYLE.STYLE_DESTINATION, ClsPub_PgInfo.Cls_Mirror.Str_DestinationFolder)
                End If

            Next

            ' Every remaining folder has been merged into the mirror information, including
            ' folders that were not copied in this run.
            BlnResult = True
        Catch ex As Exception
        Finally
            ' ClsDatetDiff and the date helpers are left to go out of scope.
            If ClsMirror IsNot Nothing Then ClsMirror.Dispose() ' ミラーリングクラス破棄
        End Try
        Return BlnResult
    End Function
#End Region
#End Region
End Class
