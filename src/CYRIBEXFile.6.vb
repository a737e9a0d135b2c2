Option Explicit On
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Security.AccessControl
Imports System.Security.Cryptography
Imports Microsoft.Win32.SafeHandles
Imports Microsoft.VisualBasic.FileIO
Imports System.Threading
Imports System.Globalization

Partial Public Class CYRIBEXFile
    Implements IDisposable


#Region "ファイルコピーまわり"
    Partial Public Class CYRIBEXCopyFile
        Implements IDisposable

#Region "デリゲート"
        ''' <summary>
        ''' CYRIBEXFileクラス実行の際のコントロールセット状態を現すフラグ
        ''' </summary>
        Private BlnCls_SetControlCopyFileFlag As Boolean
        'CYRIBEXFileクラスイベント認識　インスタンスコントロール管理用　　ArrayListで複数個認識可能
        ''' <summary>
        ''' End listeners; an entry is removed once its end event is raised.
        ''' </summary>
        Private Instance_Event_CopyFileEnd As ArrayList
        ''' <summary>
        ''' Set to 1 when CopyFiles starts and back to 0 in the last step of EndReadWriteCallback,
        ''' after the end listener was raised; it is reset even when that step has no copy info or
        ''' its own work throws.
        ''' </summary>
        Private IntCls_CopyFileRun As Integer
#End Region

#Region "ファイルコピー開始【Streamを用いたファイル操作】"

        ''' <summary>
        ''' 読み書きの1回分のサイズ（表示コントロールの更新とイベントもこの単位）
        ''' </summary>
        Private Const IntCls_CopyBuffSize As Integer = 1048576

        ''' <summary>
        ''' Matches CopyFiles_Start so BeginInvoke can run it on a thread-pool thread; the delegate
        ''' object itself is passed as the async state so CopyFiles_StartCallBack can call EndInvoke
        ''' on it.
        ''' </summary>
        Private Delegate Sub CopyFilesStartHandler(ByVal Cls_CopyFileInfo As CYRIBEX_CopyFileInfo, ByVal BlnVal_OverWrite As Boolean, ByVal BlnVal_OverWriteReadOnly As Boolean)

        ''' <summary>
        ''' 1つのコピー元ファイルを全てのコピー先へコピーする。別スレッドで開始してすぐに戻る。
        ''' 終了イベントはどの終わり方でも1回だけ通知される(CallbackObjにVal_Object、CopyInfoにCYRIBEX_CopyFileInfo)。
        ''' </summary>
        ''' <param name="StrVal_SourceFile">コピー元ファイル</param>
        ''' <param name="StrVal_DestinationFiles">コピー先ファイル</param>
        ''' <param name="BlnVal_OverWrite">既にあるコピー先を上書きする</param>
        ''' <param name="BlnVal_OverWriteReadOnly">読み取り専用のコピー先も上書きする</param>
        ''' <param name="EventVal_CopyFileDataWrite">データを書き込むごとに呼ばれるメソッド（SearchStop=Trueで中止）</param>
        ''' <param name="EventVal_CopyFileEnd">コピー終了時に呼ばれるメソッド</param>
        ''' <param name="Val_Control">表示コントロール</param>
        ''' <param name="Val_Object">終了時に返すオブジェクト</param>
        ''' <returns>True：コピー開始 False：開始できなかった（終了イベントは通知済み）</returns>
        Public Function CopyFiles(ByVal StrVal_SourceFile As String, ByVal StrVal_DestinationFiles() As String,
                                  ByVal BlnVal_OverWrite As Boolean, ByVal BlnVal_OverWriteReadOnly As Boolean,
                                  ByVal EventVal_CopyFileDataWrite As FileCopyEventHandler, ByVal EventVal_CopyFileEnd As FileCopyEventHandler,
                                  ByVal Val_Control As CYRIBEX_Asynchronization_DispControl, ByVal Val_Object As Object) As Boolean
            ' Stays False until BeginInvoke has been issued, so any exception before that, such as
            ' a Nothing destination array failing at Length, makes the Finally report ErrStop
            ' through EndReadWriteCallback.
            Dim BlnRet As Boolean = False
            IntCls_CopyFileRun = 1
            ' Clears a stop request left over from an earlier copy; EndWritesCallback checks this
            ' flag after every chunk and ends with UserStop once it is set.
            BlnCls_StopCopyFile = False
            Dim ClsVal_CopyFileInfo As New CYRIBEX_CopyFileInfo
            Try
                'イベント登録（コピー先が複数なのでコピー先名はNothingで探される）
                ' The lists are replaced, not cleared, so the end step of the previous copy on this
                ' instance never touches the list this copy uses.
                Dim ArrList_Event As New ArrayList
                ' The destination key is Nothing because CopyFiles never sets DestinationFile, and
                ' the lookups in EndWritesCallback and EndReadWriteCallback pass that same
                ' Nothing; VB string equality also treats Nothing as equal to an empty string.
                ArrList_Event.Add(New CYRIBEXCopyFileEvents_Private With {.IntCls_Instance_Event_Handler = EventVal_CopyFileEnd, .Str_SourceName = StrVal_SourceFile, .Str_Destinaton = Nothing})
                Instance_Event_CopyFileEnd = ArrList_Event
                ArrList_Event = New ArrayList
                ArrList_Event.Add(New CYRIBEXCopyFileEvents_Private With {.IntCls_Instance_Event_Handler = EventVal_CopyFileDataWrite, .Str_SourceName = StrVal_SourceFile, .Str_Destinaton = Nothing})
                Instance_Event_CopyFileDataWrite = ArrList_Event

                With ClsVal_CopyFileInfo
                    .SourceFile = StrVal_SourceFile
                    .Obj_Source = Val_Object
                    .Control = Val_Control
                    ' Read once here, so changing BlnCls_CopyCompare during a copy has no effect
                    ' on it; when True, CopyFiles_Start also opens a read stream per destination
                    ' and EndWritesCallback checks each chunk.
                    .CopyCompare = BlnCls_CopyCompare
                    .MaxReadSize = IntCls_CopyBuffSize
                    ' One buffer, reused for every chunk, holds the data being moved, and
                    ' EndWritesCallback compares the read-back bytes against it, so it must not be
                    ' replaced while a copy runs.
                    ReDim .DataBuff(.MaxReadSize - 1)
                    .DestinationFiles = StrVal_DestinationFiles
                    ' Every entry starts as STYLE_COPYSTART and becomes STYLE_NOERROR only after a
                    ' NoErr end.
                    ReDim .CopyErrorStyle(.DestinationFiles.Length - 1)
                End With

                '別スレッドでコピー開始
                Dim ClsVal_Start As New CopyFilesStartHandler(AddressOf CopyFiles_Start)
                ' Returns at once; CopyFiles_Start reports its own failures through
                ' EndReadWriteCallback, so True here means only that the start was queued, not
                ' that any file opened.
                ClsVal_Start.BeginInvoke(ClsVal_CopyFileInfo, BlnVal_OverWrite, BlnVal_OverWriteReadOnly, AddressOf CopyFiles_StartCallBack, ClsVal_Start)
                BlnRet = True
            Catch ex As Exception
            Finally
                ' The end listener is raised from here only when the start was never queued; once
                ' BeginInvoke succeeded, the end is reported from the worker side instead, so it
                ' is not raised twice.
                If BlnRet = False Then
                    Call EndReadWriteCallback(ClsVal_CopyFileInfo, CYRIBEXFileCopy_EndStyle.ErrStop)
                End If
            End Try
            Return BlnRet
        End Function

        ''' <summary>
        ''' Completes the asynchronous delegate call started in CopyFiles.
        ''' </summary>
        Private Sub CopyFiles_StartCallBack(ByVal Ar As IAsyncResult)
            Try
                ' EndInvoke rethrows anything that escaped CopyFiles_Start; it is swallowed
                ' because CopyFiles_Start already reports its failures through
                ' EndReadWriteCallback in its own Finally.
                CType(Ar.AsyncState, CopyFilesStartHandler).EndInvoke(Ar)
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' CopyFilesの別スレッド側。全ストリームを開いて最初の読み込みを始める。
        ''' 1つでも開けないときはコピー先の中身を消さずに終了イベントを通知する。
        ''' </summary>
        Private Sub CopyFiles_Start(ByVal ClsVal_CopyFileInfo As CYRIBEX_CopyFileInfo, ByVal BlnVal_OverWrite As Boolean, ByVal BlnVal_OverWriteReadOnly As Boolean)
            Dim BlnVal_Start As Boolean = False
            ' Starts as ErrStop so any failure without a more specific code, including a
            ' destination that must not be overwritten, ends as ErrStop.
            Dim EndStyle_Val As CYRIBEXFileCopy_EndStyle = CYRIBEXFileCopy_EndStyle.ErrStop
            Try
                With ClsVal_CopyFileInfo
                    ' An empty destination list ends with ErrStop before the source is opened; the
                    ' Finally still raises the end listener.
                    If .DestinationFiles.Length = 0 Then Exit Try

                    'コピー元を開く
                    Dim StrVal_Path As String = GetCopyFilePath(.SourceFile)
                    ' GetCopyFilePath gives Nothing for an empty path or for a path of 260 or more
                    ' characters when BlnCls_UseMAXPATH is False.
                    If StrVal_Path Is Nothing Then
                        EndStyle_Val = CYRIBEXFileCopy_EndStyle.NotReadSourceFile
                        Exit Try
                    End If
                    ' A path that can be formed but names no file gives NotSourceFile, kept apart
                    ' from a path that could not be formed or a file that would not open, both
                    ' NotReadSourceFile.
                    If File.Exists(StrVal_Path) = False Then
                        EndStyle_Val = CYRIBEXFileCopy_EndStyle.NotSourceFile
                        Exit Try
                    End If
                    Try
                        ' Opened for asynchronous I/O (last argument True) so BeginRead completes
                        ' on an I/O callback; FileShare.Read lets others read but not write the
                        ' source while it is copied.
                        .FS_Source = New FileStream(StrVal_Path, FileMode.Open, FileAccess.Read, FileShare.Read, .MaxReadSize, True)
                    Catch ex As Exception
                        EndStyle_Val = CYRIBEXFileCopy_EndStyle.NotReadSourceFile
                        Exit Try
                    End Try
                    ' Taken once at open; progress, the percentage text and the final ProgressBar
                    ' state all compare Offset against this value.
                    .SourceFileSize = .FS_Source.Length

                    'コピー先を開く（まだ中身は消さない）
                    ReDim .FS_Destinations(.DestinationFiles.Length - 1)
                    ' The read-back streams exist only when CopyCompare is on; otherwise
                    ' FS_DestinationReads stays Nothing and EndReadWriteCallback skips it.
                    If .CopyCompare = True Then ReDim .FS_DestinationReads(.DestinationFiles.Length - 1)
                    Dim BlnVal_AllOpen As Boolean = True
                    ' Every destination is tried even after one fails, so each one that cannot be
                    ' opened gets its own STYLE_NOTCOPY; the copy goes on only if all of them
                    ' opened.
                    For IntVal_Cnt As Integer = 0 To .DestinationFiles.Length - 1
                        Dim BlnVal_Open As Boolean = False
                        Try
                            ' An existing destination is opened only when BlnVal_OverWrite is True
                            ' and, if it is read-only, BlnVal_OverWriteReadOnly is also True.
                            ' Example: OverWrite True, OverWriteReadOnly False and a read-only
                            ' target leave it unopened, mark it STYLE_NOTCOPY and end the whole
                            ' copy with ErrStop.
                            StrVal_Path = GetCopyFilePath(.DestinationFiles(IntVal_Cnt))
                            If StrVal_Path Is Nothing Then
                                ' EndStyle_Val is never reset inside the loop, so one over-long
                                ' destination makes the start end with DestinationOverMaxPath even
                                ' when another destination failed for a different reason.
                                EndStyle_Val = CYRIBEXFileCopy_EndStyle.DestinationOverMaxPath
                            ElseIf File.Exists(StrVal_Path) = True AndAlso (BlnVal_OverWrite = False OrElse
                                   ((File.GetAttributes(StrVal_Path) And FileAttributes.ReadOnly) <> 0 AndAlso BlnVal_OverWriteReadOnly = False)) Then
                                '上書きしない
                            Else
                                'コピー先のフォルダーがなければ作る（呼び出し側はフォルダーの作成をファイルのコピーの後に行う）
                                If File.Exists(StrVal_Path) = False Then
                                    ' Cls_File is created on first need and reused by
                                    ' GetCopyFilePath; the folder is created from the path as
                                    ' given, not from the \\?\ form.
                                    If Cls_File Is Nothing Then Cls_File = New CYRIBEXFile
                                    Cls_File.CreateFolderToFilePath(.DestinationFiles(IntVal_Cnt))
                                End If
                                ' Runs only for a file that already exists; ReadOnly is cleared
                                ' before the write stream opens, and EndReadWriteCallback later
                                ' applies the source's attributes.
                                If File.Exists(StrVal_Path) = True Then
                                    '読み取り専用を外す（終了時にコピー元の属性が設定される）
                                    File.SetAttributes(StrVal_Path, File.GetAttributes(StrVal_Path) And Not FileAttributes.ReadOnly)
                                End If
                                ' OpenOrCreate keeps the old contents until every stream is open. The
                                ' writer shares Read so the compare stream can read back what was written.
                                .FS_Destinations(IntVal_Cnt) = New FileStream(StrVal_Path, FileMode.OpenOrCreate, FileAccess.Write, FileShare.Read, .MaxReadSize, True)
                                If .CopyCompare = True Then
                                    ' The check stream is synchronous and starts at position 0, so
                                    ' each Read in EndWritesCallback returns the bytes of the
                                    ' chunk just written, in step with the writer.
                                    .FS_DestinationReads(IntVal_Cnt) = New FileStream(StrVal_Path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite, .MaxReadSize, False)
                                End If
                                BlnVal_Open = True
                            End If
                        Catch ex As Exception
                        End Try
                        ' Any exception inside the Try above also leaves BlnVal_Open False, so an
                        ' open failure and a skipped overwrite are both marked STYLE_NOTCOPY.
                        If BlnVal_Open = False Then
                            .CopyErrorStyle(IntVal_Cnt) = CYRIBEX_FILECOPY_ERROR_STYLE.STYLE_NOTCOPY
                            BlnVal_AllOpen = False
                        End If
                    Next
                    ' Nothing has been truncated yet, so on this exit every existing destination
                    ' keeps its old contents; the Finally's EndReadWriteCallback closes the
                    ' streams that did open.
                    If BlnVal_AllOpen = False Then Exit Try

                    ' Each destination is emptied here in one pass after all opened, so a new copy
                    ' shorter than the old file leaves no old bytes past its end.
                    For IntVal_Cnt As Integer = 0 To .FS_Destinations.Length - 1
                        .FS_Destinations(IntVal_Cnt).SetLength(0)
                    Next

                    '表示コントロールの初期化
                    Try
                        ' Only the first control whose form can be reached triggers Invoke,
                        ' because SetControlInit_CopyFile walks the whole control list itself on
                        ' the UI thread; a failure here is swallowed so display trouble never
                        ' stops the copy.
                        If .Control IsNot Nothing AndAlso .Control.Control IsNot Nothing Then
                            For Each Item As CYRIBEX_DispControl In .Control.Control
                                Select Case Item.Int_ControlKind
                                    Case CYRIBEX_DispControl_ControlKind.Kind_CYRIBEX, CYRIBEX_DispControl_ControlKind.Kind_Standard
                                        If Item.Obj_Control IsNot Nothing Then
                                            CType(Item.Obj_Control, Control).Parent.FindForm.Invoke(
                                                New SetControlCopyFileHandler(AddressOf SetControlInit_CopyFile), ClsVal_CopyFileInfo)
                                            Exit For
                                        End If
                                End Select
                            Next
                        End If
                    Catch ex As Exception
                    End Try

                    '読み込み開始（以降はEndReadsCallback/EndWritesCallbackが続ける）
                    .Offset = 0
                    ' The info object travels as the async state; from here on the copy advances
                    ' only through callbacks, and this thread returns.
                    .FS_Source.BeginRead(.DataBuff, 0, .MaxReadSize, AddressOf EndReadsCallback, ClsVal_CopyFileInfo)
                    BlnVal_Start = True
                End With
            Catch ex As Exception
            Finally
                ' Every early Exit Try and every exception reaches this point, so each failed
                ' start raises the end listener exactly through one EndReadWriteCallback call.
                If BlnVal_Start = False Then
                    Call EndReadWriteCallback(ClsVal_CopyFileInfo, EndStyle_Val)
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Streamで開くパスを返す。260文字以上はUseMAXPATHのときだけ\\?\形式にし、それ以外はNothing
        ''' </summary>
        Private Function GetCopyFilePath(ByVal StrVal_FilePath As String) As String
            ' Example: a 120-character path comes back unchanged; a 300-character path becomes the
            ' GetAPIFilePath form only when BlnCls_UseMAXPATH is True, otherwise the result is
            ' Nothing, which CopyFiles_Start maps to NotReadSourceFile or DestinationOverMaxPath.
            Dim StrRet As String = Nothing
            Try
                If String.IsNullOrEmpty(StrVal_FilePath) = False Then
                    If StrVal_FilePath.Length < 260 Then
                        StrRet = StrVal_FilePath
                    ElseIf BlnCls_UseMAXPATH = True Then
                        If Cls_File Is Nothing Then Cls_File = New CYRIBEXFile
                        StrRet = Cls_File.GetAPIFilePath(StrVal_FilePath, False)
                    End If
                End If
            Catch ex As Exception
            End Try
            Return StrRet
        End Function

#End Region

#Region "クラス起動非同期書き込み終了ルーチン【Streamを用いたファイル操作】"

        ''' <summary>
        ''' コピーファイルデータの書き込みの終了通知メソッド　コールバック処理でコール(CYRIBEX_CopyFileInfoオブジェクト参照付き)
        ''' </summary>
        ''' <param name="Ar">コール側より渡された非同期IAsyncResultオブジェクト(CYRIBEX_CopyFileInfoオブジェクト参照付き)</param>
        Private Sub EndWritesCallback(ByVal Ar As IAsyncResult)
            ' Set to True on every outcome that must end the copy; when it stays False a new
            ' BeginRead has been issued and the chain goes on, so EndReadWriteCallback must not
            ' run.
            Dim BlnVal_future As Boolean = False
            Dim ClsVal_CopyFileInfo As CYRIBEX_CopyFileInfo = Nothing
            Dim EndStyle_Val As CYRIBEXFileCopy_EndStyle = CYRIBEXFileCopy_EndStyle.NoErr
            Try
                'CYRIBEX_CopyFileInfoオブジェクトの参照を取得する
                ClsVal_CopyFileInfo = CType(Ar.AsyncState, CYRIBEX_CopyFileInfo)
                '非同期書き込みを終了する
                ClsVal_CopyFileInfo.FS_Destinations(0).EndWrite(Ar)
                ' Only FS_Destinations(0) has its write ended and only FS_DestinationReads(0) is
                ' checked in this method; the flag starts True so that without CopyCompare every
                ' chunk counts as matching.
                Dim BlnVal_future1 As Boolean = True    '書き込み内容が一致しているかを確認する為の変数
                If ClsVal_CopyFileInfo.CopyCompare = True Then
                    ' Flush(True) pushes the chunk through the stream buffer and the system's file
                    ' buffers before it is read back, so the check reads what reached the file.
                    ClsVal_CopyFileInfo.FS_Destinations(0).Flush(True)
                    BlnVal_future1 = False
                    ' Sized to Lng_ReadSize, the byte count of the current chunk, the same amount
                    ' Offset advances by below; it can be smaller than MaxReadSize for the last
                    ' chunk.
                    Dim DataVal_Buffer As Byte() = New Byte((ClsVal_CopyFileInfo.Lng_ReadSize) - 1) {}
                    Dim IntVal_ComRet As Integer = ClsVal_CopyFileInfo.FS_DestinationReads(0).Read(DataVal_Buffer, 0, DataVal_Buffer.Length)
                    ' A short read counts as a mismatch, and memcmp, which returns 0 for equal
                    ' ranges, compares only the first IntVal_ComRet bytes of DataBuff, so older
                    ' bytes past the chunk end in the shared buffer do not matter. Example: a
                    ' final chunk of 300000 bytes compares 300000 bytes.
                    If IntVal_ComRet = ClsVal_CopyFileInfo.Lng_ReadSize Then
                        If memcmp(DataVal_Buffer, ClsVal_CopyFileInfo.DataBuff, New UIntPtr(CUInt(IntVal_ComRet))) = 0 Then
                            BlnVal_future1 = True
                        End If
                    End If
                End If
                'Read and write the file and catch the exception if there is one
                Dim BlnVal_future2 As Boolean = False
                Try
                    '書き込み内容が一致しない場合はエラー
                    If BlnVal_future1 = False Then
                        ' A mismatch skips the Offset update, the listeners and the next read, and
                        ' goes straight to EndReadWriteCallback with ErrStop.
                        BlnVal_future = True
                        EndStyle_Val = CYRIBEXFileCopy_EndStyle.ErrStop
                    Else
                        ' Offset grows only after a write that passed the check, so it counts
                        ' bytes written and, with CopyCompare, verified; the controls and
                        ' listeners below see the new total.
                        ClsVal_CopyFileInfo.Offset += ClsVal_CopyFileInfo.Lng_ReadSize
                        '現在のコピーバイト数を変更する
                        Try
                            'コントロールを変更する
                            If ClsVal_CopyFileInfo.Control IsNot Nothing AndAlso ClsVal_CopyFileInfo.Control.Control.Count > 0 Then
                                ' SetControl_CopyFile runs on the UI thread through the first
                                ' control whose form is found, once per chunk; Invoke blocks this
                                ' I/O thread until that update returns.
                                With ClsVal_CopyFileInfo.Control.Control
                                    For ForCnt As Integer = 0 To .Count - 1
                                        With CType(.Item(ForCnt), CYRIBEX_DispControl)
                                            Select Case .Int_ControlKind
                                                Case CYRIBEX_DispControl_ControlKind.Kind_CYRIBEX, CYRIBEX_DispControl_ControlKind.Kind_Standard
                                                    If .Obj_Control IsNot Nothing AndAlso .Obj_Control.Parent.FindForm IsNot Nothing Then
                                                        'コントロールのセット
                                                        .Obj_Control.Parent.FindForm.Invoke(New SetControlCopyFileHandler(AddressOf SetControl_CopyFile), ClsVal_CopyFileInfo)
                                                        Exit For
                                                    End If
                                            End Select
                                        End With
                                    Next
                                End With
                            End If
                        Catch ex As Exception

                        End Try
                        If Instance_Event_CopyFileDataWrite IsNot Nothing AndAlso Instance_Event_CopyFileDataWrite.Count > 0 Then
                            ' The handler is attached to Event_CopyFileDataWrite only around this
                            ' one RaiseEvent and removed right after, so only the listener
                            ' registered for this source is called.
                            Dim ControlEvent As CYRIBEXCopyFileEvents_Private = GetEvents_Event_CopyFile(Instance_Event_CopyFileDataWrite, ClsVal_CopyFileInfo.SourceFile, ClsVal_CopyFileInfo.DestinationFile)
                            If ControlEvent IsNot Nothing Then
                                If ControlEvent.IntCls_Instance_Event_Handler IsNot Nothing Then
                                    AddHandler Event_CopyFileDataWrite, ControlEvent.IntCls_Instance_Event_Handler
                                    Try
                                        ' The per-chunk args carry the source size, the new offset
                                        ' and Running; for a 3145728-byte source the listener sees
                                        ' offsets 1048576, 2097152 and 3145728. Setting SearchStop
                                        ' ends the copy with UserStop after this chunk.
                                        Dim EventArgs As CYRIBEXFileCopyEventArgs = New CYRIBEXFileCopyEventArgs(ClsVal_CopyFileInfo.SourceFileSize, ClsVal_CopyFileInfo.Offset, CYRIBEXFileCopy_EndStyle.Running, ClsVal_CopyFileInfo.Obj_Source)
                                        RaiseEvent Event_CopyFileDataWrite(Nothing, EventArgs)
                                        If EventArgs.SearchStop = True Then
                                            BlnVal_future2 = True
                                            EndStyle_Val = CYRIBEXFileCopy_EndStyle.UserStop
                                        End If
                                        EventArgs = Nothing
                                    Catch ex As Exception

                                    End Try
                                    RemoveHandler Event_CopyFileDataWrite, ControlEvent.IntCls_Instance_Event_Handler
                                End If
                            End If
                        End If
                        ' Checked after the listener, so a stop set from another thread takes
                        ' effect at the next chunk boundary; the chunk just written stays in the
                        ' destination.
                        If BlnCls_StopCopyFile = True Then
                            BlnVal_future2 = True
                            EndStyle_Val = CYRIBEXFileCopy_EndStyle.UserStop
                        End If
                        '中止フラグを見て中止の場合はエラー
                        If BlnVal_future2 = False Then
                            '次の書き込みを開始する
                            With ClsVal_CopyFileInfo
                                ' FS_Source is set to Nothing only by EndReadWriteCallback, so
                                ' Nothing here means the streams were already closed and no
                                ' further read is issued.
                                If .FS_Source Is Nothing Then
                                    BlnVal_future = True
                                    EndStyle_Val = CYRIBEXFileCopy_EndStyle.ErrStop
                                Else
                                    ' Reuses the same DataBuff, which the write and check of the
                                    ' previous chunk no longer need at this point.
                                    .FS_Source.BeginRead(.DataBuff, 0, .MaxReadSize, AddressOf EndReadsCallback, ClsVal_CopyFileInfo)
                                End If
                            End With
                        Else
                            ' A SearchStop or the stop flag ends the loop here with the UserStop
                            ' set above, not with ErrStop.
                            BlnVal_future = True
                        End If
                    End If
                Catch ex As Exception
                    'Some other exception, possibly I/O related.
                    ' Do not attempt to reset because this does not solve most errors
                    ' and will result in an infinite loop.
                    BlnVal_future = True
                    EndStyle_Val = CYRIBEXFileCopy_EndStyle.ErrStop
                End Try
            Catch ex As Exception
                ' Reached when the async state is not a CYRIBEX_CopyFileInfo or EndWrite itself
                ' throws, for example on a full disk; ClsVal_CopyFileInfo may then still be
                ' Nothing, which EndReadWriteCallback handles.
                BlnVal_future = True
                EndStyle_Val = CYRIBEXFileCopy_EndStyle.ErrStop
            Finally
                '終了ルーチンを呼び出す
                If BlnVal_future = True Then
                    EndReadWriteCallback(ClsVal_CopyFileInfo, EndStyle_Val)
                End If
            End Try
        End Sub

        ''' <summary>
        ''' コピーファイル終了時コールバック処理　The EndReadWriteCallback subroutine will receive all of the information about the copy and
        ''' do any post processing (I.e., flush the buffer to the destination file,
        ''' close files).
        ''' </summary>
        Private Sub EndReadWriteCallback(ByRef ClsRef_FileCopyInfo As CYRIBEX_CopyFileInfo, ByVal IntVal_EndStyle As CYRIBEXCopyFile.CYRIBEXFileCopy_EndStyle)
            ' -1 is what the end listener receives as size and offset when the info is Nothing or
            ' the metadata step throws before these values are taken.
            Dim LngVal_Filesize As Long = -1
            Dim LngVal_Offset As Long = -1
            Try
                ' A Nothing info skips all cleanup and the event, but the Finally still clears the
                ' run flag.
                If ClsRef_FileCopyInfo IsNot Nothing Then
                    'Closes all streams, then copies the source 
                    ' properties to the the destination and all other files.
                    With ClsRef_FileCopyInfo
                        ' Each stream reference is set to Nothing after closing, so a repeated
                        ' call for the same info finds nothing left to close.
                        If .FS_Source IsNot Nothing Then
                            With .FS_Source
                                .Close()
                                .Dispose()
                            End With
                            .FS_Source = Nothing
                        End If
                        ' CopyFiles never opens FS_Destination or FS_DestinationRead; they are
                        ' closed here too so the same end routine serves a copy that does use
                        ' them.
                        If .FS_Destination IsNot Nothing Then
                            With .FS_Destination
                                .Flush()
                                .Close()
                                .Dispose()
                            End With
                            .FS_Destination = Nothing
                        End If
                        If .FS_DestinationRead IsNot Nothing Then
                            With .FS_DestinationRead
                                .Close()
                                .Dispose()
                            End With
                            .FS_DestinationRead = Nothing
                        End If
                        Try
                            If .FS_Destinations IsNot Nothing Then
                                For ForVar_Cnt As Integer = 0 To .FS_Destinations.Length - 1
                                    If .FS_Destinations(ForVar_Cnt) IsNot Nothing Then
                                        ' Flush before Close pushes any buffered tail of the last
                                        ' chunk into the file before the metadata step compares
                                        ' lengths.
                                        .FS_Destinations(ForVar_Cnt).Flush()
                                        .FS_Destinations(ForVar_Cnt).Close()
                                        .FS_Destinations(ForVar_Cnt).Dispose()
                                    End If
                                    .FS_Destinations(ForVar_Cnt) = Nothing
                                Next
                                .FS_Destinations = Nothing
                            End If
                        Catch ex As Exception

                        End Try
                        Try
                            If .FS_DestinationReads IsNot Nothing Then
                                If .FS_DestinationReads.Length > 0 Then
                                    For ForVar_Cnt As Integer = 0 To .FS_DestinationReads.Length - 1
                                        If .FS_DestinationReads(ForVar_Cnt) IsNot Nothing Then
                                            With .FS_DestinationReads(ForVar_Cnt)
                                                .Close()
                                                .Dispose()
                                            End With
                                        End If
                                        .FS_DestinationReads(ForVar_Cnt) = Nothing
                                    Next
                                    .FS_DestinationReads = Nothing
                                End If
                            End If
                        Catch ex As Exception

                        End Try
                    End With
                    Dim StrVal_Path As String = Directory.GetCurrentDirectory
                    If String.IsNullOrEmpty(ClsRef_FileCopyInfo.SourceFile) = False Then
                        ' Metadata is copied only for paths under 260 characters, since FileInfo
                        ' is built from the plain path; a longer source or destination keeps its
                        ' own times and attributes.
                        If ClsRef_FileCopyInfo.SourceFile.Length < 260 Then
                            Dim NewFileInfo As New FileInfo(ClsRef_FileCopyInfo.SourceFile)
                            ' A Nothing DestinationFiles selects the single-destination branch,
                            ' which checks lengths but not the end style, unlike the
                            ' multi-destination loop below.
                            If ClsRef_FileCopyInfo.DestinationFiles Is Nothing Then
                                If String.IsNullOrEmpty(ClsRef_FileCopyInfo.DestinationFile) = False Then
                                    If ClsRef_FileCopyInfo.DestinationFile.Length < 260 Then
                                        Dim OldFileInfo As New FileInfo(ClsRef_FileCopyInfo.DestinationFile)
                                        ' FileInfo.Length throws FileNotFoundException for a
                                        ' missing file; in this branch that reaches the outer
                                        ' Catch, skips the rest and leaves the event sizes at -1.
                                        If NewFileInfo.Length = OldFileInfo.Length Then
                                            If (OldFileInfo.Attributes And FileAttributes.ReadOnly) <> 0 Then
                                                ' Xor runs only when the bit is set, so it clears
                                                ' ReadOnly; the time and ACL writes below are not
                                                ' possible on a read-only file, and the source's
                                                ' attributes, ReadOnly included, are applied last.
                                                OldFileInfo.Attributes = OldFileInfo.Attributes Xor FileAttributes.ReadOnly
                                            End If
                                            '一度カレントカルチャーを保存
                                            Dim OldInfo As CultureInfo = CultureInfo.CurrentCulture
                                            Try
                                                'UTCを用いるためInvariantCultureを設定
                                                Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
                                                ' Up to five passes: each pass writes whichever of
                                                ' the two times did not match at the last check,
                                                ' rereads both and stops once both match. Example:
                                                ' if only LastWriteTimeUtc keeps differing, passes 2
                                                ' to 5 write just that time, and the loop gives up
                                                ' when the counter reaches 0.
                                                Dim ForVar_TimeCopyErrCnt As Integer = 5
                                                Dim BlnVar_RecTry As Boolean = False
                                                Dim BlnVar_CreTimeTry As Boolean = True
                                                Dim BlnVar_WriteTimeTry As Boolean = True
                                                Do
                                                    'リトライフラグ初期化
                                                    BlnVar_RecTry = False
                                                    '作成時間設定のリトライの場合以外
                                                    If BlnVar_CreTimeTry = True Then
                                                        Try
                                                            OldFileInfo.CreationTimeUtc = NewFileInfo.CreationTimeUtc
                                                        Catch ex As Exception

                                                        End Try
                                                    End If
                                                    '更新時間設定のリトライの場合以外
                                                    If BlnVar_WriteTimeTry = True Then
                                                        Try
                                                            OldFileInfo.LastWriteTimeUtc = NewFileInfo.LastWriteTimeUtc
                                                        Catch ex As Exception

                                                        End Try
                                                    End If
                                                    '設定されていない場合はリトライフラグを設定する
                                                    If OldFileInfo.CreationTimeUtc <> NewFileInfo.CreationTimeUtc Then
                                                        BlnVar_RecTry = True
                                                    Else
                                                        BlnVar_CreTimeTry = False
                                                    End If
                                                    If OldFileInfo.LastWriteTimeUtc <> NewFileInfo.LastWriteTimeUtc Then
                                                        BlnVar_RecTry = True
                                                    Else
                                                        BlnVar_WriteTimeTry = False
                                                    End If
                                                    'リトライカウンタの減少とリトライの最大数重複によるフラグ無効化
                                                    ForVar_TimeCopyErrCnt -= 1
                                                    If ForVar_TimeCopyErrCnt <= 0 Then BlnVar_RecTry = False
                                                Loop While BlnVar_RecTry
                                            Catch ex As Exception

                                            Finally
                                                'カレントカルチャーの再設定
                                                Thread.CurrentThread.CurrentCulture = OldInfo
                                            End Try
                                            Try
                                                ' The source's access rules are copied while the
                                                ' target is still writable; a failure is ignored so
                                                ' the attributes step still runs.
                                                OldFileInfo.SetAccessControl(NewFileInfo.GetAccessControl)
                                            Catch ex As Exception

                                            End Try
                                            Try
                                                ' Applied last, so a read-only source makes the
                                                ' destination read-only only after its times and ACL
                                                ' were written.
                                                OldFileInfo.Attributes = NewFileInfo.Attributes
                                            Catch ex As Exception

                                            End Try
                                        End If

                                    End If
                                End If
                            Else
                                ' Each destination has its own Try, so a missing file or a refused
                                ' metadata write marks only that entry STYLE_NOTCOPY and the loop
                                ' goes on to the next.
                                For ForVar_Cnt As Integer = 0 To ClsRef_FileCopyInfo.DestinationFiles.Length - 1
                                    Try
                                        If String.IsNullOrEmpty(ClsRef_FileCopyInfo.DestinationFiles(ForVar_Cnt)) = False Then
                                            If ClsRef_FileCopyInfo.DestinationFiles(ForVar_Cnt).Length < 260 Then
                                                ' Example: after a NoErr end with a deleted
                                                ' destination, OldFileInfo.Length throws, the Catch
                                                ' marks STYLE_NOTCOPY and the Finally keeps that
                                                ' value.
                                                Dim OldFileInfo As New FileInfo(ClsRef_FileCopyInfo.DestinationFiles(ForVar_Cnt))
                                                ' Only a copy that ended with NoErr gets the source's metadata, so a
                                                ' stopped, failed or never started copy keeps its own times even at
                                                ' equal length.
                                                If NewFileInfo.Length = OldFileInfo.Length AndAlso IntVal_EndStyle = CYRIBEXFileCopy_EndStyle.NoErr Then
                                                    If (OldFileInfo.Attributes And FileAttributes.ReadOnly) <> 0 Then
                                                        OldFileInfo.Attributes = OldFileInfo.Attributes Xor FileAttributes.ReadOnly
                                                    End If
                                                    '一度カレントカルチャーを保存
                                                    Dim OldInfo As CultureInfo = CultureInfo.CurrentCulture
                                                    Try
                                                        'UTCを用いるためInvariantCultureを設定
                                                        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
                                                        ' Same five-pass retry as the single-destination
                                                        ' branch: a time that matches after a pass is not
                                                        ' written again.
                                                        Dim ForVar_TimeCopyErrCnt As Integer = 5
                                                        Dim BlnVar_RecTry As Boolean = False
                                                        Dim BlnVar_CreTimeTry As Boolean = True
                                                        Dim BlnVar_WriteTimeTry As Boolean = True
                                                        Do
                                                            'リトライフラグ初期化
                                                            BlnVar_RecTry = False
                                                            '作成時間設定のリトライの場合以外
                                                            If BlnVar_CreTimeTry = True Then
                                                                Try
                                                                    OldFileInfo.CreationTimeUtc = NewFileInfo.CreationTimeUtc
                                                                Catch ex As Exception

                                                                End Try
                                                            End If
                                                            '更新時間設定のリトライの場合以外
                                                            If BlnVar_WriteTimeTry = True Then
                                                                Try
                                                                    OldFileInfo.LastWriteTimeUtc = NewFileInfo.LastWriteTimeUtc
                                                                Catch ex As Exception

                                                                End Try
                                                            End If
                                                            '設定されていない場合はリトライフラグを設定する
                                                            If OldFileInfo.CreationTimeUtc <> NewFileInfo.CreationTimeUtc Then
                                                                BlnVar_RecTry = True
                                                            Else
                                                                BlnVar_CreTimeTry = False
                                                            End If
                                                            If OldFileInfo.LastWriteTimeUtc <> NewFileInfo.LastWriteTimeUtc Then
                                                                BlnVar_RecTry = True
                                                            Else
                                                                BlnVar_WriteTimeTry = False
                                                            End If
                                                            'リトライカウンタの減少とリトライの最大数重複によるフラグ無効化
                                                            ForVar_TimeCopyErrCnt -= 1
                                                            If ForVar_TimeCopyErrCnt <= 0 Then BlnVar_RecTry = False
                                                        Loop While BlnVar_RecTry
                                                    Catch ex As Exception

                                                    Finally
                                                        'カレントカルチャーの再設定
                                                        Thread.CurrentThread.CurrentCulture = OldInfo
                                                    End Try
                                                    Try
                                                        OldFileInfo.SetAccessControl(NewFileInfo.GetAccessControl)
                                                    Catch ex As Exception

                                                    End Try
                                                    Try
                                                        ' Applied after the times and ACL, so a read-only
                                                        ' source attribute cannot block them.
                                                        OldFileInfo.Attributes = NewFileInfo.Attributes
                                                    Catch ex As Exception

                                                    End Try
                                                End If
                                            End If
                                        End If
                                    Catch ex As Exception
                                        ' Only failures inside this destination's metadata step
                                        ' land here; the STYLE_NOTCOPY set here survives the
                                        ' Finally even after NoErr.
                                        ClsRef_FileCopyInfo.CopyErrorStyle(ForVar_Cnt) = CYRIBEX_FILECOPY_ERROR_STYLE.STYLE_NOTCOPY
                                    Finally
                                        ' After a NoErr end every entry not marked STYLE_NOTCOPY
                                        ' becomes STYLE_NOERROR, including one skipped for a long
                                        ' path or a length mismatch. After any other end the entries
                                        ' keep their value and so count as not copied. A
                                        ' STYLE_NOTCOPY set before this point is kept.
                                        If ClsRef_FileCopyInfo.CopyErrorStyle(ForVar_Cnt) <> CYRIBEX_FILECOPY_ERROR_STYLE.STYLE_NOTCOPY AndAlso IntVal_EndStyle = CYRIBEXFileCopy_EndStyle.NoErr Then
                                            ClsRef_FileCopyInfo.CopyErrorStyle(ForVar_Cnt) = CYRIBEX_FILECOPY_ERROR_STYLE.STYLE_NOERROR
                                        End If
                                    End Try
                                Next
                            End If
                        End If
                    End If
                    ' Taken after the metadata step, so a throw in the single-destination branch
                    ' skips these and the listener sees -1 for both values.
                    LngVal_Filesize = ClsRef_FileCopyInfo.SourceFileSize
                    LngVal_Offset = ClsRef_FileCopyInfo.Offset
                End If
            Catch ex As Exception

            Finally
                'End of EndReadWriteCallback
                Try
                    Dim StateObj As Object = Nothing
                    If ClsRef_FileCopyInfo IsNot Nothing Then
                        StateObj = ClsRef_FileCopyInfo.Obj_Source
                        If Instance_Event_CopyFileEnd IsNot Nothing AndAlso Instance_Event_CopyFileEnd.Count > 0 Then
                            ' Looked up with DestinationFile, which is Nothing for copies started
                            ' by CopyFiles and so matches the entry registered there.
                            Dim ControlEvent As CYRIBEXCopyFileEvents_Private = GetEvents_Event_CopyFile(Instance_Event_CopyFileEnd, ClsRef_FileCopyInfo.SourceFile, ClsRef_FileCopyInfo.DestinationFile)
                            If ControlEvent IsNot Nothing Then
                                If ControlEvent.IntCls_Instance_Event_Handler IsNot Nothing Then
                                    'イベントをhandler（登録）
                                    AddHandler Event_CopyFileEnd, ControlEvent.IntCls_Instance_Event_Handler
                                    'データを置く
                                    Dim EventArg As New CYRIBEXFileCopyEventArgs(LngVal_Filesize, LngVal_Offset, IntVal_EndStyle, StateObj)
                                    ' CopyInfo gives the listener the final CopyErrorStyle array
                                    ' for every destination; its stream references are all Nothing
                                    ' by now.
                                    EventArg.CopyInfo = ClsRef_FileCopyInfo
                                    'イベントを通知
                                    ' A listener's exception is kept here, so its handler is
                                    ' still removed and the run flag still reset.
                                    Try
                                        RaiseEvent Event_CopyFileEnd(Nothing, EventArg)
                                    Catch ex As Exception
                                    End Try
                                    EventArg = Nothing
                                    'イベントの登録を削除する
                                    RemoveHandler Event_CopyFileEnd, ControlEvent.IntCls_Instance_Event_Handler
                                End If
                                ' The entry is removed even when its handler is Nothing, so a
                                ' second end call for the same copy raises nothing; this removal
                                ' is what limits the end notice to one per copy.
                                If Instance_Event_CopyFileEnd IsNot Nothing Then
                                    Instance_Event_CopyFileEnd.Remove(ControlEvent)
                                End If
                            End If
                        End If
                    End If
                    'フラグをfalseする
                    IntCls_CopyFileRun = 0
                Catch ex As Exception

                End Try
            End Try
        End Sub

        ''' <summary>
        ''' GetEvents_Event_CopyFile　コントロール認識コレクションから該当する対象コントロールのコントロール認識クラスを返す
        ''' </summary>
        ''' <param name="List">コントロール認識クラスＡｒｒａｙＬｉｓｔ</param>
        ''' <param name="StrVal_SourcePath">検索するコピー元パス</param>
        ''' <param name="StrVal_Destination">検索するコピー先パス</param>
        ''' <returns>検索できた場合は該当する項目を、それ以外はNothingを返す</returns>
        ''' <remarks></remarks>
        Private Function GetEvents_Event_CopyFile(ByVal List As ArrayList, ByVal StrVal_SourcePath As String, ByVal StrVal_Destination As String) As CYRIBEXCopyFileEvents_Private
            ' Returns Nothing for a Nothing list, for no match or when an item of another type
            ' makes the loop throw.
            Dim getEvents As CYRIBEXCopyFileEvents_Private = Nothing
            Try
                If List IsNot Nothing Then
                    For Each ControlVariant As CYRIBEXCopyFileEvents_Private In List
                        ' Both keys must match under VB string equality, where Nothing equals an
                        ' empty string; with duplicate entries the one added first wins.
                        If ControlVariant.Str_SourceName = StrVal_SourcePath AndAlso
                        ControlVariant.Str_Destinaton = StrVal_Destination Then
                            getEvents = ControlVariant
                            Exit For
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try

            Return getEvents
        End Function

#End Region

#Region "コントロール機能一式"
        ''' <summary>
        ''' コントロールセット機能
        ''' </summary>
        ''' <param name="ClsVal_CopyInfo">コピーファイル情報(コントロールセット列を持つ)</param>
        Public Sub SetControl_CopyFile(ByVal ClsVal_CopyInfo As CYRIBEX_CopyFileInfo)
            Try
                ' Skips this update when one is still running instead of waiting, so the bar may
                ' miss a step; the Finally always clears the flag so an exception cannot freeze
                ' later updates.
                If BlnCls_SetControlCopyFileFlag = False Then
                    Try
                        BlnCls_SetControlCopyFileFlag = True
                        ' Walks every registered display control, because the caller invoked this
                        ' once for the whole list.
                        With ClsVal_CopyInfo.Control.Control
                            For ColCnt As Integer = 0 To .Count - 1
                                With CType(.Item(ColCnt), CYRIBEX_DispControl)
                                    If .Obj_Control IsNot Nothing Then
                                        Select Case .Int_ControlKind
                                            Case CYRIBEX_DispControl_ControlKind.Kind_CYRIBEX, CYRIBEX_DispControl_ControlKind.Kind_Standard
                                                Select Case .Int_ControlStyle
                                                    Case = CYRIBEX_DispControl_Style.ProgressBar
                                                        With CType(.Obj_Control, ProgressBar)
                                                            '終了時
                                                            If ClsVal_CopyInfo.Offset = ClsVal_CopyInfo.SourceFileSize Then
                                                                .Value = .Maximum
                                                            Else
                                                                If .Value < .Maximum Then
                                                                    .Value += 1
                                                                End If
                                                            End If
                                                        End With
                                                    Case = CYRIBEX_DispControl_Style.ChangeText
                                                        Dim StyleVal As CYRIBEX_DispControl_TextStyle = CYRIBEX_DispControl_TextStyle.CopyFile_NotText
                                                        ' StyleVal starts as CopyFile_NotText; only when
                                                        ' GetDisp_Text leaves it changed does one of the
                                                        ' layouts below apply, otherwise the text stays as
                                                        ' it is.
                                                        Dim CopySize_Disp As String = .GetDisp_Text(ClsVal_CopyInfo.Offset, StyleVal)
                                                        Dim FileSize_Disp As String = .GetDisp_Text(ClsVal_CopyInfo.SourceFileSize, StyleVal)
                                                        Select Case StyleVal
                                                            Case = CYRIBEX_DispControl_TextStyle.CopyFile_SourceSizeAndCopySize
                                                                .Obj_Control.Text = .Str_SourceText & .Str_AddBeforeText &
                                                                CopySize_Disp & "/" & FileSize_Disp & .Str_AddAfterText
                                                            Case = CYRIBEX_DispControl_TextStyle.CopyFile_SourceSize
                                                                .Obj_Control.Text = .Str_SourceText & .Str_AddBeforeText &
                                                                FileSize_Disp & .Str_AddAfterText
                                                            Case = CYRIBEX_DispControl_TextStyle.CopyFile_CopySize
                                                                .Obj_Control.Text = .Str_SourceText & .Str_AddBeforeText &
                                                                CopySize_Disp & .Str_AddAfterText
                                                            Case = CYRIBEX_DispControl_TextStyle.CopyFile_Parsent
                                                                ' The percentage is truncated, not rounded: 524288
                                                                ' of 2097152 bytes gives 25, and 2097151 of 2097152
                                                                ' gives 99, so 100 appears only at the end.
                                                                .Obj_Control.Text = .Str_SourceText & .Str_AddBeforeText &
                                                                Fix((ClsVal_CopyInfo.Offset / ClsVal_CopyInfo.SourceFileSize) * 100) & .Str_AddAfterText
                                                        End Select
                                                End Select
                                        End Select
                                    End If
                                End With
                            Next
                        End With
                    Catch ex As Exception

                    Finally
                        BlnCls_SetControlCopyFileFlag = False
                    End Try
                End If
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' APIコピーコントロールセット機能
        ''' </summary>
        ''' <param name="ClsVal_CopyInfo">コピーファイル情報(コントロールセット列を持つ)</param>
        Public Sub SetControl_APICopyFile(ByVal ClsVal_CopyInfo As CYRIBEX_CopyFileInfo)
            Try
                ' Same skip-if-busy guard as SetControl_CopyFile on the same flag, so an update
                ' running in either method makes the other skip.
                If BlnCls_SetControlCopyFileFlag = False Then
                    Try
                        BlnCls_SetControlCopyFileFlag = True
                        With ClsVal_CopyInfo.Control.Control
                            For ColCnt As Integer = 0 To .Count - 1
                                With CType(.Item(ColCnt), CYRIBEX_DispControl)
                                    If .Obj_Control IsNot Nothing Then
                                        Select Case .Int_ControlKind
                                            Case CYRIBEX_DispControl_ControlKind.Kind_CYRIBEX, CYRIBEX_DispControl_ControlKind.Kind_Standard
                                                Select Case .Int_ControlStyle
                                                    Case = CYRIBEX_DispControl_Style.ProgressBar
                                                        With CType(.Obj_Control, ProgressBar)
                                                            '終了時
                                                            If ClsVal_CopyInfo.Offset = ClsVal_CopyInfo.SourceFileSize Then
                                                                .Value = .Maximum
                                                            Else
                                                                'ファイルが大きい場合
                                                                If ClsVal_CopyInfo.SourceFileSize > CType(Integer.MaxValue, Long) Then
                                                                    .Maximum = CInt(ClsVal_CopyInfo.SourceFileSize / 4096)
                                                                    .Value = CInt(ClsVal_CopyInfo.Offset / 4096)
                                                                Else
                                                                    ' Bytes are used directly here; Maximum is set
                                                                    ' before Value on every call so that Value, never
                                                                    ' above the size, fits the range.
                                                                    .Maximum = CInt(ClsVal_CopyInfo.SourceFileSize)
                                                                    .Value = CInt(ClsVal_CopyInfo.Offset)
                                                                End If
                                                            End If
                                                        End With
                                                    Case = CYRIBEX_DispControl_Style.ChangeText
                                                        Dim StyleVal As CYRIBEX_DispControl_TextStyle = CYRIBEX_DispControl_TextStyle.CopyFile_NotText
                                                        Dim CopySize_Disp As String = .GetDisp_Text(ClsVal_CopyInfo.Offset, StyleVal)
                                                        Dim FileSize_Disp As String = .GetDisp_Text(ClsVal_CopyInfo.SourceFileSize, StyleVal)
                                                        Select Case StyleVal
                                                            Case = CYRIBEX_DispControl_TextStyle.CopyFile_SourceSizeAndCopySize
                                                                .Obj_Control.Text = .Str_SourceText & .Str_AddBeforeText &
                                                                CopySize_Disp & "/" & FileSize_Disp & .Str_AddAfterText
                                                            Case = CYRIBEX_DispControl_TextStyle.CopyFile_SourceSize
                                                                .Obj_Control.Text = .Str_SourceText & .Str_AddBeforeText &
                                                                FileSize_Disp & .Str_AddAfterText
                                                            Case = CYRIBEX_DispControl_TextStyle.CopyFile_CopySize
                                                                .Obj_Control.Text = .Str_SourceText & .Str_AddBeforeText &
                                                                CopySize_Disp & .Str_AddAfterText
                                                            Case = CYRIBEX_DispControl_TextStyle.CopyFile_Parsent
                                                                .Obj_Control.Text = .Str_SourceText & .Str_AddBeforeText &
                                                                Fix((ClsVal_CopyInfo.Offset / ClsVal_CopyInfo.SourceFileSize) * 100) & .Str_AddAfterText
                                                        End Select
                                                End Select

                                        End Select

                                    End If
                                End With
                            Next
                        End With
                    Catch ex As Exception

                    Finally
                        BlnCls_SetControlCopyFileFlag = False
                    End Try
                End If
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' コントロール初期化機能
        ''' </summary>
        ''' <param name="ClsVal_CopyInfo">コピーファイル情報(コントロールセット列を持つ)</param>
        Public Sub SetControlInit_CopyFile(ByVal ClsVal_CopyInfo As CYRIBEX_CopyFileInfo)
            Try
                ' Clears the busy flag at the start of each copy so a flag left set by an
                ' interrupted earlier update cannot block this copy's progress.
                BlnCls_SetControlCopyFileFlag = False
                With ClsVal_CopyInfo.Control.Control
                    For ColCnt As Integer = 0 To .Count - 1
                        With CType(.Item(ColCnt), CYRIBEX_DispControl)
                            If .Obj_Control IsNot Nothing Then
                                Select Case .Int_ControlKind
                                    Case CYRIBEX_DispControl_ControlKind.Kind_CYRIBEX, CYRIBEX_DispControl_ControlKind.Kind_Standard
                                        Select Case .Int_ControlStyle
                                            Case = CYRIBEX_DispControl_Style.ProgressBar
                                                ' Minimum and Value go back to 0 first, so a bar
                                                ' reused from an earlier copy starts empty.
                                                With CType(.Obj_Control, ProgressBar)
                                                    .Minimum = 0
                                                    .Value = 0
                                                    ' Without DataBuff the bar counts bytes, capped at
                                                    ' Integer.MaxValue; with DataBuff it counts chunks,
                                                    ' matching the one step per chunk of
                                                    ' SetControl_CopyFile.
                                                    If ClsVal_CopyInfo.DataBuff Is Nothing Then
                                                        If Integer.MaxValue < ClsVal_CopyInfo.SourceFileSize Then
                                                            .Maximum = Integer.MaxValue
                                                        Else
                                                            .Maximum = CInt(ClsVal_CopyInfo.SourceFileSize)
                                                        End If
                                                    Else
                                                        ' CInt rounds half to even before Fix, and the +1
                                                        ' covers a partial last chunk. Example: 3774873
                                                        ' bytes over 1048576 is about 3.6, giving 4 and
                                                        ' Maximum 5; four chunks step to 1, 2, 3, and the
                                                        ' last sets 5.
                                                        .Maximum = Fix(CInt(ClsVal_CopyInfo.SourceFileSize / ClsVal_CopyInfo.DataBuff.Length)) + 1
                                                    End If
                                                End With
                                            Case = CYRIBEX_DispControl_Style.ChangeText
                                                ' Text controls are reset to their base
                                                ' Str_SourceText before the first chunk arrives.
                                                .Obj_Control.Text = .Str_SourceText
                                        End Select
                                End Select
                            End If
                        End With
                    Next
                End With
            Catch ex As Exception

            End Try
        End Sub
#End Region

    End Class
#End Region

End Class
