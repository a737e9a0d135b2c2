' Groups file helpers: a folder deleter, event data for a compare step, and a text-file writer
' with a line counter. Folder deletion is driven by a file and folder enumeration that calls back
' once per file, once per folder and once at the end. Each per-item callback raises an event whose
' handler can set DeleteStop; that latches a stop flag, tells the enumeration to stop and records
' UserStop, which the final event reports. The text part opens a StreamWriter over a shared
' FileStream and counts lines by scanning raw bytes for the encoded newline, carrying a partial
' newline from one read into the next. Most methods wrap their work in Try blocks that swallow
' exceptions, so failure shows only as a False or zero result or as a skipped step.
Partial Public Class CYRIBEXFile
    Implements System.IDisposable

    Partial Public Class CYRIBEXDeleteFolder
        Implements System.IDisposable

        ''' <summary>
        ''' Raised once per run from DeleteFolder_EndCallBack, carrying no path and the final end
        ''' style.
        ''' </summary>
        Public Event Event_DeleteFolderEnd As DCopy9.CYRIBEXFile.CYRIBEXDeleteFolder.DeleteFolderEventHandler

        ''' <summary>
        ''' Attaches Ev to the per-file event and keeps it in a field so the matching Remove helper
        ''' can detach the same delegate. A Nothing argument is ignored, and a second call
        ''' overwrites the field, so only the most recent delegate can be detached this way.
        ''' </summary>
        Private Sub AddHandler_Event_DeleteFolderOneFile(ByVal Ev As DCopy9.CYRIBEXFile.CYRIBEXDeleteFolder.DeleteFolderEventHandler)
            Try
                If Ev IsNot Nothing Then
                    IntCls_Instance_Event_DeleteFolderOneFile = Ev
                    AddHandler Event_DeleteFolderOneFile, IntCls_Instance_Event_DeleteFolderOneFile
                End If
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Same pattern as the per-file helper, for the per-folder event.
        ''' </summary>
        Private Sub AddHandler_Event_DeleteFolderOneFolder(ByVal Ev As DCopy9.CYRIBEXFile.CYRIBEXDeleteFolder.DeleteFolderEventHandler)
            Try
                If Ev IsNot Nothing Then
                    IntCls_Instance_Event_DeleteFolderOneFolder = Ev
                    AddHandler Event_DeleteFolderOneFolder, IntCls_Instance_Event_DeleteFolderOneFolder
                End If
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Same pattern as the per-file helper, for the end event.
        ''' </summary>
        Private Sub AddHandler_Event_DeleteFolderEnd(ByVal Ev As DCopy9.CYRIBEXFile.CYRIBEXDeleteFolder.DeleteFolderEventHandler)
            Try
                If Ev IsNot Nothing Then
                    IntCls_Instance_Event_DeleteFolderEnd = Ev
                    AddHandler Event_DeleteFolderEnd, IntCls_Instance_Event_DeleteFolderEnd
                End If
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Detaches only the delegate kept by AddHandler_Event_DeleteFolderOneFile and clears the
        ''' field, so a second call does nothing.
        ''' </summary>
        Private Sub RemoveHandler_Event_DeleteFolderOneFile()
            Try
                If IntCls_Instance_Event_DeleteFolderOneFile IsNot Nothing Then
                    RemoveHandler Event_DeleteFolderOneFile, IntCls_Instance_Event_DeleteFolderOneFile
                    IntCls_Instance_Event_DeleteFolderOneFile = Nothing
                End If
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Same as the per-file remover, for the per-folder delegate.
        ''' </summary>
        Private Sub RemoveHandler_Event_DeleteFolderOneFolder()
            Try
                If IntCls_Instance_Event_DeleteFolderOneFolder IsNot Nothing Then
                    RemoveHandler Event_DeleteFolderOneFolder, IntCls_Instance_Event_DeleteFolderOneFolder
                    IntCls_Instance_Event_DeleteFolderOneFolder = Nothing
                End If
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Same as the per-file remover, for the end delegate.
        ''' </summary>
        Private Sub RemoveHandler_Event_DeleteFolderEnd()
            Try
                If IntCls_Instance_Event_DeleteFolderEnd IsNot Nothing Then
                    RemoveHandler Event_DeleteFolderEnd, IntCls_Instance_Event_DeleteFolderEnd
                    IntCls_Instance_Event_DeleteFolderEnd = Nothing
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Called by the enumeration for each file. While no stop has been requested, it raises
        ''' Event_DeleteFolderOneFile with the path and Running, so a handler sees each file before
        ''' it is deleted and can cancel the rest of the run by setting DeleteStop.
        ''' </summary>
        Private Sub DeleteFolder_OneFileCallBack(ByVal sender As Object, ByVal e As DCopy9.CYRIBEXFile.CYRIBEXFileFolderListEventArgs)
            Try
                If Me.BlnCls_StopDeleteFolder = False Then
                    Dim Cls_DEA As New CYRIBEXFile.CYRIBEXDeleteFolder.CYRIBEXDeleteFolderEventArgs(e.AddPath, DCopy9.CYRIBEXFile.CYRIBEXDeleteFolder.CYRIBEXDeleteFolder_EndStyle.Running)
                    RaiseEvent Event_DeleteFolderOneFile(Nothing, Cls_DEA)
                    ' A stop latches BlnCls_StopDeleteFolder, so every later file or folder
                    ' callback goes straight to the Else branch and only asks the enumeration to
                    ' stop again. The file named in this callback is not deleted.
                    If Cls_DEA.DeleteStop = True Then
                        e.SearchStop = True
                        Me.BlnCls_StopDeleteFolder = True
                        IntCls_EndStyle = CYRIBEXFile.CYRIBEXDeleteFolder.CYRIBEXDeleteFolder_EndStyle.UserStop
                    Else
                        ' Any exception from the delete or from a handler is swallowed below, so a
                        ' file that cannot be deleted is passed over without changing the end
                        ' style.
                        Cls_File.DeleteFile(e.AddPath)
                    End If
                    Cls_DEA = Nothing
                Else
                    ' Repeats the stop request for any item the enumeration still delivers after
                    ' an earlier stop.
                    e.SearchStop = True
                    IntCls_EndStyle = CYRIBEXFile.CYRIBEXDeleteFolder.CYRIBEXDeleteFolder_EndStyle.UserStop
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Called for each folder, with the same stop protocol as the file callback; it raises
        ''' Event_DeleteFolderOneFolder before the folder is removed.
        ''' </summary>
        Private Sub DeleteFolder_OneAllFolderCallBack(ByVal sender As Object, ByVal e As DCopy9.CYRIBEXFile.CYRIBEXFileFolderListEventArgs)
            Try
                If Me.BlnCls_StopDeleteFolder = False Then
                    Dim Cls_DEA As New CYRIBEXFile.CYRIBEXDeleteFolder.CYRIBEXDeleteFolderEventArgs(e.AddPath, DCopy9.CYRIBEXFile.CYRIBEXDeleteFolder.CYRIBEXDeleteFolder_EndStyle.Running)
                    RaiseEvent Event_DeleteFolderOneFolder(Nothing, Cls_DEA)
                    If Cls_DEA.DeleteStop = True Then
                        e.SearchStop = True
                        Me.BlnCls_StopDeleteFolder = True
                        IntCls_EndStyle = CYRIBEXFile.CYRIBEXDeleteFolder.CYRIBEXDeleteFolder_EndStyle.UserStop
                    Else
                        Dim BlnLc_Delete As Boolean = True
                        ' Unless BlnCls_RootDelete is set, the starting folder itself is kept.
                        ' Both paths are uppercased, so "C:\Data" and "c:\data" count as the same
                        ' folder, but a trailing separator on only one side makes them differ.
                        If Me.BlnCls_RootDelete = False Then
                            If StrCls_RootFolder.ToUpper = e.AddPath.ToUpper Then
                                BlnLc_Delete = False
                            End If
                        End If
                        If BlnLc_Delete = True Then
                            Dim Cls_FI As New System.IO.DirectoryInfo(e.AddPath)
                            If Cls_FI.Exists Then
                                ' The And yields the read-only bit, which VB treats as True when
                                ' nonzero. Xor then clears that bit; the check must come first
                                ' because Xor on an unset bit would set it.
                                If (Cls_FI.Attributes And System.IO.FileAttributes.ReadOnly) Then
                                    Cls_FI.Attributes = Cls_FI.Attributes Xor System.IO.FileAttributes.ReadOnly
                                End If
                            End If
                            ' DirectoryInfo.Delete without an argument removes only an empty
                            ' folder and throws otherwise. The exception is swallowed, so a folder
                            ' that still holds items stays in place.
                            Cls_FI.Delete()
                        End If
                    End If
                    Cls_DEA = Nothing
                Else
                    e.SearchStop = True
                    IntCls_EndStyle = CYRIBEXFile.CYRIBEXDeleteFolder.CYRIBEXDeleteFolder_EndStyle.UserStop
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Called once when the enumeration finishes. It reports the end style recorded so far
        ''' (UserStop after a stop), with DeleteStop mirroring the stop flag, so a handler can tell
        ''' a stopped run from a finished one.
        ''' </summary>
        Private Sub DeleteFolder_EndCallBack(ByVal sender As Object, ByVal e As DCopy9.CYRIBEXFile.CYRIBEXFileFolderListEventArgs)
            Try
                Dim Cls_DEA As New CYRIBEXFile.CYRIBEXDeleteFolder.CYRIBEXDeleteFolderEventArgs(Nothing, IntCls_EndStyle)
                Cls_DEA.DeleteStop = Me.BlnCls_StopDeleteFolder
                RaiseEvent Event_DeleteFolderEnd(Nothing, Cls_DEA)
                Cls_DEA = Nothing
            Catch ex As Exception
            Finally
                ' Runs in Finally so the enumeration's collections are released even when a
                ' handler of the end event throws.
                If Cls_FileAndFolder_GetList IsNot Nothing Then
                    Cls_FileAndFolder_GetList.Dispose_GetFileList_Collections()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' End style codes carried by CYRIBEXDeleteFolderEventArgs. Per-item events always carry
        ''' Running, and the callbacks here set UserStop when a run is stopped.
        ''' </summary>
        Public Enum CYRIBEXDeleteFolder_EndStyle As Integer
            NoErr = 0
            Running = 1
            ErrStop = 2
            UserStop = 3

            NotDeleteFolder = 6
        End Enum

        ''' <summary>
        ''' Event data for the delete events: the path being handled, an end style, and a DeleteStop
        ''' flag a handler sets to stop the run. The callbacks read that flag back after RaiseEvent
        ''' returns.
        ''' </summary>
        Public Class CYRIBEXDeleteFolderEventArgs
            Inherits EventArgs

            Private Bln_Stop As Boolean = False
            Private StrCls_DeletePath As String = Nothing
            ''' <summary>
            ''' Holds the enum as its integer value; Nothing gives 0, which is NoErr.
            ''' </summary>
            Private IntCls_EndStyle As Integer = Nothing

            Public Sub New(ByVal StrVal_DeleteName As String, ByVal IntVal_EndStyle As CYRIBEXDeleteFolder_EndStyle)
                Try
                    StrCls_DeletePath = StrVal_DeleteName
                    IntCls_EndStyle = IntVal_EndStyle
                Catch ex As Exception
                End Try
            End Sub
            Public ReadOnly Property DeleteName As String
                Get
                    Return StrCls_DeletePath
                End Get
            End Property

            Public ReadOnly Property EndStyle As CYRIBEXDeleteFolder_EndStyle
                Get
                    ' Converts the stored integer back to the enum.
                    Return IntCls_EndStyle
                End Get
            End Property
            Public Property DeleteStop As Boolean
                Get
                    Return Bln_Stop
                End Get
                Set(ByVal Value As Boolean)
                    Bln_Stop = Value
                End Set
            End Property
        End Class

        Public Delegate Sub DeleteFolderEventHandler(ByVal sender As Object, ByVal e As CYRIBEXFile.CYRIBEXDeleteFolder.CYRIBEXDeleteFolderEventArgs)
    End Class

    ''' <summary>
    ''' Event data for a compare step: the source and destination file names, a stop flag a handler
    ''' can set, and an object passed along that a handler can replace.
    ''' </summary>
    Public Class CYRIBEXFileComparerEventArgs
        Inherits EventArgs

        Private BlnCls_Stop As Boolean = False
        Private StrCls_SourceFile As String = Nothing
        Private StrCls_DestinationFile As String = Nothing
        Private ObjCls_Object As Object = Nothing

        ''' <summary>
        ''' Stores the arguments as given with no checks, so either name may be Nothing.
        ''' </summary>
        Public Sub New(ByVal StrVa_SourceFile As String,
                       ByVal StrVal_DestinationFile As String,
                       ByVal ObjVal_Object As Object)
            StrCls_SourceFile = StrVa_SourceFile
            StrCls_DestinationFile = StrVal_DestinationFile
            ObjCls_Object = ObjVal_Object
        End Sub
        Public ReadOnly Property SourceFile As String                   '処理中の原因ファイル名
            Get
                Return StrCls_SourceFile
            End Get
        End Property

        Public ReadOnly Property DestinationFile As String              '処理中の移動先ファイル名
            Get
                Return StrCls_DestinationFile
            End Get
        End Property

        Public Property CheckStop As Boolean                            'true の時に処理を中止する（初期値はfalse）
            Get
                Return BlnCls_Stop
            End Get
            Set(ByVal Value As Boolean)
                BlnCls_Stop = Value
            End Set
        End Property
        ''' <summary>
        ''' Settable, so a handler can swap the object that travels with the event.
        ''' </summary>
        Public Property SenderObject As Object
            Get
                Return ObjCls_Object
            End Get
            Set(ByVal Value As Object)
                ObjCls_Object = Value
            End Set
        End Property
    End Class

    Partial Public Class CYRIBEXTextFile
        Implements System.IDisposable

        ''' <summary>
        ''' Helper used for the file and folder checks below; it is disposed with this object.
        ''' </summary>
        Private Cls_File As New CYRIBEXFile
        ''' <summary>
        ''' Close_Sw closes the writer only while this flag is True.
        ''' </summary>
        Private BlnCls_StreamOpen As Boolean = False
        ''' <summary>
        ''' The FileStream under the writer, kept in its own field so Dispose can release it after
        ''' the writer.
        ''' </summary>
        Private Cls_WFs As IO.FileStream = Nothing
        Private StrCls_FileName As String = Nothing

        ''' <summary>
        ''' Releases the helper first, then the writer (closed, then disposed), then the FileStream,
        ''' so the writer's buffered text reaches the stream before the stream goes away.
        ''' </summary>
        Public Overridable Sub Dispose() Implements System.IDisposable.Dispose
            Try
                If Cls_File IsNot Nothing Then
                    Cls_File.Dispose()
                    Cls_File = Nothing
                End If
                If Cls_Sw IsNot Nothing Then
                    Close_Sw()
                    Dispose_Sw()
                End If
                Dispose_WFs()
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Closes the writer only when the open flag is set and then clears the flag, so repeated
        ''' calls close it at most once.
        ''' </summary>
        Private Sub Close_Sw()
            Try
                If BlnCls_StreamOpen Then
                    If Cls_Sw IsNot Nothing Then
                        Cls_Sw.Close()
                    End If
                    BlnCls_StreamOpen = False
                End If
            Catch ex As Exception
            End Try
        End Sub
        Private Sub Dispose_Sw()
            Try
                If Cls_Sw IsNot Nothing Then
                    Cls_Sw.Dispose()
                    Cls_Sw = Nothing
                End If
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Sets the field to Nothing after disposing, so a second call skips it.
        ''' </summary>
        Private Sub Dispose_WFs()
            Try
                If Cls_WFs IsNot Nothing Then
                    Cls_WFs.Dispose()
                    Cls_WFs = Nothing
                End If
            Catch ex As Exception
            End Try
        End Sub

        Public ReadOnly Property FileName As String
            Get
                Return StrCls_FileName
            End Get
        End Property

        ''' <summary>
        ''' Opens StrVal_FileName for writing with the given encoding and newline string, replacing
        ''' any writer held before. Returns True only when every step succeeds; any exception leaves
        ''' the result False.
        ''' </summary>
        Public Function Open_SWFile(ByVal StrVal_FileName As String, ByVal ClsVal_Encoding As System.Text.Encoding, ByVal StrVal_NewLineCode As String) As Boolean
            Dim BlnLc_Ret As Boolean = False
            Try
                Close_Sw()
                Dispose_Sw()
                Dispose_Sw()
                ' For a new file, the parent folder (as cut off by CutLastPath) is created first,
                ' so the FileStream below does not fail on a missing directory.
                If Cls_File.IsFile(StrVal_FileName) = False Then
                    Dim StrLc_UserPath As String = Cls_File.CutLastPath(StrVal_FileName)
                    If Cls_File.IsFolder(StrLc_UserPath) = False Then Cls_File.CreateFolder(StrLc_UserPath)
                End If
                ' Create truncates an existing file, so a reopened log holds only the new run.
                ' FileShare.ReadWrite lets others read and write at the same time.
                Cls_WFs = New IO.FileStream(StrVal_FileName, IO.FileMode.Create, System.IO.FileAccess.ReadWrite, System.IO.FileShare.ReadWrite)
                ' The NewLine set next decides what WriteLine puts at the end of each line.
                Cls_Sw = New IO.StreamWriter(Cls_WFs, ClsVal_Encoding)
                Cls_Sw.NewLine = StrVal_NewLineCode
                ' FileName reports the path only once the stream and writer are in place.
                StrCls_FileName = StrVal_FileName
                BlnLc_Ret = True
            Catch ex As Exception
            End Try
            Return BlnLc_Ret
        End Function

        ''' <summary>
        ''' Counts lines in a UTF-8 file. Returns 0 when the file is missing or anything fails.
        ''' </summary>
        Public Function GetTotalLineCount(ByVal StrVal_FileName As String) As Long
            Dim LngLc_Ret As Long = New Long
            Try
                ' setCodePagesEncodingProvider is called before each GetEncoding lookup in these
                ' overloads.
                Call setCodePagesEncodingProvider()
                '文字コード UTF-8
                Dim ClsLc_Encode As System.Text.Encoding = System.Text.Encoding.GetEncoding("UTF-8")
                LngLc_Ret = GetTotalLineCount(StrVal_FileName, ClsLc_Encode)
            Catch ex As Exception
            End Try
            Return LngLc_Ret
        End Function
        ''' <summary>
        ''' Same count with the encoding chosen by name. An unknown name throws inside GetEncoding,
        ''' and the count comes back 0.
        ''' </summary>
        Public Function GetTotalLineCount(ByVal StrVal_FileName As String, ByVal StrVal_EncodeingName As String) As Long
            Dim LngLc_Ret As Long = New Long
            Try
                Call setCodePagesEncodingProvider()
                Dim ClsLc_Encode As System.Text.Encoding = System.Text.Encoding.GetEncoding(StrVal_EncodeingName)
                LngLc_Ret = GetTotalLineCount(StrVal_FileName, ClsLc_Encode)
            Catch ex As Exception
            End Try
            Return LngLc_Ret
        End Function
        ''' <summary>
        ''' Same count with the encoding chosen by code page number, with the same 0 result on an
        ''' unknown number.
        ''' </summary>
        Public Function GetTotalLineCount(ByVal StrVal_FileName As String, ByVal IntVal_EncodeCodePage As Integer) As Long
            Dim LngLc_Ret As Long = New Long
            Try
                Call setCodePagesEncodingProvider()
                Dim ClsLc_Encode As System.Text.Encoding = System.Text.Encoding.GetEncoding(IntVal_EncodeCodePage)
                LngLc_Ret = GetTotalLineCount(StrVal_FileName, ClsLc_Encode)
            Catch ex As Exception
            End Try
            Return LngLc_Ret
        End Function
        ''' <summary>
        ''' Counts lines by scanning the file's raw bytes for the newline bytes (Btsr) that
        ''' GetNewLineCode builds from StrVal_NewLineCode and ClsVal_Encoding. It reads in chunks,
        ''' so the file is never held whole. A final line without a newline is counted too, so "a CR
        ''' LF b" gives 2, "a CR LF" gives 1 and an empty file gives 0.
        ''' </summary>
        Public Function GetTotalLineCount(ByVal StrVal_FileName As String, ByVal ClsVal_Encoding As System.Text.Encoding,
                                         Optional ByVal StrVal_NewLineCode As String = Nothing,
                                         Optional ByVal IntVal_OneReadBufferSize As Integer = 4096) As Long

            Dim LngLc_Ret As Long = New Long
            Try
                ' A missing file gives 0 without an exception.
                If Cls_File.IsFile(StrVal_FileName) = False Then Return LngLc_Ret
                '改行コードをバイトストリームに変換
                Dim Btsr() As Byte = Nothing
                Call GetNewLineCode(StrVal_NewLineCode, ClsVal_Encoding, Btsr)
                '読み込み
                Dim Cls_Stream As IO.FileStream = Nothing
                ' The size from GetOneReadBuffSize is kept in IntLc_ReadBuffSize2 as the base for
                ' every round, because IntLc_ReadBuffSize itself is grown by one on some rounds.
                Dim IntLc_ReadBuffSize As Integer = GetOneReadBuffSize(IntVal_OneReadBufferSize)
                Dim IntLc_ReadBuffSize2 As Integer = IntLc_ReadBuffSize
                ' Number of bytes at the end of the last chunk that matched the start of the
                ' newline and were held back; 0 means nothing is carried.
                Dim IntLc_ChkBuffSize As Integer = 0
                ' True when bytes after the last newline seen so far form an unterminated line,
                ' which is counted at the end.
                Dim BlnLc_LastDataNotChk As Boolean = False
                Try
                    Cls_Stream = New System.IO.FileStream(StrVal_FileName, IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read)

                    Dim Btsr2() As Byte
                    Dim IntLc_ReadPos As Integer
                    Dim IntLc_Rt As Integer
                    Do
                        Btsr2 = Nothing
                        IntLc_ReadBuffSize = IntLc_ReadBuffSize2
                        ' When an odd number of bytes is carried, one extra byte is read, so
                        ' IntLc_ReadPos keeps the parity of the base size. With a 4096 base and 1
                        ' carried byte, 4097 bytes are read into a 4098-byte buffer.
                        If IntLc_ChkBuffSize Mod 2 = 1 Then
                            IntLc_ReadBuffSize += 1
                        End If
                        ' The buffer holds the carried bytes first, then the new read, which
                        ' starts at offset IntLc_ChkBuffSize.
                        IntLc_ReadPos = IntLc_ReadBuffSize + IntLc_ChkBuffSize
                        ReDim Btsr2(IntLc_ReadPos - 1)
                        IntLc_Rt = Cls_Stream.Read(Btsr2, IntLc_ChkBuffSize, IntLc_ReadBuffSize)

                        '改行コードチェックの為、前回のファイル終端と今回先頭の改行コードを結合
                        Select Case IntLc_ChkBuffSize
                            ' The carried bytes equal the first bytes of the newline, so they are
                            ' rebuilt from Btsr rather than kept from the old buffer.
                            Case 1
                                Btsr2(0) = Btsr(0)
                            Case 2
                                Btsr2(0) = Btsr(0)
                                Btsr2(1) = Btsr(1)
                            Case 3
                                Btsr2(0) = Btsr(0)
                                Btsr2(1) = Btsr(1)
                                Btsr2(2) = Btsr(2)
                            Case 4
                                Btsr2(0) = Btsr(0)
                                Btsr2(1) = Btsr(1)
                                Btsr2(2) = Btsr(2)
                                Btsr2(3) = Btsr(3)
                            Case Else   '0
                                'なし
                        End Select
                        ' A read shorter than the newline still holds part of the last line.
                        If IntLc_Rt > 0 OrElse IntLc_ChkBuffSize > 0 Then
                            IntLc_ChkBuffSize = 0
                            '改行途中になっているかチェック
                            Select Case Btsr.Length
                                Case 1
                                    If Btsr2(IntLc_ReadPos - 1) = Btsr(0) Then IntLc_ChkBuffSize = 1
                                Case 2
                                    If Btsr2(IntLc_ReadPos - 2) = Btsr(0) AndAlso Btsr2(IntLc_ReadPos - 1) = Btsr(1) Then
                                        IntLc_ChkBuffSize = 2
                                    ElseIf Btsr2(IntLc_ReadPos - 1) = Btsr(0) Then
                                        IntLc_ChkBuffSize = 1
                                    End If
                                ' For a 4-byte newline, only carries of 4, 3 or 2 bytes are
                                ' checked; a single matching last byte is not carried.
                                Case 4
                                    If Btsr2(IntLc_ReadPos - 4) = Btsr(0) AndAlso Btsr2(IntLc_ReadPos - 3) = Btsr(1) AndAlso Btsr2(IntLc_ReadPos - 2) = Btsr(2) AndAlso Btsr2(IntLc_ReadPos - 1) = Btsr(3) Then
                                        IntLc_ChkBuffSize = 4
                                    ElseIf Btsr2(IntLc_ReadPos - 3) = Btsr(0) AndAlso Btsr2(IntLc_ReadPos - 2) = Btsr(1) AndAlso Btsr2(IntLc_ReadPos - 1) = Btsr(2) Then
                                        IntLc_ChkBuffSize = 3
                                    ElseIf Btsr2(IntLc_ReadPos - 2) = Btsr(0) AndAlso Btsr2(IntLc_ReadPos - 1) = Btsr(1) Then
                                        IntLc_ChkBuffSize = 2
                                    End If
                            End Select
                            '余ったところをカット
                            If IntLc_ChkBuffSize <> 0 Then
                                ' Drops the held-back bytes from this round's scan; they come back
                                ' at the front of the next buffer.
                                ReDim Preserve Btsr2(IntLc_ReadPos - IntLc_ChkBuffSize - 1)
                            End If

                            ' On a short read, keeps only the bytes actually filled: the
                            ' carried-in bytes (IntLc_ReadPos minus IntLc_ReadBuffSize) plus
                            ' IntLc_Rt. For the bytes "a CR LF b", IntLc_Rt is 4 and the buffer
                            ' becomes those 4 bytes.
                            If IntLc_Rt < IntLc_ReadBuffSize Then
                                '余ったところをカット
                                ReDim Preserve Btsr2(IntLc_Rt + (IntLc_ReadPos - IntLc_ReadBuffSize) - 1)
                            End If

                            Dim IntLc_Pos As Integer = 0
                            ' Last start index at which a whole newline still fits; for a 4-byte
                            ' buffer and a 2-byte newline it is 2.
                            Dim IntLc_Len As Integer = Btsr2.Length - 1 - (Btsr.Length - 1)
                            Select Case Btsr.Length
                                Case 1
                                    ' Each newline byte adds one and clears the pending mark; any
                                    ' other byte sets it.
                                    Do While IntLc_Pos <= IntLc_Len
                                        If Btsr2(IntLc_Pos) = Btsr(0) Then
                                            '改行あり
                                            BlnLc_LastDataNotChk = False
                                            LngLc_Ret += 1
                                        Else
                                            '最終行は改行が無い場合があるため
                                            BlnLc_LastDataNotChk = True
                                        End If
                                        IntLc_Pos += 1
                                    Loop
                                Case 2
                                    Do While IntLc_Pos <= IntLc_Len
                                        ' After a match, the position also skips the second
                                        ' newline byte. Tracing "a CR LF b": index 0 sets the
                                        ' mark, index 1 matches, so the count becomes 1 and the
                                        ' position jumps to 3, ending the loop. The check below
                                        ' then sees byte 3 unscanned and sets the mark again,
                                        ' giving 2 at the end.
                                        If Btsr2(IntLc_Pos) = Btsr(0) AndAlso Btsr2(IntLc_Pos + 1) = Btsr(1) Then
                                            '改行あり
                                            BlnLc_LastDataNotChk = False
                                            LngLc_Ret += 1
                                            IntLc_Pos += 1
                                        Else
                                            '最終行は改行が無い場合があるため
                                            BlnLc_LastDataNotChk = True
                                        End If
                                        IntLc_Pos += 1
                                    Loop
                                Case 4
                                    Do While IntLc_Pos <= IntLc_Len
                                        If Btsr2(IntLc_Pos) = Btsr(0) AndAlso Btsr2(IntLc_Pos + 1) = Btsr(1) AndAlso
                                            Btsr2(IntLc_Pos + 2) = Btsr(2) AndAlso Btsr2(IntLc_Pos + 3) = Btsr(3) Then
                                            '改行あり
                                            BlnLc_LastDataNotChk = False
                                            LngLc_Ret += 1
                                            ' Together with the increment below, this moves past
                                            ' all four newline bytes.
                                            IntLc_Pos += 3
                                        Else
                                            '最終行は改行が無い場合があるため
                                            BlnLc_LastDataNotChk = True
                                        End If
                                        IntLc_Pos += 1
                                    Loop
                            End Select
                            ' Bytes after the last place a whole newline fits are not scanned;
                            ' they belong to a last line without a newline.
                            If IntLc_Pos < Btsr2.Length Then BlnLc_LastDataNotChk = True

                        End If

                        ' The loop ends on the first read that returns fewer bytes than requested.
                        ' A full read loops again, even if the next read then returns 0 bytes.
                        If IntLc_Rt < IntLc_ReadBuffSize Then
                            Exit Do
                        End If
                    Loop

                    ' Adds the final line that had no newline after it.
                    If BlnLc_LastDataNotChk = True Then LngLc_Ret += 1
                    Cls_Stream.Close()
                Catch ex As Exception
                Finally
                    ' Runs in Finally so the file handle is released even when the scan throws.
                    If Cls_Stream IsNot Nothing Then
                        Cls_Stream.Dispose()
                        Cls_Stream = Nothing
                    End If
                End Try
            Catch ex As Exception
            End Try
            Return LngLc_Ret
        End Function


        ''' <summary>
        ''' Passes UTF-8, no newline string and a 4096-byte buffer to the five-argument overload.
        ''' Returns 0 if anything throws.
        ''' </summary>
        Public Function DeleteStartLineCount(ByVal StrVal_FileName As String, ByVal LngVal_CutLineCount As Long) As Long
            Dim LngLc_Ret As Long = New Long
            Try
                Call setCodePagesEncodingProvider()
                '文字コード UTF-8
                Dim ClsLc_Encode As System.Text.Encoding = System.Text.Encoding.GetEncoding("UTF-8")
                LngLc_Ret = DeleteStartLineCount(StrVal_FileName, LngVal_CutLineCount, ClsLc_Encode, Nothing, 4096)
            Catch ex As Exception
            End Try
            Return LngLc_Ret
        End Function
        ''' <summary>
        ''' Same as the UTF-8 overload, with the encoding chosen by name; an unknown name gives 0.
        ''' </summary>
        Public Function DeleteStartLineCount(ByVal StrVal_FileName As String, ByVal LngVal_CutLineCount As Long, ByVal StrVal_EncodeingName As String) As Long
            Dim LngLc_Ret As Long = New Long
            Try
                Call setCodePagesEncodingProvider()
                Dim ClsLc_Encode As System.Text.Encoding = System.Text.Encoding.GetEncoding(StrVal_EncodeingName)
                LngLc_Ret = DeleteStartLineCount(StrVal_FileName, LngVal_CutLineCount, ClsLc_Encode, Nothing, 4096)
            Catch ex As Exception
            End Try
            Return LngLc_Ret
        End Function
        ''' <summary>
        ''' Same as the UTF-8 overload, with the encoding chosen by code page number; an unknown
        ''' number gives 0.
        ''' </summary>
        Public Function DeleteStartLineCount(ByVal StrVal_FileName As String, ByVal LngVal_CutLineCount As Long, ByVal IntVal_EncodeCodePage As Integer) As Long
            Dim LngLc_Ret As Long = New Long
            Try
                Call setCodePagesEncodingProvider()
                Dim ClsLc_Encode As System.Text.Encoding = System.Text.Encoding.GetEncoding(IntVal_EncodeCodePage)
                LngLc_Ret = DeleteStartLineCount(StrVal_FileName, LngVal_CutLineCount, ClsLc_Encode, Nothing, 4096)
            Catch ex As Exception
            End Try
            Return LngLc_Ret
        End Function

    End Class

End Class
