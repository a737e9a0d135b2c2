' Copies the collected source files into every selected destination folder, creates the matching
' destination folders, and drives a mirror job from checking its settings through to the info
' file. File copying runs in two passes over Cls_SourceFileList: the first totals the bytes, and
' the second builds per-destination target paths, filters them by the overwrite and copy-object
' settings, and hands each file to one of the worker slots set up by Init_CYRIBEXCopyFiles.
' Waite_CYRIBEXCopyFiles_CopyEnd and Dispose_CYRIBEXCopyFiles close each batch. MirrorStart runs
' numbered steps in a fixed order. The source scan runs on a delegate's BeginInvoke, and its end
' callback sets Bln_MirrorIAsyncResultEnd, which the UI thread polls while pumping messages. The
' folder handler bumps the shared counters during both the source and destination scans, and
' IsStop can cut any loop short.
Partial Public Class Form1
    Inherits Form

    'ファイルのコピー
    Private Function CopyStart_FileCopy() As Boolean
        ' The result stays False unless there is nothing to copy or the whole second pass
        ' finishes. Every Exit Try for a stop request, a missing destination or a declined
        ' free-space prompt leaves it False.
        Dim BlnVal_OK As Boolean = False
        ' The date helper is only created when there are files to compare, and the Finally block
        ' releases it.
        Dim Cls_WorkIsDate As CYRIBEXDate.CYRIBEXDateDiff = Nothing
        Try
            ' A missing or empty file list counts as success, because there is nothing to copy.
            If Cls_SourceFileList Is Nothing OrElse Cls_SourceFileList.Count = 0 Then
                BlnVal_OK = True
            Else
                Dim IntVal_Loop As Integer = 0
                Dim LngVal_FileLen As Long = 0
                'プログレスバーのサーチ中の文字表示
                For IntVal_Loop = 0 To Cls_SourceFileList.Count - 1
                    ' The label shows the zero-based index while the progress count below is
                    ' one-based. For three files the label reads 0, 1, 2 and the progress count
                    ' reads 1, 2, 3.
                    SetFormMsg(IntVal_Loop.ToString, CYRIBEX_PG_FromMsg_Style.FileCount)

                    IntCls_ProgressMsgCount = (IntVal_Loop + 1)
                    Cls_FromMsg.ProgressCount = IntCls_ProgressMsgCount
                    ' Exit Try goes straight to Finally, so the worker slots are still waited on
                    ' and disposed.
                    If IsStop() = True Then Exit Try

                    ' Each list entry wraps its file item in Item_StringSort.Data, so both casts
                    ' are needed to reach the payload.
                    Dim CYRIBEX_Item As CYRIBEX_FileFolder_Item = CType(CType(Cls_SourceFileList.Item(IntVal_Loop), CYRIBEXSort.Item_StringSort).Data, CYRIBEX_FileFolder_Item)
                    ' The running total is the byte count for one full copy of every source file.
                    ' For example, files of 10 MB and 30 MB give 40 MB, and the free-space check
                    ' later multiplies this by the number of destinations on a drive.
                    LngVal_FileLen += CYRIBEX_Item.cyribexFileInfo.Lng_FileSize
                Next
                ' The worker slots must exist before Get_CYRIBEXCopyFiles_CopyNo hands one out.
                ' The slot count comes from the simultaneous-copy setting.
                Init_CYRIBEXCopyFiles(ClsPub_PgInfo.Cls_Copy.Int_SimultaneousCopyFileCount)
                If Cls_WorkIsDate Is Nothing Then Cls_WorkIsDate = New CYRIBEXDate.CYRIBEXDateDiff
                'ファイルのコピー
                With ClsPub_PgInfo.Cls_Copy
                    ' This stays Nothing when no usable destination is found, and that is what
                    ' triggers the error at the check further down.
                    Dim Str_DestinationFolders() As String = Nothing

                    ' These locals hold whichever per-style settings apply. If the style matches
                    ' neither case, they keep their default values, but the destination array is
                    ' then Nothing and the method exits before they are used.
                    Dim IntVal_SorceOverWrite As Cls_Main.CYRIBEX_COPY_OVERWRITE_STYLE
                    Dim BlnVal_SorceNFC As Boolean
                    Dim BlnVal_SorceLCF As Boolean
                    Dim IntVal_SorceCP As Cls_Main.CYRIBEX_COPY_OBJECT_STYLE
                    Select Case .Int_CopySourceStyle
                        Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER
                            If .Cls_CopySourceOne_DestinationFolders IsNot Nothing AndAlso
                                    .Cls_CopySourceOne_DestinationFolders.Str_Folders IsNot Nothing Then
                                Dim IntVal_DestinationFolderLen As Integer = 0
                                For IntVal_Loop = 0 To .Cls_CopySourceOne_DestinationFolders.Str_Folders.Length - 1
                                    ' Bln_Folders is read at the same index as Str_Folders, so
                                    ' each folder path has its own enabled flag; only enabled,
                                    ' non-empty entries are considered.
                                    If .Cls_CopySourceOne_DestinationFolders.Bln_Folders(IntVal_Loop) = True AndAlso
                                        Not String.IsNullOrEmpty(.Cls_CopySourceOne_DestinationFolders.Str_Folders(IntVal_Loop)) Then
                                        ' A folder is kept only when IsNotConnectFolder reports it
                                        ' reachable (False), so unreachable destinations are
                                        ' silently dropped.
                                        If IsNotConnectFolder(.Cls_CopySourceOne_DestinationFolders.Str_Folders(IntVal_Loop)) = False Then
                                            ' The index returned by PreserveAddIndex is used as
                                            ' the slot for the new entry.
                                            IntVal_DestinationFolderLen = PreserveAddIndex(Str_DestinationFolders)
                                            Str_DestinationFolders(IntVal_DestinationFolderLen) = .Cls_CopySourceOne_DestinationFolders.Str_Folders(IntVal_Loop)
                                        End If
                                    End If
                                Next

                                IntVal_SorceOverWrite = .Int_CopySourceOverWriteStyle
                                BlnVal_SorceNFC = .Bln_CopySourceOne_NotCreateFolder
                                BlnVal_SorceLCF = .Bln_CopySourceOne_CreateLastFolder
                                IntVal_SorceCP = .Int_CopySourceOne_CopyObject
                            End If
                        Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ANY_FOLDER
                            If Not String.IsNullOrEmpty(.Str_CopySourceAny_DestinationFolder) Then
                                If IsNotConnectFolder(.Str_CopySourceAny_DestinationFolder) = False Then
                                    ' ReDim Preserve on a Nothing array creates a one-element
                                    ' array, so the single destination lands at index 0.
                                    ReDim Preserve Str_DestinationFolders(0)
                                    Str_DestinationFolders(0) = .Str_CopySourceAny_DestinationFolder
                                End If
                            End If
                            IntVal_SorceOverWrite = .Int_CopySourceAnyOverWriteStyle
                            BlnVal_SorceNFC = .Bln_CopySourceAny_NotCreateFolder
                            BlnVal_SorceLCF = .Bln_CopySourceAny_CreateLastFolder
                            IntVal_SorceCP = .Int_CopySourceAny_CopyObject
                    End Select
                    ' This also fires when folders were configured but none of them was reachable.
                    If Str_DestinationFolders Is Nothing Then
                        SetErrMsg("コピー先のフォルダーが見つかりません。", True)
                        Exit Try
                    Else
                        ' The free-space prompt is only considered when the run is not automatic.
                        If BlnCls_AutoRun = False Then
                            '空き容量のチェック
                            Dim Str_Drives() As String = Nothing
                            Dim Int_DriveCount() As Integer = Nothing
                            Dim Str_Drive As String
                            Dim IntVal_DrivesIndex As Integer
                            For IntVal_Loop = 0 To Str_DestinationFolders.Length - 1
                                If IsStop() = True Then Exit Try
                                Str_Drive = Cls_CYRIBEXFile.GetDriveName(Str_DestinationFolders(IntVal_Loop))
                                ' A linear search finds the drive if it was already seen; -1 means
                                ' it is new.
                                IntVal_DrivesIndex = -1
                                If Str_Drives IsNot Nothing Then
                                    For LngVal_FLoop As Integer = 0 To Str_Drives.Length - 1
                                        If Str_Drives(LngVal_FLoop) = Str_Drive Then
                                            IntVal_DrivesIndex = LngVal_FLoop
                                            Exit For
                                        End If
                                    Next
                                End If
                                ' For a new drive, the count array is grown to the same index, and
                                ' its new element starts at zero.
                                If IntVal_DrivesIndex = -1 Then
                                    IntVal_DrivesIndex = PreserveAddIndex(Str_Drives)
                                    ReDim Preserve Int_DriveCount(IntVal_DrivesIndex)
                                End If
                                Str_Drives(IntVal_DrivesIndex) = Str_Drive
                                ' For example, D:\A, D:\B and E:\C give D with count 2 and E with
                                ' count 1.
                                Int_DriveCount(IntVal_DrivesIndex) += 1
                            Next
                            ' There is at least one destination here, so the count array has been
                            ' created.
                            For IntVal_Loop = 0 To Int_DriveCount.Length - 1
                                If IsStop() = True Then Exit Try
                                Dim BlnVal_Flag As Boolean = True
                                ' Paths starting with two separators (network shares) skip the
                                ' check, so DriveInfo is only built for local drive names.
                                If Str_Drives(IntVal_Loop).Length >= 2 Then
                                    If Str_Drives(IntVal_Loop).StartsWith("" & IO.Path.DirectorySeparatorChar & IO.Path.DirectorySeparatorChar) = True Then
                                        BlnVal_Flag = False
                                    End If
                                End If
                                If BlnVal_Flag = True Then

                                    Dim CLs_Dri As IO.DriveInfo = New IO.DriveInfo(Str_Drives(IntVal_Loop))
                                    ' The space needed is the total size times the number of
                                    ' destinations on that drive. For example, 40 MB copied to two
                                    ' folders on D needs 80 MB free. Files that the overwrite
                                    ' filter later skips are still counted.
                                    If CLs_Dri.AvailableFreeSpace < (LngVal_FileLen * Int_DriveCount(IntVal_Loop)) Then
                                        Dim StrVal_Msg As String = "コピー先ドライブ(" & CLs_Dri.Name & ")の空き容量が足りません。"
                                        StrVal_Msg &= vbNewLine & "全てのデータをコピーできない可能性があります。"
                                        StrVal_Msg &= vbNewLine & vbNewLine & "コピーを続けますか？"
                                        ' AndAlso means no box is shown when message display is
                                        ' off, and the copy then carries on regardless of free
                                        ' space.
                                        If IsErrMsgDisp() = True AndAlso CYRIBEXMsgBox(StrVal_Msg, MessageBoxButtons.YesNo, Nothing, MessageBoxIcon.Question) = DialogResult.No Then
                                            Exit Try
                                        End If
                                    End If
                                End If
                            Next
                        End If
                        ' The progress labels are reset before the copy pass starts.
                        SetFormMsg(Nothing, CYRIBEX_PG_FromMsg_Style.CopyFileName)
                        SetFormMsg(Cls_SourceFileList.Count.ToString, CYRIBEX_PG_FromMsg_Style.TotalFileCount)
                        SetFormMsg("0", CYRIBEX_PG_FromMsg_Style.CopyFileCount)

                        If Cls_FromMsg IsNot Nothing Then Cls_FromMsg.MsgStyle = Frm_CopyMsg.CYRIBEX_COPY_MSG_STYLE.STYLE_FILE_COPY

                        For IntVal_Loop = 0 To Str_DestinationFolders.Length - 1
                            If IsStop() = True Then Exit Try
                            ' A trailing separator is forced onto each destination so that the
                            ' plain string concatenation of target paths below forms valid paths.
                            Str_DestinationFolders(IntVal_Loop) = Cls_CYRIBEXFile.AddLastDirectorySeparatorChar(Str_DestinationFolders(IntVal_Loop))
                        Next
                        ' Second pass: for each source file, build one target path per
                        ' destination, filter the paths, then queue one copy job for the paths
                        ' that remain.
                        For IntVal_Loop = 0 To Cls_SourceFileList.Count - 1
                            Dim CYRIBEX_Item As CYRIBEX_FileFolder_Item = CType(CType(Cls_SourceFileList.Item(IntVal_Loop), CYRIBEXSort.Item_StringSort).Data, CYRIBEX_FileFolder_Item)

                            'プログレスバーの文字表示
                            Dim IntVal_CopyFileStartLoop As Integer
                            ' This holds only the file name. When the not-create-folder option is
                            ' off, it is replaced by the path relative to the source root.
                            Dim StrVal_CopyFileName As String = Cls_CYRIBEXFile.GetFileName(CYRIBEX_Item.FullPath)
                            ' The trailing separator gives a fixed prefix length for cutting out
                            ' the relative path, and a search start that skips the last separator.
                            Dim Str_SourceFolder As String = Cls_CYRIBEXFile.AddLastDirectorySeparatorChar(CYRIBEX_Item.SourcePath)


                            SetFormMsg(CYRIBEX_Item.FullPath, CYRIBEX_PG_FromMsg_Style.CopyFileName)
                            SetFormMsg((IntVal_Loop + 1).ToString, CYRIBEX_PG_FromMsg_Style.CopyFileCount)
                            IntCls_ProgressMsgCount = (IntVal_Loop + 1)
                            Cls_FromMsg.ProgressCount = IntCls_ProgressMsgCount
                            ' The stop check runs after the progress update, so the count shown
                            ' already includes the file being abandoned.
                            If IsStop() = True Then Exit Try
                            'フォルダー数がディレクトリーセパレーターのみか、ドライブ名:\のみだと
                            '最後のフォルダーを作成してしまう為、最後のフォルダーを作成しない項目が有りの場合
                            'セパレーター除く、フォルダー階層数が自フォルダー数と同じ時にコピーする。
                            Dim Str_FileFolder As String = Nothing

                            ' The search starts at Length-2, which skips the trailing separator
                            ' and finds the one before the last folder. For example,
                            ' C:\Data\Photos\ gives "Photos\", while C:\ gives -1 and leaves
                            ' Str_FileFolder Nothing. Any exception also leaves it Nothing.
                            If BlnVal_SorceLCF = True Then
                                Dim IntVal_Ptr As Integer
                                Try
                                    IntVal_Ptr = Str_SourceFolder.LastIndexOf(IO.Path.DirectorySeparatorChar, Str_SourceFolder.Length - 2)
                                    If IntVal_Ptr <> -1 Then
                                        Str_FileFolder = Str_SourceFolder.Substring(IntVal_Ptr + 1)
                                    End If
                                Catch ex As Exception
                                End Try
                            End If
                            Dim Str_CopyFiles() As String = Nothing
                            Dim Str_FaildestinationFiles() As String = Nothing
                            ' There is one candidate target per destination, at the same index as
                            ' Str_DestinationFolders.
                            ReDim Str_FaildestinationFiles(Str_DestinationFolders.Length - 1)
                            Dim LngVal_Loop2 As Integer
                            ' With source root C:\Data\, file C:\Data\Sub\a.txt and destination
                            ' D:\Bk\, this branch gives D:\Bk\a.txt, dropping Sub. With the
                            ' last-folder option on, it gives D:\Bk\Data\a.txt.
                            If BlnVal_SorceNFC = True Then  '最後のフォルダーを作成しない場合
                                For LngVal_Loop2 = 0 To Str_FaildestinationFiles.Length - 1
                                    Str_FaildestinationFiles(LngVal_Loop2) = Str_DestinationFolders(LngVal_Loop2) & Str_FileFolder & StrVal_CopyFileName
                                Next
                            Else
                                ' The relative part keeps the subfolders: the same example gives
                                ' D:\Bk\Sub\a.txt. This relies on FullPath starting with the
                                ' source root.
                                StrVal_CopyFileName = CYRIBEX_Item.FullPath.Substring(Str_SourceFolder.Length)
                                For LngVal_Loop2 = 0 To Str_FaildestinationFiles.Length - 1
                                    Str_FaildestinationFiles(LngVal_Loop2) = Str_DestinationFolders(LngVal_Loop2) & Str_FileFolder & StrVal_CopyFileName
                                Next
                            End If
                            ' Each existing target is tested against the overwrite rule, and a
                            ' rejected target is set to Nothing so that later steps skip it.
                            If Not IntVal_SorceOverWrite = Cls_Main.CYRIBEX_COPY_OVERWRITE_STYLE.STYLE_OVERWRITE Then
                                '上書きされる場合はタイムスタンプやファイルサイズは関係ないので以後の処理はしない。
                                For LngVal_Loop2 = 0 To Str_FaildestinationFiles.Length - 1
                                    If IsStop() = True Then Exit Try
                                    ' A target that does not exist yet is never filtered here.
                                    If Cls_CYRIBEXFile.IsFile(Str_FaildestinationFiles(LngVal_Loop2)) = True Then
                                        Dim Cls_SourceFI As CYRIBEXFile.CYRIBEXFileInfo = Cls_CYRIBEXFile.GetFileDataInfo(CYRIBEX_Item.FullPath, True)
                                        Dim Cls_DestinationFI As CYRIBEXFile.CYRIBEXFileInfo = Cls_CYRIBEXFile.GetFileDataInfo(Str_FaildestinationFiles(LngVal_Loop2), True)

                                        Select Case IntVal_SorceOverWrite
                                            Case Cls_Main.CYRIBEX_COPY_OVERWRITE_STYLE.STYLE_CHECK
                                                ' IntCls_OverWriteStyle is a field, so the last
                                                ' answer carries over to later files and
                                                ' destinations, and this method never resets it. The
                                                ' dialog appears only while the last answer was NO,
                                                ' CHECK or YES; any other answer suppresses further
                                                ' dialogs.
                                                Select Case IntCls_OverWriteStyle
                                                    Case Dialog_OverWrite.CYRIBEX_OVERWRITE_RESULT.RESULT_NO, Dialog_OverWrite.CYRIBEX_OVERWRITE_RESULT.RESULT_CHECK, Dialog_OverWrite.CYRIBEX_OVERWRITE_RESULT.RESULT_YES
                                                        Using Cls_OverWrite As New Dialog_OverWrite
                                                            With Cls_OverWrite
                                                                .OldFileInfo = Cls_DestinationFI
                                                                .NewFileInfo = Cls_SourceFI
                                                                .ShowDialog()
                                                                IntCls_OverWriteStyle = .Result
                                                            End With
                                                        End Using
                                                End Select
                                                ' NO and ALLNO skip this target. YES, and any result
                                                ' not listed, keep it.
                                                Select Case IntCls_OverWriteStyle
                                                    Case Dialog_OverWrite.CYRIBEX_OVERWRITE_RESULT.RESULT_NO, Dialog_OverWrite.CYRIBEX_OVERWRITE_RESULT.RESULT_ALLNO
                                                        Str_FaildestinationFiles(LngVal_Loop2) = Nothing
                                                    Case Dialog_OverWrite.CYRIBEX_OVERWRITE_RESULT.RESULT_YES
                                                    Case Else

                                                End Select
                                            Case Cls_Main.CYRIBEX_COPY_OVERWRITE_STYLE.STYLE_NOTOVERWRITE   '上書きしない場合
                                                Str_FaildestinationFiles(LngVal_Loop2) = Nothing
                                            Case Cls_Main.CYRIBEX_COPY_OVERWRITE_STYLE.STYLE_NEWTIMESTAMP   '新しいタイムスタンプの場合
                                                ' The target is kept only when the helper's seconds
                                                ' difference between the source and target write
                                                ' times is negative; zero or positive skips it. The
                                                ' next case keeps only positive differences.
                                                If Cls_WorkIsDate.DateDiff(DateInterval.Second, Cls_SourceFI.LastWriteTime, Cls_DestinationFI.LastWriteTime) < 0 Then
                                                Else
                                                    Str_FaildestinationFiles(LngVal_Loop2) = Nothing
                                                End If
                                            Case Cls_Main.CYRIBEX_COPY_OVERWRITE_STYLE.STYLE_OLDTIMESTAMP   '古いタイムスタンプの場合
                                                If Cls_WorkIsDate.DateDiff(DateInterval.Second, Cls_SourceFI.LastWriteTime, Cls_DestinationFI.LastWriteTime) > 0 Then
                                                Else
                                                    Str_FaildestinationFiles(LngVal_Loop2) = Nothing
                                                End If
                                            Case Cls_Main.CYRIBEX_COPY_OVERWRITE_STYLE.STYLE_SIZE_LARGE   'サイズ大きいコピー先に上書き
                                                ' Only a strictly larger source is copied. For
                                                ' example, 100 bytes over 100 bytes is skipped.
                                                If Cls_SourceFI.Length > Cls_DestinationFI.Length Then
                                                Else
                                                    Str_FaildestinationFiles(LngVal_Loop2) = Nothing
                                                End If
                                            Case Cls_Main.CYRIBEX_COPY_OVERWRITE_STYLE.STYLE_SIZE_SMALL   'サイズ小さいコピー先に上書き
                                                ' Only a strictly smaller source is copied. Equal
                                                ' sizes are skipped, as above.
                                                If Cls_SourceFI.Length < Cls_DestinationFI.Length Then
                                                Else
                                                    Str_FaildestinationFiles(LngVal_Loop2) = Nothing
                                                End If
                                            Case Else
                                        End Select
                                    End If
                                Next
                            End If
                            ' The variable is reused as the count of accepted targets and as the
                            ' next free index in Str_CopyFiles.
                            IntVal_CopyFileStartLoop = 0
                            For LngVal_Loop2 = 0 To Str_FaildestinationFiles.Length - 1
                                If IsStop() = True Then Exit Try
                                If String.IsNullOrEmpty(Str_FaildestinationFiles(LngVal_Loop2)) = False Then
                                    Dim BlnVal_DF As Boolean = True

                                    ' DESTINATION_FOUND copies only over files that already exist,
                                    ' and DESTINATION_NOT_FOUND copies only where the target is
                                    ' absent. Any other style accepts every target still left.
                                    Select Case IntVal_SorceCP
                                        Case Cls_Main.CYRIBEX_COPY_OBJECT_STYLE.STYLE_DESTINATION_FOUND  'コピー先が見つかる場合
                                            If Cls_CYRIBEXFile.IsFile(Str_FaildestinationFiles(LngVal_Loop2)) = False Then
                                                BlnVal_DF = False
                                            End If
                                        Case Cls_Main.CYRIBEX_COPY_OBJECT_STYLE.STYLE_DESTINATION_NOT_FOUND 'コピー先が見つからない場合
                                            If Cls_CYRIBEXFile.IsFile(Str_FaildestinationFiles(LngVal_Loop2)) = True Then
                                                BlnVal_DF = False
                                            End If
                                    End Select
                                    If BlnVal_DF = True Then
                                        ' The array grows by one for each accepted target, so its
                                        ' length equals the accepted count.
                                        ReDim Preserve Str_CopyFiles(IntVal_CopyFileStartLoop)
                                        Str_CopyFiles(IntVal_CopyFileStartLoop) = Str_FaildestinationFiles(LngVal_Loop2)
                                        IntVal_CopyFileStartLoop += 1
                                    End If

                                End If

                            Next

                            ' When every target was rejected, no job is queued and the file is
                            ' simply passed over.
                            If IntVal_CopyFileStartLoop <> 0 Then
                                ' The slot number is an index into the copy workers that were
                                ' created by Init_CYRIBEXCopyFiles with
                                ' Int_SimultaneousCopyFileCount entries.
                                Dim IntVal_CopyNo As Integer = Get_CYRIBEXCopyFiles_CopyNo()
                                ' The slot number travels with the job, so the callbacks can tell
                                ' which worker finished.
                                Dim Cls_CYRIBEX_COPY_FILE_COPY_INFO As New CYRIBEX_COPY_FILE_COPY_INFO With {
                                    .Int_CopyNo = IntVal_CopyNo
                                }
                                ' The slot's flag is set before the copy starts on that slot.
                                BlnCls_CopyFiles_CopyFileEnd_Callback(IntVal_CopyNo) = True

                                ' The record gets its own array built by Clone, separate from
                                ' Str_CopyFiles, which is declared anew for each source file.
                                Dim Cls_CYRIBEX_COPY_FILE_INFO As New CYRIBEX_COPY_FILE_INFO With {
                                    .Str_SourceFile = CType(CYRIBEX_Item.FullPath.Clone, String),
                                    .Str_DestinationFiles = CType(Str_CopyFiles.Clone, String())
                                }
                                Cls_AllCopyList.Add(Cls_CYRIBEX_COPY_FILE_INFO)
                                ' These options are applied to the worker each time, before its
                                ' copy call, so the current settings hold for every job.
                                Cls_CYRIBEXCopyFiles(IntVal_CopyNo).UseMAXPATH = ClsPub_PgInfo.Cls_Option.Bln_UsedMAXPATH
                                Cls_CYRIBEXCopyFiles(IntVal_CopyNo).CopyCompare = ClsPub_PgInfo.Cls_Copy.Bln_Copy_FileCompare
                                ' One source goes to all accepted targets in a single call. Write
                                ' progress and completion are reported through the two callbacks.
                                Cls_CYRIBEXCopyFiles(IntVal_CopyNo).CopyFiles(CYRIBEX_Item.FullPath, Str_CopyFiles, True, True,
                                                                              AddressOf CopyFiles_CopyFileDataWriteCallback,
                                                                              AddressOf CopyFiles_CopyFileEndCallback,
                                                                              Cls_CopyFileDispControl, Cls_CYRIBEX_COPY_FILE_COPY_INFO)

                                Select Case IntCls_CopyEndStyle
                                    Case CYRIBEXFile.CYRIBEXCopyFile.CYRIBEXFileCopy_EndStyle.STYLE_NORMAL_END
                                    Case CYRIBEXFile.CYRIBEXCopyFile.CYRIBEXFileCopy_EndStyle.STYLE_COPY_STOP
                                End Select
                            End If

                        Next
                        ' All queued jobs must finish before success is reported. The Finally
                        ' block waits again on every path.
                        Waite_CYRIBEXCopyFiles_CopyEnd()
                    End If
                End With

                BlnVal_OK = True
            End If
        Catch ex As Exception
        Finally
            ' This cleanup runs on every path, including stop requests, declined prompts and
            ' exceptions, so the worker slots never outlive the method.
            Waite_CYRIBEXCopyFiles_CopyEnd()
            Dispose_CYRIBEXCopyFiles()
            Cls_WorkIsDate = Nothing
        End Try
        Return BlnVal_OK
    End Function

    'フォルダーの作成
    Private Function CopyStart_CreateFolder() As Boolean
        ' The result is False when no destination is configured or when an exception escapes.
        Dim BlnVal_OK As Boolean = False
        Try
            ' An empty folder list counts as success.
            If Cls_SourceFolderList.Count = 0 Then
                BlnVal_OK = True
            Else

                'フォルダーコピー
                With ClsPub_PgInfo.Cls_Copy
                    Dim Str_DestinationFolders() As String = Nothing

                    Dim BlnVal_SorceLCF As Boolean
                    Dim BlnVal_SorceNCFF As Boolean
                    Select Case .Int_CopySourceStyle
                        Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER
                            ' Unlike the file copy, destinations here are not tested for
                            ' reachability.
                            If .Cls_CopySourceOne_DestinationFolders Is Nothing = False AndAlso
                                    .Cls_CopySourceOne_DestinationFolders.Str_Folders Is Nothing = False Then
                                Dim IntVal_DestinationFolderLen As Integer = 0
                                For IntVal_Loop = 0 To .Cls_CopySourceOne_DestinationFolders.Str_Folders.Length - 1
                                    If .Cls_CopySourceOne_DestinationFolders.Bln_Folders(IntVal_Loop) = True AndAlso
                                        Not String.IsNullOrEmpty(.Cls_CopySourceOne_DestinationFolders.Str_Folders(IntVal_Loop)) Then
                                        IntVal_DestinationFolderLen = PreserveAddIndex(Str_DestinationFolders)
                                        Str_DestinationFolders(IntVal_DestinationFolderLen) = .Cls_CopySourceOne_DestinationFolders.Str_Folders(IntVal_Loop)
                                    End If
                                Next

                                BlnVal_SorceLCF = .Bln_CopySourceOne_CreateLastFolder
                                BlnVal_SorceNCFF = .Bln_CopySourceOne_NotFileCreateFolder
                            End If
                        Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ANY_FOLDER
                            If Not String.IsNullOrEmpty(.Str_CopySourceAny_DestinationFolder) Then
                                ReDim Preserve Str_DestinationFolders(0)
                                Str_DestinationFolders(0) = .Str_CopySourceAny_DestinationFolder
                            End If
                            BlnVal_SorceLCF = .Bln_CopySourceAny_CreateLastFolder
                            BlnVal_SorceNCFF = .Bln_CopySourceAny_NotFileCreateFolder
                    End Select
                    ' With no destination, the method returns False without showing a message.
                    If Str_DestinationFolders Is Nothing = False Then
                        'フォルダーの作成

                        Dim StrVal_CreateFolderName As String
                        ' The list is walked from its last entry back to the first.
                        For IntVal_Loop = Cls_SourceFolderList.Count - 1 To 0 Step -1
                            Dim CYRIBEX_Item As CYRIBEX_FileFolder_Item = CType(CType(Cls_SourceFolderList.Item(IntVal_Loop), CYRIBEXSort.Item_StringSort).Data, CYRIBEX_FileFolder_Item)
                            ' The source folder's times are read once and applied to every
                            ' destination copy of it.
                            Dim Cls_SourceFI As CYRIBEXFile.CYRIBEXFileInfo = Cls_CYRIBEXFile.GetFileDataInfo(CYRIBEX_Item.FullPath, True)
                            Dim Str_FileFolder As String = Nothing
                            ' Here SourcePath is not given a trailing separator first, and the
                            ' result is prefixed with one. For example, C:\Data\Photos\ gives
                            ' "\Photos\".
                            If BlnVal_SorceLCF = True Then
                                Dim IntVal_Ptr As Integer

                                Try
                                    IntVal_Ptr = CYRIBEX_Item.SourcePath.LastIndexOf(IO.Path.DirectorySeparatorChar, CYRIBEX_Item.SourcePath.Length - 2)
                                    If IntVal_Ptr <> -1 Then
                                        Str_FileFolder = CYRIBEX_Item.SourcePath.Substring(IntVal_Ptr + 1)
                                    End If
                                Catch ex As Exception
                                End Try
                                If String.IsNullOrEmpty(Str_FileFolder) = False AndAlso
                                    Str_FileFolder.StartsWith(IO.Path.DirectorySeparatorChar) = False Then
                                    Str_FileFolder = IO.Path.DirectorySeparatorChar & Str_FileFolder
                                End If
                            End If
                            For IntVal_Loop2 As Integer = 0 To Str_DestinationFolders.Length - 1
                                StrVal_CreateFolderName = Str_DestinationFolders(IntVal_Loop2) & Str_FileFolder & CYRIBEX_Item.SortName2
                                ' With the not-create option on, nothing is created, but the time
                                ' of a folder that already exists can still be set below.
                                If BlnVal_SorceNCFF = False Then Cls_CYRIBEXFile.CreateFolder(StrVal_CreateFolderName)

                                ' When both parts are Nothing, the name is just the destination
                                ' folder itself, and its times are left alone.
                                If Str_FileFolder IsNot Nothing OrElse CYRIBEX_Item.SortName2 IsNot Nothing Then
                                    Dim IntVal_Count As Integer = 0
                                    Dim BlnVal_OK2 As Boolean = False
                                    ' Each exception adds one to the count, and the loop exits
                                    ' once it passes 5. That makes at most six attempts with a 10
                                    ' ms pause after each of the first five failures.
                                    Do
                                        BlnVal_OK2 = False
                                        Try
                                            ' When time syncing is off or the folder is absent,
                                            ' the attempt counts as done immediately.
                                            If .Bln_FolderTimeCoincided = True AndAlso Cls_CYRIBEXFile.IsFolder(StrVal_CreateFolderName) = True Then
                                                Cls_CYRIBEXFile.SetDirectryTime(StrVal_CreateFolderName, Cls_SourceFI.CreationTime, Cls_SourceFI.LastAccessTime, Cls_SourceFI.LastWriteTime)
                                            End If
                                            BlnVal_OK2 = True
                                        Catch ex As Exception
                                            IntVal_Count += 1
                                            If IntVal_Count > 5 Then
                                                Exit Do
                                            End If
                                            Threading.Thread.Sleep(10)
                                        End Try
                                    Loop While BlnVal_OK2 = False
                                End If
                            Next
                        Next

                        ' This is reached once every folder and destination has been processed.
                        ' Failed creations or timestamp retries do not change it.
                        BlnVal_OK = True
                    End If

                End With
            End If
        Catch ex As Exception
        End Try
        Return BlnVal_OK
    End Function

    ''' <summary>
    ''' Checks that both mirror paths are filled in. The source is checked first, so at most one
    ''' error is recorded and shown.
    ''' </summary>
    Private Function IsMirrorCopyStart() As Boolean
        Dim BlnVal_OK As Boolean = False
        Try
            Dim StrVal_Msg As String = Nothing
            With ClsPub_PgInfo.Cls_Mirror
                If String.IsNullOrEmpty(.Str_SourceFolder) = True Then
                    SetErrMsg("ミラー元フォルダーが見つかりません。", True)
                    StrVal_Msg = "ミラー元フォルダーが入力されていません。"
                ElseIf String.IsNullOrEmpty(.Str_DestinationFolder) = True Then
                    SetErrMsg("ミラー先フォルダーが見つかりません。", True)
                    StrVal_Msg = "ミラー先フォルダーが入力されていません。"
                Else
                    BlnVal_OK = True
                End If
            End With
            ' The error is always recorded through SetErrMsg, but the box only appears when
            ' message display is enabled.
            If String.IsNullOrEmpty(StrVal_Msg) = False AndAlso IsErrMsgDisp() = True Then
                CYRIBEXMsgBox(StrVal_Msg, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
        End Try
        Return BlnVal_OK
    End Function
    ''' <summary>
    ''' Each pass of the loop runs one numbered step and then checks IsStop. Any Exit Do leaves the
    ''' result False, and only running past step 8 into Case Else sets True. The results of steps 5
    ''' to 7 are not checked.
    ''' </summary>
    Private Function MirrorStart() As Boolean
        Dim BlnVal_OK As Boolean = False
        Try
            ' A fresh mirror object and zeroed counters are needed because the scan handlers
            ' increment the counters from whatever they hold.
            Mirror_Dispose()
            Cls_Mirror = New CYRIBEXMirror
            IntCls_Mirror_FolderCount = 0
            IntCls_Mirror_FileCount = 0
            SetFormMsg("ミラー元の検索...", CYRIBEX_PG_FromMsg_Style.FFMsg)
            Dim Int_Step As Integer = 0
            Do
                Select Case Int_Step
                    Case 0
                        ' Both ends must be reachable before any scanning starts.
                        If IsNotConnectFolder(ClsPub_PgInfo.Cls_Mirror.Str_SourceFolder) = True OrElse
                                IsNotConnectFolder(ClsPub_PgInfo.Cls_Mirror.Str_DestinationFolder) = True Then
                            SetErrMsg("ミラー元又はミラー先にアクセスができません。", True)
                            Exit Do
                        End If
                    Case 1
                        ' The flag is cleared before BeginInvoke, so the wait in step 2 cannot
                        ' pass on a value left over from an earlier run.
                        Bln_MirrorIAsyncResultEnd = False
                        Cls_Mirror_GetSourceInfoDelegate = AddressOf Mirror_GetSourceInfo
                        ' BeginInvoke runs the scan on a thread-pool thread, and the end callback
                        ' runs once the scan method returns, even when it exits early.
                        Cls_MirrorIAsyncResult = Cls_Mirror_GetSourceInfoDelegate.BeginInvoke(AddressOf Mirror_GetSourceInfo_EndCallBack, Nothing)
                    Case 2
                        ' Pumping messages keeps the form responsive while waiting for the end
                        ' callback to set the flag.
                        Do
                            Application.DoEvents()
                        Loop Until Bln_MirrorIAsyncResultEnd = True
                        ' The snapshot holds the source-only file count, because the destination
                        ' scan reuses the same handlers and adds to the counters.
                        IntCls_Mirror_FileCountBk = IntCls_Mirror_FileCount
                        If Mirror_GetDestinationAndSocureInfo() = False Then Exit Do
                    Case 3
                        SetFormMsg(Nothing, CYRIBEX_PG_FromMsg_Style.CopyFileName)
                        SetFormMsg(IntCls_Mirror_TotalFileCount.ToString, CYRIBEX_PG_FromMsg_Style.TotalFileCount)
                        SetFormMsg("0", CYRIBEX_PG_FromMsg_Style.CopyFileCount)
                        SetFormMsg(Nothing, CYRIBEX_PG_FromMsg_Style.Lbl_OneFileCopy1)
                        SetFormMsg(Nothing, CYRIBEX_PG_FromMsg_Style.Lbl_OneFileCopy2)

                        If Cls_FromMsg IsNot Nothing Then Cls_FromMsg.MsgStyle = Frm_CopyMsg.CYRIBEX_COPY_MSG_STYLE.STYLE_FILE_COPY
                        Application.DoEvents()
                        ' The worker slots for the mirror copy are created before Mirror_Copy
                        ' starts and are disposed once IsInvokeEnd reports that it has finished.
                        Init_CYRIBEXCopyFiles(ClsPub_PgInfo.Cls_Mirror.Int_SimultaneousCopyFileCount)
                        Cls_Mirror_CopyDelegate = AddressOf Mirror_Copy
                        ' Mirror_Copy runs asynchronously, and the UI thread pumps messages until
                        ' IsInvokeEnd reports completion.
                        Cls_Mirror_CopyIAsyncResult = Cls_Mirror_CopyDelegate.BeginInvoke(Nothing, Nothing)
                        Do
                            Application.DoEvents()
                        Loop Until IsInvokeEnd(Cls_Mirror_CopyIAsyncResult, Cls_Mirror_CopyDelegate, Nothing) = True
                        Dispose_CYRIBEXCopyFiles()
                    Case 4
                        If Mirror_Copy_CreateFoler() = False Then Exit Do
                    Case 5
                        Mirror_Copy_Delete()
                    Case 6
                        SetFileTime_AllCopyFile()
                    Case 7
                        Mirror_Copy_SetFolerTime()
                    Case 8
                        If Mirror_Copy_CreateInfoFile() = False Then Exit Do
                    Case Else
                        BlnVal_OK = True
                        Exit Do
                End Select
                ' The stop check follows every step, so a stop request after step 8 still leaves
                ' the result False.
                If IsStop() = True Then Exit Do
                Int_Step = Int_Step + 1
            Loop

        Catch ex As Exception
        End Try
        Return BlnVal_OK
    End Function
    ''' <summary>
    ''' Runs on the background thread started in step 1 and scans the source tree into Cls_Mirror.
    ''' The two handlers update the shared counters as folders and files are found.
    ''' </summary>
    Private Sub Mirror_GetSourceInfo()
        Try
            ' An early exit here still lets the end callback fire, so the UI wait is released.
            If IsNotConnectFolder(ClsPub_PgInfo.Cls_Mirror.Str_SourceFolder) = True Then Exit Sub
            ' Subfolders are scanned only when both conditions hold; otherwise the scan is limited
            ' to the top folder. And evaluates both sides.
            If BlnPub_SampleProgram = True And DatePub_RegkeyDate = DatePub_OkProgramDate Then
                Cls_Mirror.SubFolder = ClsPub_PgInfo.Cls_Mirror.Bln_SourceSubFolder
            Else
                Cls_Mirror.SubFolder = False
            End If
            Cls_Mirror.GetAllFolderFileInfo(ClsPub_PgInfo.Cls_Mirror.Str_SourceFolder, CYRIBEXMirror.CYRIBEX_SOURCE_STYLE.STYLE_SOURCE, ClsPub_PgInfo.Cls_Mirror.Str_DestinationFolder, AddressOf SetOneFolderInfoEventHandler, AddressOf SetOneFolderFileInfoEventHandler, False)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Runs after Mirror_GetSourceInfo returns. The final counts are posted first, then the flag is
    ''' set, which releases the wait loop in step 2.
    ''' </summary>
    Private Sub Mirror_GetSourceInfo_EndCallBack(ByVal Ar As IAsyncResult)
        Try
            SetFormMsg(IntCls_Mirror_FolderCount.ToString, CYRIBEX_PG_FromMsg_Style.FolderCount)
            SetFormMsg(IntCls_Mirror_FileCount.ToString, CYRIBEX_PG_FromMsg_Style.FileCount)

            Bln_MirrorIAsyncResultEnd = True
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Passes the file name to the shared read routine and swallows any exception it throws.
    ''' </summary>
    Private Sub Mirror_GetDestinationInfo_ReadFile(ByVal StrVal_FileName As String)
        Try
            Mirror_GetDestinationAndSocureInfo_ReadFile(StrVal_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Gives the mirror object its info file name before the destination scan, so that scan runs
    ''' with the name already set. The scan uses the same handlers as the source scan, so the
    ''' counters keep growing from the source totals.
    ''' </summary>
    Private Sub Mirror_GetDestinationInfo_GetFile(ByRef Cls_OneMirror As CYRIBEXMirror)
        Try
            Cls_OneMirror.MirrorInfoFileName = Mirror_Copy_GetInfoFileName(True)
            Cls_OneMirror.GetAllFolderFileInfo(ClsPub_PgInfo.Cls_Mirror.Str_DestinationFolder, CYRIBEXMirror.CYRIBEX_SOURCE_STYLE.STYLE_DESTINATION, ClsPub_PgInfo.Cls_Mirror.Str_DestinationFolder, AddressOf SetOneFolderInfoEventHandler, AddressOf SetOneFolderFileInfoEventHandler, True)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Called for each folder found by either scan. Setting MirrorStop on the ByRef event args
    ''' tells the scanner that a stop was requested.
    ''' </summary>
    Private Sub SetOneFolderInfoEventHandler(ByVal sender As Object, ByRef e As CYRIBEXMirror.CYRIBEXMirrorEventArgs)
        Try
            IntCls_Mirror_FolderCount += 1
            SetFormMsg(IntCls_Mirror_FolderCount.ToString, CYRIBEX_PG_FromMsg_Style.FolderCount)
            If IsStop() = True Then
                e.MirrorStop = True
                Exit Sub
            End If

        Catch ex As Exception

        End Try
    End Sub


End Class
