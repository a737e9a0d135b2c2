' Copies files and reports their progress for the nested CYRIBEXCopyFile class, with its stream
' callbacks and API helpers kept here. The stream path chains asynchronous calls: a finished read
' starts a write, and a finished write optionally reads the bytes back and compares them. It then
' advances the offset, updates the display and listeners, and starts the next read, until a
' zero-byte read, an error or a stop request hands the copy info to EndReadWriteCallback.
' CopyProgressHandler and IsEqualAPIFile write the shared Cls_API_FileCopyInfo and feed it to the
' same display and event code. Dispose and any listener that sets SearchStop raise the stop flag
' BlnCls_StopCopyFile, which these paths check, and display updates go through Form.Invoke so they
' run on the control's thread.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.FileIO
Imports System.Runtime.InteropServices

Partial Public Class CYRIBEXFile
    Implements IDisposable

    Partial Public Class CYRIBEXCopyFile
        Implements IDisposable

        ''' <summary>
        ''' Compare flag that EndReadCallback checks to require the read-back stream
        ''' FS_DestinationRead before writing; the compare steps in EndWriteCallback and
        ''' EndReadsCallback read the CopyCompare of the copy info instead.
        ''' </summary>
        Dim BlnCls_CopyCompare As Boolean
        ''' <summary>
        ''' Read by IsEqualAPIFile: with False, a name of 260 or more characters after
        ''' GetRunFileName makes the comparison return False without opening anything.
        ''' </summary>
        Dim BlnCls_UseMAXPATH As Boolean '256文字以上のパスに対応
        ''' <summary>
        ''' Progress state for the API-driven copy and the comparison. CopyProgressHandler and
        ''' IsEqualAPIFile write SourceFileSize and Offset into it, and the whole object is passed
        ''' to SetControl_APICopyFile. Its SourceFile and DestinationFile pick the listener to
        ''' notify.
        ''' </summary>
        Dim Cls_API_FileCopyInfo As CYRIBEX_CopyFileInfo

        ''' <summary>
        ''' 260文字以上のパスに対応する。Trueのとき長いパスは\\?\形式で開き、Falseのときはコピーしない
        ''' </summary>
        Public Property UseMAXPATH() As Boolean
            Get
                Return BlnCls_UseMAXPATH
            End Get
            Set(ByVal Value As Boolean)
                BlnCls_UseMAXPATH = Value
            End Set
        End Property

        ''' <summary>
        ''' コピー時に書き込んだ内容をコピー先から読み直してコピー元と比較する（次のCopyFilesから有効）
        ''' </summary>
        Public Property CopyCompare() As Boolean
            Get
                Return BlnCls_CopyCompare
            End Get
            Set(ByVal Value As Boolean)
                BlnCls_CopyCompare = Value
            End Set
        End Property

        ''' <summary>
        ''' 破棄。コピー中なら次の書き込みで中止させる（終了イベントはコピー側で通知される）
        ''' </summary>
        Public Overridable Sub Dispose() Implements IDisposable.Dispose
            Try
                ' Setting the stop flag first means CopyProgressHandler answers PROGRESS_CANCEL on
                ' its next call, IsEqualAPIFile stops after its current chunk, and
                ' EndWriteCallback ends the stream chain with UserStop instead of starting another
                ' read.
                BlnCls_StopCopyFile = True
                ' Detaches the stored handlers of both events; every failure in the body is
                ' swallowed, so Dispose itself does not throw.
                RemoveHandler_Event_CopyFileDataWrite()
                RemoveHandler_Event_CopyFileEnd()
                ' Cls_File is cleared after disposal, so a second Dispose skips it.
                If Cls_File IsNot Nothing Then
                    Cls_File.Dispose()
                    Cls_File = Nothing
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Progress callback whose parameters match the CopyFileEx progress routine: total is the
        ''' whole size and transferred the bytes done so far. Only those two values and the stop
        ''' flag affect what it does; the other arguments are ignored.
        ''' </summary>
        Private Function CopyProgressHandler(ByVal total As Long, ByVal transferred As Long,
                                ByVal streamSize As Long,
                                ByVal StreamByteTrans As Long,
                                ByVal dwStreamNumber As UInteger,
                                ByVal reason As CYRIBEX_CopyProgressCallbackReason,
                                ByVal hSourceFile As IntPtr,
                                ByVal hDestinationFile As IntPtr,
                                ByVal lpData As IntPtr) As CYRIBEX_CopyProgressResult
            ' Default answer; an exception anywhere below leaves it at continue, so a failing
            ' display or listener does not cancel the copy by itself.
            Dim StrVal_Result As CYRIBEX_CopyProgressResult = CYRIBEX_CopyProgressResult.PROGRESS_CONTINUE

            ' The Do block runs once because of the Exit Do at its end and only serves as a scope
            ' for the Try.
            Do
                Try

                    ' Pumps pending window messages so the form can repaint and handle input
                    ' between progress calls.
                    System.Windows.Forms.Application.DoEvents()

                    Try
                        ' Example: for a 10,000-byte file with 4,096 bytes done, SourceFileSize
                        ' becomes 10000 and Offset 4096 before the display is refreshed.
                        Cls_API_FileCopyInfo.SourceFileSize = total
                        Cls_API_FileCopyInfo.Offset = transferred

                        If Cls_API_FileCopyInfo.Control IsNot Nothing Then
                            If Cls_API_FileCopyInfo.Control.Control.Count > 0 Then
                                With Cls_API_FileCopyInfo.Control.Control
                                    For Count As Integer = 0 To .Count - 1
                                        With CType(.Item(Count), CYRIBEX_DispControl)
                                            Select Case .Int_ControlKind
                                                Case CYRIBEX_DispControl_ControlKind.TypeProgress,
                                                     CYRIBEX_DispControl_ControlKind.TypeLabel
                                                    If .Obj_Control IsNot Nothing Then
                                                        ' Only the first progress or label control that has
                                                        ' an object triggers the refresh.
                                                        ' SetControl_APICopyFile receives the whole info on
                                                        ' that control's form thread, and Invoke waits for
                                                        ' it before continuing. Exit For limits this to one
                                                        ' Invoke.
                                                        CType(.Obj_Control, Control).Parent.FindForm.Invoke(
                                                            New SetControlCopyFileHandler(AddressOf SetControl_APICopyFile),
                                                                New Object() {Cls_API_FileCopyInfo})
                                                        Exit For
                                                    End If
                                            End Select
                                        End With
                                    Next
                                End With
                            End If
                        End If
                    Catch ex As Exception

                    End Try

                    ' The listener list holds entries keyed by source and destination;
                    ' GetEvents_Event_CopyFile looks up the entry for the current pair.
                    If Instance_Event_CopyFileDataWrite IsNot Nothing Then
                        If Instance_Event_CopyFileDataWrite.Count > 0 Then
                            Dim CYRIBEXCopyFileEvents_Private As CYRIBEXCopyFileEvents_Private = GetEvents_Event_CopyFile(Instance_Event_CopyFileDataWrite, Cls_API_FileCopyInfo.SourceFile, Cls_API_FileCopyInfo.DestinationFile)
                            If CYRIBEXCopyFileEvents_Private IsNot Nothing Then
                                If CYRIBEXCopyFileEvents_Private.IntCls_Instance_Event_Handler IsNot Nothing Then
                                    ' The handler is attached just around RaiseEvent and detached
                                    ' afterwards, so this path does not leave it attached after
                                    ' the call.
                                    AddHandler Event_CopyFileDataWrite, CYRIBEXCopyFileEvents_Private.IntCls_Instance_Event_Handler
                                    Try
                                        Dim EventArgs As CYRIBEXFileCopyEventArgs
                                        EventArgs = New CYRIBEXFileCopyEventArgs(Cls_API_FileCopyInfo.SourceFileSize, Cls_API_FileCopyInfo.Offset, CYRIBEXFileCopy_EndStyle.Running, Cls_API_FileCopyInfo.Obj_Source)

                                        RaiseEvent Event_CopyFileDataWrite(Nothing, EventArgs)
                                        ' A listener cancels by setting SearchStop; the flag is
                                        ' shared, so this also stops later chunks of
                                        ' IsEqualAPIFile and the stream chain.
                                        If EventArgs.SearchStop = True Then
                                            BlnCls_StopCopyFile = True
                                        End If
                                        EventArgs = Nothing
                                    Catch ex As Exception

                                    End Try
                                    ' Runs even when the listener throws, because the Catch above
                                    ' has already swallowed the exception.
                                    RemoveHandler Event_CopyFileDataWrite, CYRIBEXCopyFileEvents_Private.IntCls_Instance_Event_Handler
                                End If
                            End If
                        End If
                    End If

                    ' Checked after the listener, so a stop set by Dispose or by this very event
                    ' cancels the copy on this call.
                    If BlnCls_StopCopyFile = True Then
                        StrVal_Result = CYRIBEX_CopyProgressResult.PROGRESS_CANCEL '検索停止時は即止める
                    End If

                Catch ex As Exception

                End Try
                Exit Do
            Loop

            CopyProgressHandler = StrVal_Result
        End Function

        ''' <summary>
        ''' Helper instance used by IsEqualAPIFile for name resolution, find data and size
        ''' arithmetic; Dispose disposes and clears it.
        ''' </summary>
        Dim Cls_File As CYRIBEXFile

        ''' <summary>
        ''' ファイルサイズを比較する
        ''' </summary>
        ''' <param name="StrVal_FileName1">ファイル名</param>
        ''' <param name="StrVal_FileName2">ファイル名</param>
        ''' <returns>True：ファイルサイズが一致、Flase：一致しないかエラー</returns>
        Private Function IsEqualAPIFile(ByVal StrVal_FileName1 As String, ByVal StrVal_FileName2 As String) As Boolean
            ' Only two paths set this True: both sizes are zero, or every chunk was read and
            ' matched. Every Exit Try before that leaves it False.
            Dim BlnVal_Result As Boolean = False

            ' Two native handles, one per file, preset to -1 so Finally closes only real handles;
            ' CreateFileW also returns -1 on failure, so a failed open is skipped too.
            Dim Lng64_FS() As IntPtr = Nothing

            Try
                Dim typdata() As FindDataW = Nothing
                ReDim typdata(1)
                Dim StrVal_FS(1) As String  'Ver9.0.1.3より、パス名の「"」を外した文字列を保持する
                ReDim Lng64_FS(1)
                Dim Lng64_FSSize1 As Long
                Dim Lng64_FSSize2 As Long

                Dim Count As Integer

                For Count = 0 To UBound(Lng64_FS)
                    Lng64_FS(Count) = CType(-1, IntPtr)
                Next

                StrVal_FS(0) = StrVal_FileName1
                StrVal_FS(1) = StrVal_FileName2

                For Count = 0 To 1

                    ' An empty or missing name ends the comparison with False.
                    If String.IsNullOrEmpty(StrVal_FS(Count)) = True Then
                        Exit Try
                    End If

                    ' The name is resolved by GetRunFileName first, so the length limit applies to
                    ' the resolved form.
                    StrVal_FS(Count) = Cls_File.GetRunFileName(StrVal_FS(Count))
                    If StrVal_FS(Count).Length >= 260 AndAlso BlnCls_UseMAXPATH = False Then    'CYRIBEX_API_MAX_PATH
                        'API以外の文字制限を越えているときは失敗を返す
                        Exit Try
                    End If

                    ' The name is then converted for the API and looked up with GetFindDataInfo; a
                    ' Nothing result ends with False before any file is opened.
                    StrVal_FS(Count) = Cls_File.GetAPIFilePath(StrVal_FS(Count), False)
                    typdata(Count) = Cls_File.GetFindDataInfo(StrVal_FS(Count), False)
                    If typdata(Count) Is Nothing = True Then
                        Exit Try
                    End If
                Next Count

                'API 情報から計算
                Lng64_FSSize1 = Cls_File.GetFileSize(typdata(0).nFileSizeLow, typdata(0).nFileSizeHigh)
                Lng64_FSSize2 = Cls_File.GetFileSize(typdata(1).nFileSizeLow, typdata(1).nFileSizeHigh)

                ' Sizes are combined from the low and high 32-bit parts of the find data, so files
                ' of different sizes return False without reading any content.
                If Lng64_FSSize1 <> Lng64_FSSize2 Then
                    Exit Try
                End If

                ' Two empty files are equal without being opened; this check also keeps the read
                ' loop from starting at zero.
                If Lng64_FSSize1 = 0 Then
                    BlnVal_Result = True    '両者サイズなし
                    Exit Try
                End If

                ' Both files are compared in 4096-byte chunks, with new buffers allocated on each
                ' pass.
                Dim LngVal_ReadSize As Integer = 4096

                ' Handles are opened only after the size check passed.
                Lng64_FS(0) = CYRIBEXFile.CreateFileW(StrVal_FS(0), Int32.MinValue, 1, IntPtr.Zero, 3, &H2000000, IntPtr.Zero)
                Lng64_FS(1) = CYRIBEXFile.CreateFileW(StrVal_FS(1), Int32.MinValue, 1, IntPtr.Zero, 3, &H2000000, IntPtr.Zero)

                Try
                    ' Example with two 10,000-byte files: chunks of 4096, 4096 and 1808 bytes
                    ' leave 5904, 1808 and 0 bytes remaining, and the next pass sees 0 and returns
                    ' True. The loop repeats while no stop is requested, or when nothing remains.
                    ' A stop raised during the last chunk still yields True, but a stop with bytes
                    ' left ends with False.
                    Do
                        If Lng64_FSSize1 = 0 Then
                            BlnVal_Result = True    '両者サイズなし
                            Exit Do
                        ElseIf Lng64_FSSize1 < 0 Then
                            Exit Do 'エラーのとき無限ループに入る場合がある
                        End If

                        Dim Byt_Read(LngVal_ReadSize - 1) As Byte   '読み込みバッファを確保

                        Dim IntVal_MaxReadSize As Integer = Byt_Read.Length
                        Dim IntVal_Read As Integer = 0

                        '一致読み込み

                        CYRIBEXFile.ReadFile(Lng64_FS(0), Byt_Read, IntVal_MaxReadSize, IntVal_Read, IntPtr.Zero)


                        Dim Byt_W_Read(LngVal_ReadSize - 1) As Byte   '読み込みバッファを確保
                        Dim IntVal_W_MaxReadSize As Integer = Byt_W_Read.Length
                        Dim IntVal_W_Read As Integer = 0

                        CYRIBEXFile.ReadFile(Lng64_FS(1), Byt_W_Read, IntVal_W_MaxReadSize, IntVal_W_Read, IntPtr.Zero)

                        ' A short read on either side ends the comparison with False.
                        If IntVal_Read <> IntVal_W_Read Then
                            'サイズ異常
                            Exit Do
                        End If

                        If IntVal_Read = 0 Then
                            '読み込めない
                            Exit Do
                        End If

                        ' memcmp compares exactly IntVal_Read bytes, so a final partial chunk is
                        ' compared only over the bytes actually read.
                        If CYRIBEXFile.memcmp(Byt_Read, Byt_W_Read, CType(IntVal_Read, System.UIntPtr)) <> 0 Then
                            Exit Do
                        End If

                        ' The remaining count drives both the loop end and the progress offset
                        ' below.
                        Lng64_FSSize1 = Lng64_FSSize1 - IntVal_Read

                        Try

                            ' Progress for the comparison: SourceFileSize is the full size and
                            ' Offset the bytes matched so far, e.g. 4096 of 10000 after the first
                            ' chunk.
                            Cls_API_FileCopyInfo.SourceFileSize = Lng64_FSSize2
                            Cls_API_FileCopyInfo.Offset = Lng64_FSSize2 - Lng64_FSSize1

                            If Cls_API_FileCopyInfo.Control IsNot Nothing Then
                                If Cls_API_FileCopyInfo.Control.Control.Count > 0 Then
                                    With Cls_API_FileCopyInfo.Control.Control
                                        For CtlCount As Integer = 0 To .Count - 1
                                            With CType(.Item(CtlCount), CYRIBEX_DispControl)
                                                Select Case .Int_ControlKind
                                                    Case CYRIBEX_DispControl_ControlKind.TypeProgress,
                                                         CYRIBEX_DispControl_ControlKind.TypeLabel
                                                        If .Obj_Control IsNot Nothing Then
                                                            CType(.Obj_Control, Control).Parent.FindForm.Invoke(
                                                                New SetControlCopyFileHandler(AddressOf SetControl_APICopyFile),
                                                                    New Object() {Cls_API_FileCopyInfo})
                                                            Exit For
                                                        End If
                                                End Select
                                            End With
                                        Next
                                    End With
                                End If
                            End If
                        Catch ex As Exception

                        End Try

                        If Instance_Event_CopyFileDataWrite IsNot Nothing Then
                            If Instance_Event_CopyFileDataWrite.Count > 0 Then
                                ' Same listener lookup, temporary attach and SearchStop handling
                                ' as in CopyProgressHandler, so a listener can stop the comparison
                                ' between chunks.
                                Dim CYRIBEXCopyFileEvents_Private As CYRIBEXCopyFileEvents_Private = GetEvents_Event_CopyFile(Instance_Event_CopyFileDataWrite, Cls_API_FileCopyInfo.SourceFile, Cls_API_FileCopyInfo.DestinationFile)
                                If CYRIBEXCopyFileEvents_Private IsNot Nothing Then
                                    If CYRIBEXCopyFileEvents_Private.IntCls_Instance_Event_Handler IsNot Nothing Then
                                        AddHandler Event_CopyFileDataWrite, CYRIBEXCopyFileEvents_Private.IntCls_Instance_Event_Handler
                                        Try
                                            Dim EventArgs As CYRIBEXFileCopyEventArgs
                                            EventArgs = New CYRIBEXFileCopyEventArgs(Cls_API_FileCopyInfo.SourceFileSize, Cls_API_FileCopyInfo.Offset, CYRIBEXFileCopy_EndStyle.Running, Cls_API_FileCopyInfo.Obj_Source)

                                            RaiseEvent Event_CopyFileDataWrite(Nothing, EventArgs)
                                            If EventArgs.SearchStop = True Then
                                                BlnCls_StopCopyFile = True
                                            End If
                                            EventArgs = Nothing
                                        Catch ex As Exception

                                        End Try
                                        RemoveHandler Event_CopyFileDataWrite, CYRIBEXCopyFileEvents_Private.IntCls_Instance_Event_Handler
                                    End If
                                End If
                            End If
                        End If

                    Loop While BlnCls_StopCopyFile = False OrElse Lng64_FSSize1 = 0
                Catch ex As Exception

                End Try

            Catch ex As Exception

            Finally

                ' Runs on every exit path, including each Exit Try, and resets each closed handle
                ' to -1.
                For Count As Integer = 0 To UBound(Lng64_FS)
                    If Lng64_FS(Count) <> CType(-1, IntPtr) Then
                        Try
                            CYRIBEXFile.CloseHandle(Lng64_FS(Count))
                            Lng64_FS(Count) = CType(-1, IntPtr)
                        Catch ex As System.Exception
                        End Try
                    End If
                Next
            End Try
            IsEqualAPIFile = BlnVal_Result
        End Function

        ''' <summary>
        ''' Shows the initial display state before a copy by sending a dummy info to
        ''' SetControlInit_CopyFile on the form thread of the first progress or label control. It
        ''' returns True whenever nothing throws, including when Val_Control is Nothing and nothing
        ''' is shown.
        ''' </summary>
        Public Function SetControl_Init(ByVal Val_Control As CYRIBEX_Asynchronization_DispControl) As Boolean
            Dim RBln_Return As Boolean = False
            Try
                Dim CopyFileInfo As CYRIBEX_CopyFileInfo = New CYRIBEX_CopyFileInfo()
                With CopyFileInfo
                    'SetControlCopyFile内で、0Byteのファイルのときファイルサイズの確認を行うため、1を指定
                    ReDim .DataBuff(0)
                    .MaxReadSize = 1
                    .SourceFileSize = 1

                    If Val_Control IsNot Nothing Then
                        .Control = Val_Control
                        For Each Item As CYRIBEX_DispControl In .Control.Control
                            Select Case Item.Int_ControlKind
                                Case CYRIBEX_DispControl_ControlKind.TypeProgress,
                                     CYRIBEX_DispControl_ControlKind.TypeLabel
                                    ' Invoke is synchronous, so the display is initialised before
                                    ' SetControl_Init returns.
                                    CType(Item.Obj_Control, Control).Parent.FindForm.Invoke(
                                        New SetControlCopyFileHandler(AddressOf SetControlInit_CopyFile), CopyFileInfo)
                                    Exit For
                            End Select
                        Next
                    End If
                End With
                RBln_Return = True
            Catch ex As Exception

            End Try
            Return RBln_Return
        End Function

#Region "共有変数・定数"

        ''' <summary>
        ''' Stop request shared by the API progress callback, IsEqualAPIFile and the stream
        ''' callbacks. It is set by Dispose, and CopyProgressHandler and IsEqualAPIFile also set it
        ''' when a listener returns SearchStop.
        ''' </summary>
        Dim BlnCls_StopCopyFile As Boolean

#End Region

#Region "Event CopyFileWrite"
        ''' <summary>
        ''' Raised for each chunk written or compared. Listeners receive the size, offset, the
        ''' Running style and the source object, and can cancel through SearchStop.
        ''' </summary>
        Public Event Event_CopyFileDataWrite As FileCopyEventHandler
        ''' <summary>
        ''' Detaches the single stored handler, if any, and clears it, so a repeated call does
        ''' nothing.
        ''' </summary>
        Private Sub RemoveHandler_Event_CopyFileDataWrite()
            Try
                If IntCls_Instance_Event_CopyFileDataWrite IsNot Nothing Then
                    RemoveHandler Event_CopyFileDataWrite, IntCls_Instance_Event_CopyFileDataWrite
                    IntCls_Instance_Event_CopyFileDataWrite = Nothing
                End If
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Handler stored for Event_CopyFileDataWrite; RemoveHandler_Event_CopyFileDataWrite
        ''' detaches and clears it.
        ''' </summary>
        Dim IntCls_Instance_Event_CopyFileDataWrite As FileCopyEventHandler
        ''' <summary>
        ''' このイベントのイベントハンドラ
        ''' </summary>
        Dim Instance_Event_CopyFileDataWrite As System.Collections.ArrayList
#End Region

#Region "Event CopyFileEnd"
        ''' <summary>
        ''' Finish event; Dispose detaches its stored handler through
        ''' RemoveHandler_Event_CopyFileEnd.
        ''' </summary>
        Public Event Event_CopyFileEnd As FileCopyEventHandler
        ''' <summary>
        ''' Same detach-and-clear pattern, applied to the finish event's stored handler.
        ''' </summary>
        Private Sub RemoveHandler_Event_CopyFileEnd()
            Try
                If IntCls_Instance_Event_CopyFileEnd IsNot Nothing Then
                    RemoveHandler Event_CopyFileEnd, IntCls_Instance_Event_CopyFileEnd
                    IntCls_Instance_Event_CopyFileEnd = Nothing
                End If
            Catch ex As Exception

            End Try
        End Sub
        Dim IntCls_Instance_Event_CopyFileEnd As FileCopyEventHandler
#End Region

        ''' <summary>
        ''' Read completion for the single-destination stream copy. A zero-byte read means the
        ''' source is exhausted and ends the copy with NoErr. Otherwise the same buffer and byte
        ''' count are written asynchronously, and EndWriteCallback continues the chain. Whenever the
        ''' chain does not continue, Finally calls EndReadWriteCallback from here.
        ''' </summary>
        Private Sub EndReadCallback(ByVal Ar As IAsyncResult)
            Dim BlnVal_CallEndOfRead As Boolean = False

            Dim Cls_CopyFileInfo As CYRIBEX_CopyFileInfo = Nothing
            Dim ErrStyle As CYRIBEXFileCopy_EndStyle = CYRIBEXFileCopy_EndStyle.NoErr
            Try
                ' The copy info travels as AsyncState through every Begin/End pair, so all
                ' per-copy state lives in it rather than in the class.
                Cls_CopyFileInfo = CType(Ar.AsyncState, CYRIBEX_CopyFileInfo)

                'Read終了
                Cls_CopyFileInfo.Lng_ReadSize = Cls_CopyFileInfo.FS_Source.EndRead(Ar)
                Try
                    If Cls_CopyFileInfo.Lng_ReadSize = 0 Then
                        'Nop Read終了
                        BlnVal_CallEndOfRead = True
                    Else
                        With Cls_CopyFileInfo
                            ' A missing destination, or a missing read-back stream while
                            ' comparing, stops with ErrStop before any byte of this chunk is
                            ' written.
                            If .FS_Destination Is Nothing Then
                                'コピー先ファイルを開けていない
                                BlnVal_CallEndOfRead = True
                                ErrStyle = CYRIBEXFileCopy_EndStyle.ErrStop
                                Exit Try
                            End If

                            If BlnCls_CopyCompare = True AndAlso .FS_DestinationRead Is Nothing Then
                                'コピー先ファイルを開けていない
                                BlnVal_CallEndOfRead = True
                                ErrStyle = CYRIBEXFileCopy_EndStyle.ErrStop
                                Exit Try
                            End If

                            '書き込み処理開始

                            .FS_Destination.BeginWrite(.DataBuff, 0, .Lng_ReadSize, AddressOf EndWriteCallback, Cls_CopyFileInfo)
                        End With
                    End If
                Catch ex As Exception
                    ' Failure to start the write ends the copy here, because no write callback
                    ' will follow.
                    BlnVal_CallEndOfRead = True
                    ErrStyle = CYRIBEXFileCopy_EndStyle.ErrStop
                End Try

            Catch ex As Exception
                BlnVal_CallEndOfRead = True
                ErrStyle = CYRIBEXFileCopy_EndStyle.ErrStop
            Finally
                If BlnVal_CallEndOfRead = True Then
                    Call EndReadWriteCallback(Cls_CopyFileInfo, ErrStyle)
                End If
            End Try
        End Sub
        ''' <summary>
        ''' Read completion for copying one source to several destinations. Destinations from index
        ''' 1 up are written synchronously, each optionally flushed, read back and compared. Index 0
        ''' is written asynchronously, and EndWritesCallback continues the chain. A failure marks
        ''' the affected CopyErrorStyle entries STYLE_NOTCOPY and ends the copy through
        ''' EndReadWriteCallback in Finally.
        ''' </summary>
        Private Sub EndReadsCallback(ByVal Ar As IAsyncResult)
            Dim BlnVal_CallEndOfRead As Boolean = False

            Dim Cls_CopyFileInfo As CYRIBEX_CopyFileInfo = Nothing
            Dim ErrStyle As CYRIBEXFileCopy_EndStyle = CYRIBEXFileCopy_EndStyle.NoErr
            Try
                Cls_CopyFileInfo = CType(Ar.AsyncState, CYRIBEX_CopyFileInfo)

                'Read終了
                Cls_CopyFileInfo.Lng_ReadSize = Cls_CopyFileInfo.FS_Source.EndRead(Ar)
                Try
                    If Cls_CopyFileInfo.Lng_ReadSize = 0 Then
                        'Nop Read終了
                        BlnVal_CallEndOfRead = True
                    Else
                        '正常Read

                        With Cls_CopyFileInfo
                            ' Example with three destinations and a 100-byte read: entries 1 and 2
                            ' are written here in order, then entry 0 gets a BeginWrite of the
                            ' same 100 bytes.
                            Dim ReadSize As Integer = CInt(.Lng_ReadSize)

                            'マルチプル
                            'Method1)Multiple files,create size
                            For Count As Integer = 1 To .FS_Destinations.Length - 1
                                ' A missing destination stream marks only its own entry
                                ' STYLE_NOTCOPY and stops the chain, but the loop still writes the
                                ' remaining destinations.
                                If .FS_Destinations(Count) Is Nothing = False Then
                                    Try
                                        .FS_Destinations(Count).Write(.DataBuff, 0, ReadSize)
                                        If .CopyCompare = True Then
                                            ' Flush(True) pushes the written bytes to disk before
                                            ' the read-back stream reads the same range.
                                            .FS_Destinations(Count).Flush(True)
                                            '比較
                                            Dim TmpByte(ReadSize - 1) As Byte
                                            ' FS_DestinationReads(Count) advances in step with its
                                            ' write stream, so each read-back covers the chunk
                                            ' just written.
                                            Dim TmpReadSize As Integer = .FS_DestinationReads(Count).Read(TmpByte, 0, TmpByte.Length)
                                            If TmpReadSize = .Lng_ReadSize Then
                                                ' A content mismatch marks every destination
                                                ' STYLE_NOTCOPY, unlike the short read below, which
                                                ' marks only this one.
                                                If CYRIBEXFile.memcmp(TmpByte, .DataBuff, CType(TmpReadSize, System.UIntPtr)) <> 0 Then
                                                    '比較失敗
                                                    For CopyErrorStyleCount As Integer = 0 To .CopyErrorStyle.Length - 1
                                                        .CopyErrorStyle(CopyErrorStyleCount) = CYRIBEX_FILECOPY_ERROR_STYLE.STYLE_NOTCOPY
                                                    Next CopyErrorStyleCount
                                                    BlnVal_CallEndOfRead = True
                                                    ErrStyle = CYRIBEXFileCopy_EndStyle.ErrStop
                                                    ' Exit Sub still passes through Finally, so
                                                    ' EndReadWriteCallback is called with ErrStop.
                                                    Exit Sub
                                                End If
                                            Else
                                                '読み直しが足りない時は比較失敗として終了する
                                                .CopyErrorStyle(Count) = CYRIBEX_FILECOPY_ERROR_STYLE.STYLE_NOTCOPY
                                                BlnVal_CallEndOfRead = True
                                                ErrStyle = CYRIBEXFileCopy_EndStyle.ErrStop
                                                Exit Sub
                                            End If
                                        End If
                                        Continue For
                                    Catch ex As Exception
                                        ' A write or compare exception marks only this destination
                                        ' and lets the loop go on to the next.
                                        .CopyErrorStyle(Count) = CYRIBEX_FILECOPY_ERROR_STYLE.STYLE_NOTCOPY
                                        BlnVal_CallEndOfRead = True
                                        ErrStyle = CYRIBEXFileCopy_EndStyle.ErrStop
                                    End Try
                                Else
                                    .CopyErrorStyle(Count) = CYRIBEX_FILECOPY_ERROR_STYLE.STYLE_NOTCOPY
                                    BlnVal_CallEndOfRead = True
                                    ErrStyle = CYRIBEXFileCopy_EndStyle.ErrStop
                                End If
                            Next Count


                            Try
                                ' After an error above the chain ends here, so no write is left pending.
                                If BlnVal_CallEndOfRead = False Then .FS_Destinations(0).BeginWrite(.DataBuff, 0, ReadSize, AddressOf EndWritesCallback, Cls_CopyFileInfo)
                            Catch ex As Exception
                                ' A BeginWrite failure marks only destination 0 and ends the copy,
                                ' since EndWritesCallback will not run.
                                .CopyErrorStyle(0) = CYRIBEX_FILECOPY_ERROR_STYLE.STYLE_NOTCOPY
                                BlnVal_CallEndOfRead = True
                                ErrStyle = CYRIBEXFileCopy_EndStyle.ErrStop
                            End Try

                        End With
                    End If
                Catch ex As Exception
                    BlnVal_CallEndOfRead = True
                    ErrStyle = CYRIBEXFileCopy_EndStyle.ErrStop
                End Try

            Catch ex As Exception

                'エラーがあった
                With Cls_CopyFileInfo
                    ' An error outside the inner handlers, such as in EndRead, marks all
                    ' destinations as not copied.
                    For CopyErrorStyleCount As Integer = 0 To .CopyErrorStyle.Length - 1
                        .CopyErrorStyle(CopyErrorStyleCount) = CYRIBEX_FILECOPY_ERROR_STYLE.STYLE_NOTCOPY
                    Next CopyErrorStyleCount
                End With

                BlnVal_CallEndOfRead = True
                ErrStyle = CYRIBEXFileCopy_EndStyle.ErrStop
            Finally
                ' A successful BeginWrite leaves the flag False, so the next callback takes over
                ' the copy instead of this one ending it.
                If BlnVal_CallEndOfRead = True Then
                    Call EndReadWriteCallback(Cls_CopyFileInfo, ErrStyle)
                End If
            End Try
        End Sub
        ''' <summary>
        ''' Write completion for the single-destination chain. It verifies the chunk when comparing,
        ''' advances Offset, refreshes the display and notifies listeners. It then either starts the
        ''' next read into the same buffer or ends the copy with ErrStop or UserStop.
        ''' </summary>
        Private Sub EndWriteCallback(ByVal Ar As IAsyncResult)
            Dim BlnVal_CallEndOfRead As Boolean = False

            Dim Cls_CopyFileInfo As CYRIBEX_CopyFileInfo = Nothing
            Dim ErrStyle As CYRIBEXFileCopy_EndStyle = CYRIBEXFileCopy_EndStyle.NoErr
            Try
                Cls_CopyFileInfo = CType(Ar.AsyncState, CYRIBEX_CopyFileInfo)
                'Write終了
                Cls_CopyFileInfo.FS_Destination.EndWrite(Ar)

                '比較
                Dim BlnVal_CopyCompareOK As Boolean = True
                If Cls_CopyFileInfo.CopyCompare = True Then
                    ' Flushing to disk first lets the separate read-back stream see the chunk just
                    ' written.
                    Cls_CopyFileInfo.FS_Destination.Flush(True)

                    ' While comparing, the chunk counts as good only if the read-back returns
                    ' Lng_ReadSize bytes and memcmp finds them equal.
                    BlnVal_CopyCompareOK = False

                    'OSのキャッシュから読み込んで比較するため、必ず成功する
                    Dim Byt_W_Read(CInt(Cls_CopyFileInfo.Lng_ReadSize - 1)) As Byte
                    Dim LngVal_W_Read As Integer = Cls_CopyFileInfo.FS_DestinationRead.Read(Byt_W_Read, 0, Byt_W_Read.Length)
                    If LngVal_W_Read = Cls_CopyFileInfo.Lng_ReadSize Then
                        'サイズが異なる場合、比較はエラーとする
                        If CYRIBEXFile.memcmp(Byt_W_Read, Cls_CopyFileInfo.DataBuff, CType(LngVal_W_Read, System.UIntPtr)) = 0 Then
                            BlnVal_CopyCompareOK = True
                        End If
                    End If
                End If

                ' Separates a user stop (UserStop, from a listener or the shared flag) from an
                ' error stop.
                Dim BlnVal_CancelWrite As Boolean = False
                Try
                    If BlnVal_CopyCompareOK = False Then
                        '操作中断
                        BlnVal_CallEndOfRead = True
                        ErrStyle = CYRIBEXFileCopy_EndStyle.ErrStop
                        Exit Try
                    End If

                    'Write処理完了
                    With Cls_CopyFileInfo
                        ' Offset advances only after a completed and verified write. Example:
                        ' MaxReadSize 64 and a 100-byte source give reads of 64 and 36 and Offsets
                        ' of 64 and 100, then a zero-byte read in EndReadCallback finishes with
                        ' NoErr.
                        .Offset += .Lng_ReadSize    'オフセット更新(書き込み完了分)

                        Try
                            If .Control IsNot Nothing Then
                                If .Control.Control.Count > 0 Then
                                    With .Control.Control
                                        For Count As Integer = 0 To .Count - 1
                                            With CType(.Item(Count), CYRIBEX_DispControl)
                                                Select Case .Int_ControlKind
                                                    Case CYRIBEX_DispControl_ControlKind.TypeProgress,
                                                         CYRIBEX_DispControl_ControlKind.TypeLabel
                                                        If .Obj_Control IsNot Nothing Then
                                                            ' SetControl_CopyFile runs on the form thread with
                                                            ' the whole info, and Invoke waits for it before the
                                                            ' event below is raised.
                                                            CType(.Obj_Control, Control).Parent.FindForm.Invoke(
                                                                New SetControlCopyFileHandler(AddressOf SetControl_CopyFile),
                                                                    New Object() {Cls_CopyFileInfo})
                                                            Exit For
                                                        End If
                                                End Select
                                            End With
                                        Next
                                    End With
                                End If
                            End If
                        Catch ex As Exception

                        End Try

                        If Instance_Event_CopyFileDataWrite IsNot Nothing Then
                            If Instance_Event_CopyFileDataWrite.Count > 0 Then
                                Dim CYRIBEXCopyFileEvents_Private As CYRIBEXCopyFileEvents_Private = GetEvents_Event_CopyFile(Instance_Event_CopyFileDataWrite, Cls_CopyFileInfo.SourceFile, Cls_CopyFileInfo.DestinationFile)
                                If CYRIBEXCopyFileEvents_Private IsNot Nothing Then
                                    If CYRIBEXCopyFileEvents_Private.IntCls_Instance_Event_Handler IsNot Nothing Then
                                        AddHandler Event_CopyFileDataWrite, CYRIBEXCopyFileEvents_Private.IntCls_Instance_Event_Handler
                                        Try
                                            Dim EventArgs As CYRIBEXFileCopyEventArgs
                                            EventArgs = New CYRIBEXFileCopyEventArgs(Cls_CopyFileInfo.SourceFileSize, Cls_CopyFileInfo.Offset, CYRIBEXFileCopy_EndStyle.Running, Cls_CopyFileInfo.Obj_Source)

                                            RaiseEvent Event_CopyFileDataWrite(Nothing, EventArgs)
                                            If EventArgs.SearchStop = True Then
                                                ' A listener stop is reported as UserStop and
                                                ' prevents the next read; unlike the API paths, this
                                                ' path leaves the shared flag unchanged.
                                                BlnVal_CancelWrite = True   'Stopであることを伝える
                                                ErrStyle = CYRIBEXFileCopy_EndStyle.UserStop
                                            End If
                                            EventArgs = Nothing
                                        Catch ex As Exception

                                        End Try
                                        RemoveHandler Event_CopyFileDataWrite, CYRIBEXCopyFileEvents_Private.IntCls_Instance_Event_Handler
                                    End If
                                End If
                            End If
                        End If

                        ' The shared flag covers Dispose and stops requested through the API
                        ' paths, and also ends the chain with UserStop.
                        If BlnCls_StopCopyFile = True Then
                            'Stop
                            BlnVal_CancelWrite = True   'Stopであることを伝える
                            ErrStyle = CYRIBEXFileCopy_EndStyle.UserStop
                        End If

                        If BlnVal_CancelWrite = False Then
                            '次の読み込みを開始
                            If .FS_Source Is Nothing Then
                                'コピー元を開けていない
                                BlnVal_CallEndOfRead = True
                                ErrStyle = CYRIBEXFileCopy_EndStyle.ErrStop
                            Else
                                ' Reuses DataBuff for up to MaxReadSize bytes, since this chunk's
                                ' write has already finished.
                                .FS_Source.BeginRead(.DataBuff, 0, .MaxReadSize, AddressOf EndReadCallback, Cls_CopyFileInfo)
                            End If
                        Else
                            '中止
                            BlnVal_CallEndOfRead = True
                        End If
                    End With

                Catch ex As Exception
                    ' Any exception while advancing ends the chain with ErrStop.
                    BlnVal_CallEndOfRead = True
                    ErrStyle = CYRIBEXFileCopy_EndStyle.ErrStop
                End Try
            Catch ex As Exception
                BlnVal_CallEndOfRead = True
                ErrStyle = CYRIBEXFileCopy_EndStyle.ErrStop
            Finally
                ' Runs only when no new read was started, so the chain reaches
                ' EndReadWriteCallback from this callback only when it ends.
                If BlnVal_CallEndOfRead = True Then
                    Call EndReadWriteCallback(Cls_CopyFileInfo, ErrStyle)
                End If
            End Try
        End Sub

    End Class

End Class
