' Copies each listed file into one or more destination folders for a difference copy, or only logs
' what would be copied. The first stage builds the base destination folders from the settings in
' ClsPub_PgInfo.Cls_DIFF: one list of comparison folders, or a pair of source-side and
' destination-side folders. Where the settings ask for it, this stage also appends a date-time
' subfolder and clears the folders. The loop then works out every candidate target path for each
' entry of Cls_SDFileList and filters targets that already exist by the chosen same-name rule,
' which may ask the user through Dialog_OverWrite. Survivors are either written straight to the
' log or handed to a pooled copier slot that runs in the background. The run ends by waiting for
' all slots, writing the totals held in Cls_Count and disposing the copier pool; the data-write
' callback lets a stop request reach running copies.
Option Strict On
Option Explicit On

Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "差分子フォルダコピー"

    ''' <summary>
    ''' 差分子フォルダコピー
    ''' </summary>
    Private Function DifferenceFileCopy() As Boolean
        Dim Bln_Result As Boolean = True
        ' Return value of the function: it stays False unless execution reaches the end of the Try
        ' body, so an exception, or Exit Try when there are no folders to copy into, makes the
        ' function return False.
        Dim Bln_Exception As Boolean = False
        ' Used only by the newer-date and older-date rules below, and released in Finally.
        Dim Cls_CheckDate As CYRIBEXDate.CYRIBEXDateDiff

        ' Accumulates the counts for the run; they are written once, as the result-count log
        ' entry, after all copies finish.
        Dim Cls_Count As CYRIBEX_COPY_FILE_COUNT_INFO

        Try
            ' The copier pool is created before any folder work, so the Finally block can always
            ' wait on it and dispose it.
            Cls_Count = New CYRIBEX_COPY_FILE_COUNT_INFO

            '複数コピー用クラスの作成
            Call Init_CYRIBEXCopyFiles(ClsPub_PgInfo.Cls_DIFF.Int_SimultaneousCopyFileCount)

            If Cls_CheckDate Is Nothing = True Then
                Cls_CheckDate = New CYRIBEXDate.CYRIBEXDateDiff
            End If

            ' In the one-folder style only Str_ComparisonFolders is filled, and in the divide
            ' style only the two folder paths are filled; the other variables stay Nothing and are
            ' ignored later.
            Dim Str_ComparisonFolders() As String = Nothing
            Dim Str_FolderPath1 As String = Nothing
            Dim Str_FolderPath2 As String = Nothing
            Dim IntCnt1 As Integer

            '-------------------------------------------------
            'コピー先フォルダ名の作成
            '-------------------------------------------------
            Select Case ClsPub_PgInfo.Cls_DIFF.Int_CopyFolderAnyStyle
                ' One set of comparison folders: every file is copied into each folder, under its
                ' relative name.
                Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_FOLDER_STYLE.STYLE_ONE_FOLDER

                    '----------------------------------------
                    '比較対象が１つの場合
                    '----------------------------------------
                    Select Case ClsPub_PgInfo.Cls_DIFF.Int_EqualCopyStyle
                        Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER

                            '比較対象フォルダが１つ
                            ReDim Str_ComparisonFolders(0)
                            ' The single configured folder; no connection check is applied to it
                            ' here.
                            Str_ComparisonFolders(0) = ClsPub_PgInfo.Cls_DIFF.Str_CopyFolder1

                        Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ANY_FOLDER

                            '比較対象の複数フォルダ
                            With ClsPub_PgInfo.Cls_DIFF.Cls_CopySourceFolders
                                ' Counts accepted folders so the array grows by exactly one slot
                                ' per accepted entry; if none is accepted, Str_ComparisonFolders
                                ' stays Nothing.
                                Dim IntResizeCount As Integer = 0
                                ' Bln_Folders and Str_Folders are parallel arrays: the flag at an
                                ' index enables the folder at the same index.
                                If .Bln_Folders Is Nothing = False Then
                                    For IntCnt1 = 0 To .Bln_Folders.Length - 1
                                        If .Bln_Folders(IntCnt1) = True Then
                                            ' A folder is kept only when IsNotConnectFolder
                                            ' returns False for it; other enabled folders are
                                            ' skipped without notice.
                                            If IsNotConnectFolder(.Str_Folders(IntCnt1)) = False Then
                                                '比較対象に加えるフォルダ
                                                ReDim Preserve Str_ComparisonFolders(IntResizeCount)
                                                Str_ComparisonFolders(IntResizeCount) = .Str_Folders(IntCnt1)
                                                IntResizeCount = IntResizeCount + 1
                                            End If
                                        End If
                                    Next IntCnt1
                                End If
                            End With
                    End Select

                    'ログのみ作成の場合
                    Select Case ClsPub_PgInfo.Cls_DIFF.Bln_CreateLogFileOnly
                        ' In log-only mode the folder paths are neither trimmed, given a date
                        ' subfolder nor cleared. A one-element array holding Nothing is created so
                        ' every item still produces one target, made of SortName2 alone, and a log
                        ' line can be written.
                        Case True

                            'ログを作るだけの場合は始めの１つのフォルダのみコピーして削除する
                            If Str_ComparisonFolders Is Nothing = True Then
                                ReDim Str_ComparisonFolders(0)
                            End If

                        ' Without any folder there is nowhere to copy to, so Exit Try jumps
                        ' straight to Finally; no totals are logged and the function returns
                        ' False.
                        Case Else

                            '実際にコピーする場合はフォルダの削除をする
                            If Str_ComparisonFolders Is Nothing = True Then
                                Exit Try
                            End If

                            For IntCnt1 = 0 To Str_ComparisonFolders.Length - 1
                                If String.IsNullOrEmpty(Str_ComparisonFolders(IntCnt1)) = False Then
                                    '末尾に\マークがついていたら取る
                                    If Str_ComparisonFolders(IntCnt1).EndsWith(CStr(Path.DirectorySeparatorChar)) = True Then
                                        ' Removes one trailing separator so SortName2 can be
                                        ' appended directly later, for example "C:\Out\" becomes
                                        ' "C:\Out".
                                        Str_ComparisonFolders(IntCnt1) = Str_ComparisonFolders(IntCnt1).Substring(0, Str_ComparisonFolders(IntCnt1).Length - 1)
                                    End If

                                    Select Case ClsPub_PgInfo.Cls_DIFF.Int_Copy_CopyDestinationStyle
                                        Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_DESTINATION_STYLE.STYLE_ADD_DATETIME_FOLDER

                                            '日時フォルダを作成する
                                            Str_ComparisonFolders(IntCnt1) = Str_ComparisonFolders(IntCnt1) & Path.DirectorySeparatorChar & StrCls_DateTimeFolder

                                    End Select

                                    '削除してからコピー
                                    If ClsPub_PgInfo.Cls_DIFF.Bln_Copy_BeforeDeleteAll = True Then
                                        ' Clearing happens here, before any file is copied, so
                                        ' files copied later in this run are not removed;
                                        ' RootFolderDelete is set to False for the clear.
                                        Using Cls_CYRIBEXDeleteFolder As New CYRIBEXFile.CYRIBEXDeleteFolder
                                            Cls_CYRIBEXDeleteFolder.RootFolderDelete = False
                                            Cls_CYRIBEXDeleteFolder.DeleteFolder(Str_ComparisonFolders(IntCnt1))
                                        End Using
                                    End If
                                End If
                            Next IntCnt1

                    End Select

                ' Two fixed folders: each file goes to only one of them, picked by the side the
                ' file came from.
                Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_FOLDER_STYLE.STYLE_DIVIDE_FOLDER

                    '----------------------------------------
                    '比較対象が２つの場合
                    '----------------------------------------
                    '比較対象フォルダを取得
                    Str_FolderPath1 = ClsPub_PgInfo.Cls_DIFF.Str_DevideCopyFolder1
                    ' The trimming below calls EndsWith on both paths, so both settings must hold
                    ' a value in this style.
                    Str_FolderPath2 = ClsPub_PgInfo.Cls_DIFF.Str_DevideCopyFolder2

                    '末尾に\マークがついていたら取る
                    If Str_FolderPath1.EndsWith(CStr(Path.DirectorySeparatorChar)) = True Then
                        Str_FolderPath1 = Str_FolderPath1.Substring(0, Str_FolderPath1.Length - 1)
                    End If
                    '末尾に\マークがついていたら取る
                    If Str_FolderPath2.EndsWith(CStr(Path.DirectorySeparatorChar)) = True Then
                        Str_FolderPath2 = Str_FolderPath2.Substring(0, Str_FolderPath2.Length - 1)
                    End If

                    Select Case ClsPub_PgInfo.Cls_DIFF.Int_Copy_CopyDestinationStyle
                        Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_DESTINATION_STYLE.STYLE_ADD_DATETIME_FOLDER

                            '日時フォルダを作成する
                            Str_FolderPath1 = Str_FolderPath1 & Path.DirectorySeparatorChar & StrCls_DateTimeFolder
                            ' Both folders get the same StrCls_DateTimeFolder subfolder, so the
                            ' two sides of one run stay paired.
                            Str_FolderPath2 = Str_FolderPath2 & Path.DirectorySeparatorChar & StrCls_DateTimeFolder

                    End Select

                    'コピー前に削除
                    If ClsPub_PgInfo.Cls_DIFF.Bln_Copy_BeforeDeleteAll = True Then
                        ' Both folders are cleared before any file is queued, for the same reason
                        ' as in the one-folder style.
                        Using Cls_CYRIBEXDeleteFolder As New CYRIBEXFile.CYRIBEXDeleteFolder
                            Cls_CYRIBEXDeleteFolder.RootFolderDelete = False
                            Cls_CYRIBEXDeleteFolder.DeleteFolder(Str_FolderPath1)
                            Cls_CYRIBEXDeleteFolder.DeleteFolder(Str_FolderPath2)
                        End Using
                    End If

            End Select

            '------------------------------------------------
            'すべてずらりのファイルコピー
            '------------------------------------------------
            If Cls_SDFileList.Count > 0 Then

                ' Str_ComparisonEqualFolders keeps every candidate target of the current item
                ' before filtering; StrAry_Destination keeps only the targets that remain after
                ' filtering.
                Dim IntCnt2 As Integer
                Dim Str_ComparisonEqualFolders() As String
                Dim StrAry_Destination() As String


                ' Files are processed in list order, and the status text counts from 1, for
                ' example "(3/10)" for index 2 of 10 entries.
                For IntCnt1 = 0 To Cls_SDFileList.Count - 1

                    'キャンセルチェック
                    SetFormMsg("ファイルのコピー中" & "(" & (IntCnt1 + 1).ToString & "/" & Cls_SDFileList.Count.ToString & ")...", CYRIBEX_PG_FromMsg_Style.FFMsg)
                    ' A stop request ends queueing of new files, but the code after the loop still
                    ' waits for copies already started and writes the totals, so a stopped run
                    ' still returns True.
                    If IsStop() = True Then
                        Exit For
                    End If

                    ' Each list entry must be an Item_StringSort whose Data is a
                    ' CYRIBEX_FileFolder_Item, or CType throws.
                    Dim Cls_Item As CYRIBEX_FileFolder_Item = CType(CType(Cls_SDFileList(IntCnt1), CYRIBEXSort.Item_StringSort).Data, CYRIBEX_FileFolder_Item)

                    '一致しているフォルダの作成　START ------------------------------------------------------
                    Dim Str_EqualFolder() As String = Nothing
                    ' If the folder style matches neither case, Str_EqualFolder stays Nothing and
                    ' the item is skipped.
                    Select Case ClsPub_PgInfo.Cls_DIFF.Int_CopyFolderAnyStyle
                        Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_FOLDER_STYLE.STYLE_ONE_FOLDER

                            '比較対象の複数フォルダ
                            If Str_ComparisonFolders Is Nothing = False Then
                                ' Cloned so that appending the name does not change the base list
                                ' shared by all items; "C:\A" plus SortName2 "\s\x.txt" gives
                                ' "C:\A\s\x.txt".
                                Str_EqualFolder = DirectCast(Str_ComparisonFolders.Clone, String())
                                For IntCnt2 = 0 To Str_EqualFolder.Length - 1
                                    Str_EqualFolder(IntCnt2) &= Cls_Item.SortName2
                                Next IntCnt2
                            End If
                        Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_FOLDER_STYLE.STYLE_DIVIDE_FOLDER

                            '比較対象が２つの場合
                            ReDim Str_EqualFolder(0)
                            ' An Int_SourceStyle other than the two sides leaves the single slot
                            ' Nothing, so no target is kept for that item.
                            Select Case Cls_Item.Int_SourceStyle
                                Case CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE

                                    'コピー元フォルダ
                                    Str_EqualFolder(0) = Str_FolderPath1 & Cls_Item.SortName2

                                Case CYRIBEX_PG_SOURCE_STYLE.STYLE_DESTINATION

                                    'コピー先フォルダ
                                    Str_EqualFolder(0) = Str_FolderPath2 & Cls_Item.SortName2

                            End Select

                    End Select

                    ' Snapshot taken before the same-name filtering clears entries; the log later
                    ' compares it with the survivors to mark which targets were skipped.
                    Str_ComparisonEqualFolders = Nothing '初期化
                    If Str_EqualFolder Is Nothing = False Then
                        Str_ComparisonEqualFolders = DirectCast(Str_EqualFolder.Clone, String())
                    End If
                    '一致しているフォルダの作成　END --------------------------------------------------------


                    'コピー先 START ---------------------------------------------------------

                    Dim BlnAry_CopyFiles() As Boolean = Nothing

                    If Str_ComparisonEqualFolders Is Nothing = False Then
                        ReDim BlnAry_CopyFiles(Str_ComparisonEqualFolders.Length - 1) '初期化
                        For IntCnt2 = 0 To BlnAry_CopyFiles.Length - 1
                            BlnAry_CopyFiles(IntCnt2) = True 'コピーファイル初期化
                        Next IntCnt2
                    End If

                    StrAry_Destination = Nothing '初期化

                    '一致したファイルの処理
                    Dim Int_EqualFileNameStyle As Cls_Main.CYRIBEX_DIFFERENCE_COPY_EQUAL_FILENAME_STYLE = ClsPub_PgInfo.Cls_DIFF.Int_Copy_EqualFileNameStyle
                    ' Unattended runs cannot show the overwrite dialog, so STYLE_NONE is turned
                    ' into STYLE_COPY when BlnCls_AutoRun is set.
                    Select Case Int_EqualFileNameStyle
                        Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_EQUAL_FILENAME_STYLE.STYLE_NONE
                            If BlnCls_AutoRun = True Then
                                Int_EqualFileNameStyle = Cls_Main.CYRIBEX_DIFFERENCE_COPY_EQUAL_FILENAME_STYLE.STYLE_COPY
                            End If
                    End Select
                    ' STYLE_COPY keeps every target whether or not a file already exists there, so
                    ' the whole filtering block is skipped.
                    If Int_EqualFileNameStyle <> Cls_Main.CYRIBEX_DIFFERENCE_COPY_EQUAL_FILENAME_STYLE.STYLE_COPY Then
                        If Str_EqualFolder Is Nothing = False Then
                            For IntCnt2 = 0 To Str_EqualFolder.Length - 1

                                'キャンセルチェック
                                If IsStop() = True Then
                                    Exit For
                                End If

                                ' Only targets where a file already exists are filtered; targets
                                ' without a file are always kept.
                                If Cls_CYRIBEXFile.IsFile(Str_EqualFolder(IntCnt2)) = True Then

                                    '一致したファイルのフルパス作成
                                    '一致している場合のみコピーの元する
                                    Dim Cls_CYRIBEXFileInfo_Source As CYRIBEXFile.CYRIBEXFileInfo = Cls_CYRIBEXFile.GetFileDataInfo(Cls_Item.FullPath, True)
                                    Dim Cls_CYRIBEXFileInfo_Copy As CYRIBEXFile.CYRIBEXFileInfo = Cls_CYRIBEXFile.GetFileDataInfo(Str_EqualFolder(IntCnt2), True)

                                    Select Case Int_EqualFileNameStyle
                                        Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_EQUAL_FILENAME_STYLE.STYLE_CHECK

                                            ' IntCls_OverWriteStyle persists across items. The
                                            ' dialog is shown only while the last answer is CHECK,
                                            ' YES or NO; any other stored answer, such as ALLNO,
                                            ' is reused for every remaining clash without asking.
                                            Select Case IntCls_OverWriteStyle
                                                Case Dialog_OverWrite.CYRIBEX_OVERWRITE_RESULT.RESULT_CHECK, Dialog_OverWrite.CYRIBEX_OVERWRITE_RESULT.RESULT_YES, Dialog_OverWrite.CYRIBEX_OVERWRITE_RESULT.RESULT_NO

                                                    Using Cls_Form_Confirm As New Dialog_OverWrite
                                                        With Cls_Form_Confirm
                                                            '上書きされるファイル（コピー先）
                                                            .OldFileInfo = Cls_CYRIBEXFileInfo_Copy

                                                            '上書きするファイル（コピー元）
                                                            .NewFileInfo = Cls_CYRIBEXFileInfo_Source

                                                            ' Modal call, so the loop waits for the user's
                                                            ' choice before going on to the next target.
                                                            .ShowDialog()

                                                            '結果の取得
                                                            IntCls_OverWriteStyle = .Result
                                                        End With
                                                    End Using
                                            End Select

                                            Select Case IntCls_OverWriteStyle
                                                Case Dialog_OverWrite.CYRIBEX_OVERWRITE_RESULT.RESULT_YES

                                                ' Clearing the slot drops this target; a YES answer,
                                                ' or any answer not listed here, leaves it in place.
                                                Case Dialog_OverWrite.CYRIBEX_OVERWRITE_RESULT.RESULT_NO, Dialog_OverWrite.CYRIBEX_OVERWRITE_RESULT.RESULT_ALLNO

                                                    Str_EqualFolder(IntCnt2) = Nothing

                                            End Select

                                        Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_EQUAL_FILENAME_STYLE.STYLE_NOCOPY

                                            '同じでもコピーしない場合
                                            Str_EqualFolder(IntCnt2) = Nothing

                                        Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_EQUAL_FILENAME_STYLE.STYLE_NEWDAY_COPY

                                            '同じで新しい場合のみコピー
                                            If Cls_CheckDate.DateDiff(DateInterval.Second, Cls_CYRIBEXFileInfo_Source.LastWriteTime, Cls_CYRIBEXFileInfo_Copy.LastWriteTime) >= 0 Then
                                                Str_EqualFolder(IntCnt2) = Nothing
                                            End If

                                        Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_EQUAL_FILENAME_STYLE.STYLE_OLDDAY_COPY

                                            '同じで古い場合のみコピー
                                            If Cls_CheckDate.DateDiff(DateInterval.Second, Cls_CYRIBEXFileInfo_Source.LastWriteTime, Cls_CYRIBEXFileInfo_Copy.LastWriteTime) <= 0 Then
                                                Str_EqualFolder(IntCnt2) = Nothing
                                            End If

                                        Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_EQUAL_FILENAME_STYLE.STYLE_LARGE_SIZE_COPY

                                            '同じで大きいの場合のみコピー
                                            If Cls_CYRIBEXFileInfo_Source.Length <= Cls_CYRIBEXFileInfo_Copy.Length Then
                                                Str_EqualFolder(IntCnt2) = Nothing
                                            End If

                                        Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_EQUAL_FILENAME_STYLE.STYLE_SMALL_SIZE_COPY

                                            '同じで小さいの場合のみコピー
                                            If Cls_CYRIBEXFileInfo_Source.Length >= Cls_CYRIBEXFileInfo_Copy.Length Then
                                                Str_EqualFolder(IntCnt2) = Nothing
                                            End If

                                    End Select

                                    BlnAry_CopyFiles(IntCnt2) = (String.IsNullOrEmpty(Str_EqualFolder(IntCnt2)) = False)

                                End If
                            Next IntCnt2
                        End If
                    End If

                    'コピーする情報を作る
                    Dim IntFC As Integer = 0
                    ' Compacts the surviving targets: [C:\A\x, Nothing, C:\C\x] becomes a
                    ' two-element StrAry_Destination with IntFC = 2, and IntFC = 0 means the item
                    ' is neither logged nor copied.
                    If Str_EqualFolder Is Nothing = False Then
                        For IntCnt2 = 0 To Str_EqualFolder.Length - 1
                            If String.IsNullOrEmpty(Str_EqualFolder(IntCnt2)) = False Then
                                ReDim Preserve StrAry_Destination(IntFC)
                                StrAry_Destination(IntFC) = Str_EqualFolder(IntCnt2)
                                IntFC = IntFC + 1
                            End If
                        Next IntCnt2
                    End If
                    'コピー先 END -----------------------------------------------------------

                    If IntFC <> 0 Then
                        ' One log record per source file carries everything needed to write its
                        ' entry, in log-only mode or when its copy finishes.
                        Dim ClsLogInfo As New CYRIBEX_COPY_FILE_LOG_INFO
                        ClsLogInfo.Cls_CopyCountInfo = Cls_Count
                        ClsLogInfo.Copy_Destinations = DirectCast(StrAry_Destination.Clone, String())
                        ' Mark_Copy_Destinations is indexed in parallel with Copy_Destinations,
                        ' and every surviving target starts with the "◎" mark.
                        ReDim ClsLogInfo.Mark_Copy_Destinations(ClsLogInfo.Copy_Destinations.Length - 1)
                        For IntCnt2 = 0 To ClsLogInfo.Mark_Copy_Destinations.Length - 1
                            ClsLogInfo.Mark_Copy_Destinations(IntCnt2) = "◎"
                        Next IntCnt2
                        ClsLogInfo.Int_SourceStyle2 = Cls_Item.Int_SourceStyle

                        ' For a destination-side item the item's own path is logged as the
                        ' destination and its counterpart as the source, so the log keeps a fixed
                        ' source-then-destination order.
                        Select Case Cls_Item.Int_SourceStyle
                            Case CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE

                                ClsLogInfo.SourcePath = Cls_Item.FullPath
                                ClsLogInfo.DestinationPath = Cls_Item.DestinationPath

                            Case CYRIBEX_PG_SOURCE_STYLE.STYLE_DESTINATION

                                ClsLogInfo.DestinationPath = Cls_Item.FullPath
                                ClsLogInfo.SourcePath = Cls_Item.DestinationPath

                        End Select

                        ' Always set at this point, because IntFC > 0 means Str_EqualFolder, and
                        ' with it the snapshot, was not Nothing.
                        If Str_ComparisonEqualFolders Is Nothing = False Then
                            ClsLogInfo.Str_SourceCopyFile = DirectCast(Str_ComparisonEqualFolders.Clone, String())
                        Else
                            ClsLogInfo.Str_SourceCopyFile = Nothing
                        End If

                        ' Log-only mode writes the entry at once and starts no copy, so
                        ' Cls_Count.Int_Copy_SourceFileCount is not raised.
                        If ClsPub_PgInfo.Cls_DIFF.Bln_CreateLogFileOnly = True Then

                            Select Case Cls_Item.Int_SourceStyle
                                Case CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE

                                    ClsLogInfo.Mark_SourcePath = "◎"
                                Case CYRIBEX_PG_SOURCE_STYLE.STYLE_DESTINATION

                                    ClsLogInfo.Mark_DestinationPath = "◎"
                            End Select

                            DifferenceFileCopy_WriteLogData(ClsLogInfo)

                        Else

                            ' "●" marks the side whose file is actually being copied, while "◎"
                            ' marks it only in log-only mode.
                            Select Case Cls_Item.Int_SourceStyle
                                Case CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE

                                    'ログ書き込み時用
                                    ClsLogInfo.Mark_SourcePath = "●"

                                Case CYRIBEX_PG_SOURCE_STYLE.STYLE_DESTINATION

                                    'ログ書き込み時用
                                    ClsLogInfo.Mark_DestinationPath = "●"

                            End Select

                            ' Counted once per source file queued, however many targets it has.
                            Cls_Count.Int_Copy_SourceFileCount += 1


                            'コピー元ファイルの作成
                            Dim IntCopyNo As Integer = Get_CYRIBEXCopyFiles_CopyNo()

                            'コピー中フラグをおろす
                            Dim Cla_CopyInfo As CYRIBEX_COPY_FILE_COPY_INFO = New CYRIBEX_COPY_FILE_COPY_INFO With {
                                .Int_CopyNo = IntCopyNo
                            }

                            ' The slot's flag is set before its copy is started.
                            BlnCls_CopyFiles_CopyFileEnd_Callback(IntCopyNo) = True

                            ' Stored in the log record so the slot number travels with the copy
                            ' request.
                            ClsLogInfo.Int_CopyNo = IntCopyNo

                            'ログ情報のためにコピーデータを作成
                            Dim Cls_CopyFileInfo As CYRIBEX_COPY_FILE_INFO = New CYRIBEX_COPY_FILE_INFO With {
                            .Str_SourceFile = CStr(Cls_Item.FullPath.Clone),
                            .Str_DestinationFiles = DirectCast(StrAry_Destination.Clone, String())
                            }

                            ' Cls_AllCopyList keeps its own copies of the source path and target
                            ' list, so later changes to this item's arrays do not affect it.
                            Cls_AllCopyList.Add(Cls_CopyFileInfo)


                            '不一致フォルダコピー処理
                            With Cls_CYRIBEXCopyFiles(IntCopyNo)
                                ' Options are set on the slot before CopyFiles starts. The log
                                ' record is passed along with the request, so for real copies this
                                ' method never writes the entry itself, and the data-write
                                ' callback lets IsStop halt a running copy.
                                .UseMAXPATH = ClsPub_PgInfo.Cls_Option.Bln_UsedMAXPATH

                                'ファイルのコピー時に比較するかどうか
                                .CopyCompare = ClsPub_PgInfo.Cls_DIFF.Bln_Copy_FileCompare

                                '別スレッドでコピー開始
                                .CopyFiles(Cls_Item.FullPath, StrAry_Destination, True, True,
               New CYRIBEXFile.CYRIBEXCopyFile.FileCopyEventHandler(AddressOf CopyFiles_CopyFileDataWriteCallback),
               New CYRIBEXFile.CYRIBEXCopyFile.FileCopyEventHandler(AddressOf CopyFiles_CopyFileEndCallback),
               Cls_CopyFileDispControl,
               ClsLogInfo)
                            End With

                        End If

                    End If

                Next IntCnt1

                'コピーが終わるまで待機
                Waite_CYRIBEXCopyFiles_CopyEnd()

                '最後に集計数を書き込んで終了
                Cls_Count.Int_EqualFileCount = IntCls_EqualFileCount
                ' The wait comes first so the totals include every copy, and the equal-file total
                ' is read from IntCls_EqualFileCount at that point.
                WriteLogFile(CYRIBEX_PG_LOG_WRITE_STYLE.STYLE_RESULT_COUNT, Cls_Count)

            Else

                '最後に集計数を書き込んで終了
                Cls_Count.Int_EqualFileCount = IntCls_EqualFileCount
                ' With an empty file list only the totals are written, and the function still
                ' returns True.
                WriteLogFile(CYRIBEX_PG_LOG_WRITE_STYLE.STYLE_RESULT_COUNT, Cls_Count)

            End If

            ' Reached only when the whole body ran; a stop request does not prevent it.
            Bln_Exception = True

        Catch ex As Exception

        Finally

            'コピーが終わるまで待機
            Waite_CYRIBEXCopyFiles_CopyEnd()

            'コピー用クラス
            Dispose_CYRIBEXCopyFiles()

            ' The Finally block also runs after Exit Try or an exception, so the pool is always
            ' waited on and disposed; on success the wait above runs a second time.
            Cls_CheckDate = Nothing
        End Try

        Return Bln_Exception
    End Function

    ''' <summary>
    ''' 差分子フォルダコピー時のログ情報を書き込む
    ''' </summary>
    Private Sub DifferenceFileCopy_WriteLogData(ClsVal_OneLogInfo As CYRIBEX_COPY_FILE_LOG_INFO)
        ' Builds one multi-line log block: a source line, a destination line, optional per-target
        ' lines, then a separator line.
        Dim Str_Log As String

        Dim IntCnt1 As Integer

        Try

            Str_Log = Nothing

            ' The mark, or two spaces when there is none, then six spaces, keep the path column in
            ' the same place; an empty path prints "ファイルなし" instead.
            If String.IsNullOrEmpty(ClsVal_OneLogInfo.SourcePath) = False Then
                Str_Log &= CStr(IIf(String.IsNullOrEmpty(ClsVal_OneLogInfo.Mark_SourcePath) = True, Space(2), ClsVal_OneLogInfo.Mark_SourcePath))
                Str_Log &= Space(6)

                Str_Log &= ClsVal_OneLogInfo.SourcePath & vbCrLf
            Else
                Str_Log &= Space(8) & "ファイルなし" & vbCrLf
            End If

            If String.IsNullOrEmpty(ClsVal_OneLogInfo.DestinationPath) = False Then
                ' Four spaces first move the destination mark one column group to the right of the
                ' source mark, while the total width before the path stays the same as on the
                ' source line.
                Str_Log &= Space(4)
                Str_Log &= CStr(IIf(String.IsNullOrEmpty(ClsVal_OneLogInfo.Mark_DestinationPath) = True, Space(2), ClsVal_OneLogInfo.Mark_DestinationPath))
                Str_Log &= Space(2)

                Str_Log &= ClsVal_OneLogInfo.DestinationPath & vbCrLf
            Else
                Str_Log &= Space(8) & "ファイルなし" & vbCrLf
            End If

            '一致しているファイルと不一致しているファイルの表示
            If ClsPub_PgInfo.Cls_DIFF.Bln_Log_DestinationCopyFileName = True Then

                ' Str_SourceCopyFile holds every candidate target before filtering;
                ' DifferenceFileCopy always sets it before calling here.
                For IntCnt1 = 0 To ClsVal_OneLogInfo.Str_SourceCopyFile.Length - 1

                    Dim Int_Cnt2 As Integer = -1
                    Dim Int_Cnt3 As Integer

                    'コピー元データがコピー先にある場合該当する場所を捜す
                    For Int_Cnt3 = 0 To ClsVal_OneLogInfo.Copy_Destinations.Length - 1
                        ' Compared case-insensitively through ToUpper, so "C:\A\x.txt" matches
                        ' "c:\a\x.txt"; the first match wins.
                        If ClsVal_OneLogInfo.Str_SourceCopyFile(IntCnt1).ToUpper = ClsVal_OneLogInfo.Copy_Destinations(Int_Cnt3).ToUpper Then
                            Int_Cnt2 = Int_Cnt3
                            Exit For
                        End If
                    Next Int_Cnt3

                    '一致していないフォルダ
                    If Int_Cnt2 = -1 Then

                        ' The mark is placed in the source or destination column according to the
                        ' side of the item, matching the layout of the two header lines.
                        Select Case ClsVal_OneLogInfo.Int_SourceStyle2
                            Case CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE

                                Str_Log &= "△"
                                Str_Log &= Space(6)

                            Case CYRIBEX_PG_SOURCE_STYLE.STYLE_DESTINATION

                                Str_Log &= Space(4)
                                Str_Log &= "△"
                                Str_Log &= Space(2)

                        End Select

                        '基本フォルダにだけ存在するファイル
                        Str_Log &= "[" & ClsVal_OneLogInfo.Str_SourceCopyFile(IntCnt1) & "]" & vbCrLf

                    Else

                        Select Case ClsVal_OneLogInfo.Int_SourceStyle2
                            Case CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE

                                '基本フォルダからコピー先フォルダにコピー
                                Str_Log &= ClsVal_OneLogInfo.Mark_Copy_Destinations(Int_Cnt2)
                                Str_Log &= Space(6)

                            Case CYRIBEX_PG_SOURCE_STYLE.STYLE_DESTINATION
                                Str_Log &= Space(4)
                                Str_Log &= ClsVal_OneLogInfo.Mark_Copy_Destinations(Int_Cnt2)
                                Str_Log &= Space(2)

                        End Select


                        '基本フォルダからコピー先フォルダにコピー
                        Str_Log &= "[" & ClsVal_OneLogInfo.Copy_Destinations(Int_Cnt2) & "]" & vbCrLf
                    End If

                Next IntCnt1

            End If

            ' Separator that ends this file's block in the log.
            Str_Log &= "-------------------------------------------------------------------" & vbCrLf

            ' Any failure while building or writing the block is caught and ignored, so the copy
            ' loop is never interrupted by logging.
            Call WriteLogFile(CYRIBEX_PG_LOG_WRITE_STYLE.STYLE_DATA, Str_Log)
        Catch ex As Exception

        End Try

    End Sub

    'コピー開始後データコピーごとに呼ばれるコールバック　※別スレッドから呼ばれる可能性大！！　Invokeに注意！！
    Public Sub CopyFiles_CopyFileDataWriteCallback(ByVal sender As Object, ByVal e As CYRIBEXFile.CYRIBEXCopyFile.CYRIBEXFileCopyEventArgs)

        ' May run on a copy worker thread; it touches no form controls, only sets e.SearchStop
        ' when IsStop returns True, and swallows any exception so none reaches the copy thread.
        Try
            If IsStop() = True Then
                e.SearchStop = True
            End If

        Catch ex As Exception
        End Try

    End Sub

#End Region

End Class
