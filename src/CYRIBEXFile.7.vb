' Copies a folder tree file by file and reports progress through events and WinForms display
' controls; it also defines the copy-file event arguments, end-style codes, CopyFileEx flag and
' callback enums, per-copy info and delegates used by that work. CopyFolder resets the run state,
' attaches the caller's handlers, optionally starts a count pass for display totals, and then
' starts a CYRIBEXFile listing whose callbacks drive everything else. Each listed file gets its
' own CYRIBEXCopyFile, gated by a counter against CopySimultaneouslyCount, and the copy-end
' callback classifies the result, updates the shared counters and releases the slot. The listing's
' end callback waits for the counter to reach zero, then fixes the end style, raises the final
' event and detaches handlers. The stop flag, counters and end style are shared by all these
' callbacks and by the public properties.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Security.AccessControl
Imports System.Security.Cryptography

Partial Public Class CYRIBEXFile
    Implements IDisposable


    Partial Public Class CYRIBEXCopyFile
        Implements IDisposable

#Region "Display Control"
        '*************************************************************************************************
        ' 機能　：表示コントロールを完了状態に設定する
        '　　　　　
        ' 引数　：ClsVal_CopyInfo   -   CopyFile Info
        '
        ' 備考　：
        '*************************************************************************************************
        Public Sub SetControlMax_CopyFile(ByVal ClsVal_CopyInfo As CYRIBEX_CopyFileInfo)
            ' Any exception ends the loop and is swallowed, and items after it are left as they
            ' were. Examples are an item that is not a CYRIBEX_DispControl, or a control whose
            ' type does not fit its style. A Control of Nothing on the info ends the call the same
            ' way, with nothing updated.
            Try
                ' Control.Control is read as an ArrayList of CYRIBEX_DispControl entries, one per
                ' control registered for display.
                Dim ArrList_Control As ArrayList = ClsVal_CopyInfo.Control.Control
                ' Walks the list by index; entries whose Obj_Control is Nothing are passed over
                ' without error.
                For IntLoop As Integer = 0 To ArrList_Control.Count - 1
                    Dim Cls_DispControlItem As CYRIBEX_DispControl = CType(ArrList_Control(IntLoop), CYRIBEX_DispControl)
                    If Cls_DispControlItem.Obj_Control IsNot Nothing Then
                        ' Only kinds All and SelectCopyFolder are set to the finished state;
                        ' entries of any other kind keep whatever they showed.
                        Select Case Cls_DispControlItem.Int_ControlKind
                            Case CYRIBEX_DispControl_ControlKind.All, CYRIBEX_DispControl_ControlKind.SelectCopyFolder
                                Select Case Cls_DispControlItem.Int_ControlStyle
                                    Case CYRIBEX_DispControl_Style.ProgressBar
                                        ' Puts the bar into the finished state: 1 of 1.
                                        Dim Ctl_ProgressBar As System.Windows.Forms.ProgressBar = CType(Cls_DispControlItem.Obj_Control, System.Windows.Forms.ProgressBar)
                                        ' Minimum and Value go to 0 before Maximum and Value go to
                                        ' 1, so Value stays inside Minimum..Maximum at every
                                        ' assignment whatever range the bar had before, and the
                                        ' bar ends full.
                                        Ctl_ProgressBar.Minimum = 0
                                        Ctl_ProgressBar.Value = 0
                                        Ctl_ProgressBar.Maximum = 1
                                        Ctl_ProgressBar.Value = 1
                                    Case CYRIBEX_DispControl_Style.ChangeText
                                        ' A text control gets back the Str_SourceText held on its
                                        ' entry.
                                        CType(Cls_DispControlItem.Obj_Control, System.Windows.Forms.Control).Text = Cls_DispControlItem.Str_SourceText
                                End Select
                        End Select
                    End If
                    ' Only drops the local reference; the entry stays in the list.
                    Cls_DispControlItem = Nothing
                Next
            Catch ex As Exception
            End Try
        End Sub
#End Region

#Region " CYRIBEX_CopyFile Event"
        '*************************************************************************************************
        ' クラス名　：CYRIBEX_CopyEventArgs
        '
        ' 機能　：ＣｏｐｙＦｉｌｅ処理をしたときのイベント用のクラス定義
        '　　　　　
        ' 備考　：
        '*************************************************************************************************
        Public Class CYRIBEXFileCopyEventArgs
            Inherits EventArgs

            '*****************************************************************************************
            ' 機能　：クラスの被呼定義
            '　　　　　
            ' 引数　：LngVal_FileSize   -   Source FileSize
            '　　　　LngVal_CopySize   -   Copy FileSize
            '　　　　IntVal_EndStyle   -   End Style
            '         Val_Object        -   Callback Objec
            '
            ' 戻値　：
            '
            ' 備考　：
            '*****************************************************************************************
            Sub New(ByVal LngVal_FileSize As Long, ByVal LngVal_CopySize As Long, ByVal IntVal_EndStyle As CYRIBEXFileCopy_EndStyle, ByVal Val_Object As Object)
                ' Each assignment is a plain field copy; with this overload SkipData keeps its
                ' default False.
                Try
                    ' The enum value is stored in an Integer field and cast back by EndStyle.
                    LngCls_FileSize = LngVal_FileSize
                    LngCls_CopySize = LngVal_CopySize
                    IntCls_EndStyle = IntVal_EndStyle
                    ObjCls_Callback = Val_Object
                Catch ex As Exception
                End Try
            End Sub

            '*****************************************************************************************
            ' 機能　：クラスの被呼定義
            '　　　　　
            ' 引数　：LngVal_FileSize   -   Source FileSize
            '　　　　LngVal_CopySize   -   Copy FileSize
            '         IntVal_EndStyle   -   End Style
            '         Val_Object        -   Callback Objec
            '
            ' 戻値　：
            '
            ' 備考　：
            '*****************************************************************************************
            Sub New(ByVal LngVal_FileSize As Long, ByVal LngVal_CopySize As Long, ByVal IntVal_EndStyle As CYRIBEXFileCopy_EndStyle, ByVal BlnVal_SkipData As Boolean, ByVal Val_Object As Object)
                ' Same as the four-argument overload, plus the skip flag read back through
                ' SkipData.
                Try
                    LngCls_FileSize = LngVal_FileSize
                    LngCls_CopySize = LngVal_CopySize
                    IntCls_EndStyle = IntVal_EndStyle
                    BlnCls_SkipData = BlnVal_SkipData
                    ObjCls_Callback = Val_Object
                Catch ex As Exception
                End Try
            End Sub

#Region "Member Variables"
            'Destination Stopping Flag 
            Private BlnCls_Stop As Boolean = False

            'Source FileSize
            Private LngCls_FileSize As Long = 0

            'Copy FileSize
            Private LngCls_CopySize As Long = 0

            'End Style
            Private IntCls_EndStyle As Integer = 0

            'Callback object
            Private ObjCls_Callback As Object = Nothing

            'Data Skip
            Private BlnCls_SkipData As Boolean = False

            'CopyInfo
            Private ObjCls_CopyInfo As Object = Nothing


#End Region

#Region "Property"
            '*****************************************************************************************
            ' 機能　：Source File Size
            '　　　　　
            ' 引数　：LngVal_FileSize   -   Source FileSize
            '
            ' 備考　：
            '*****************************************************************************************
            Public ReadOnly Property SourceFileSize() As Long
                Get
                    ' Value given to the constructor; there is no setter.
                    Return LngCls_FileSize
                End Get
            End Property

            '*****************************************************************************************
            ' 機能　：Copy File Size
            '　　　　　
            ' 引数　：LngVal_CopySize   -   Copy FileSize
            '
            ' 備考　：
            '*****************************************************************************************
            Public ReadOnly Property CopySize() As Long
                Get
                    ' Value given to the constructor; the class never changes it.
                    Return LngCls_CopySize
                End Get
            End Property

            '*****************************************************************************************
            ' 機能　：End Style
            '　　　　　
            ' 引数　：IntVal_EndStyle   -   End Style
            '
            ' 備考　：
            '*****************************************************************************************
            Public ReadOnly Property EndStyle() As CYRIBEXFileCopy_EndStyle
                Get
                    ' Casts the stored Integer back to the enum; any number the constructor
                    ' received comes back unchanged, even one with no named member.
                    Return CType(IntCls_EndStyle, CYRIBEXFileCopy_EndStyle)
                End Get
            End Property

            '*****************************************************************************************
            ' 機能　：Skip Flag
            '　　　　　
            ' 引数　：Skip Flag
            '
            ' 戻値　：
            '
            ' 備考　：
            '*****************************************************************************************
            Public ReadOnly Property SkipData() As Boolean
                Get
                    ' False unless the five-argument constructor set it.
                    Return BlnCls_SkipData
                End Get
            End Property

            '*****************************************************************************************
            ' 機能　：Callback Object
            '　　　　　
            ' 引数　：ObjVal_Object   -   Callback Object
            '
            ' 戻値　：
            '
            ' 備考　：
            '*****************************************************************************************
            Public Property CallbackObj() As Object
                Get
                    ' CopyFolder_OneFileCallBack passes an Object() of the copier and an existed
                    ' flag here; CopyFolder_FileCopyEndCallBack reads it back.
                    Return ObjCls_Callback
                End Get
                Set(ByVal ObjVal_Object As Object)
                    ' Writable so a folder copy can clear its own bookkeeping before the args
                    ' reach outside handlers.
                    ObjCls_Callback = ObjVal_Object
                End Set
            End Property

            '*****************************************************************************************
            ' 機能　：SearchStop 属性
            '　　　　　
            ' 引数　：SearchStop
            '
            ' 戻値　：
            '
            ' 備考　：
            '*****************************************************************************************
            Public Property SearchStop() As Boolean
                Get
                    ' Handlers set this to True to ask for a stop;
                    ' CopyFolder_FileDataWriteCallBack reads it after its own event and also sets
                    ' it when the folder copy is stopping.
                    Return BlnCls_Stop
                End Get
                Set(ByVal Value As Boolean)
                    ' Plain flag; nothing here resets it once set.
                    BlnCls_Stop = Value
                End Set
            End Property

            '*****************************************************************************************
            ' 機能　：CopyInfo 属性
            '　　　　　
            ' 引数　：CopyInfo
            '
            ' 戻値　：
            '
            ' 備考　：
            '*****************************************************************************************
            Public Property CopyInfo() As Object
                Get
                    ' Untyped slot with no constructor parameter; it is filled only through this
                    ' property.
                    Return ObjCls_CopyInfo
                End Get
                Set(ByVal Value As Object)
                    ' Stores the reference as given; no type check is made.
                    ObjCls_CopyInfo = Value
                End Set
            End Property

#End Region

        End Class

        '*************************************************************************************************
        ' ＣｏｐｙＦｉｌｅイベント定義
        '*************************************************************************************************
        Public Delegate Sub FileCopyEventHandler(ByVal sender As System.Object, ByVal e As CYRIBEXFileCopyEventArgs)

#End Region


#Region "CopyFile Enumerations"

        '*************************************************************************************************
        ' 列挙定数　：CopyErrorStyle
        '
        ' 機能　：操作処理の戻り値
        '　　　　　
        ' 備考　：
        '*************************************************************************************************
        Public Enum CYRIBEXFileCopy_EndStyle As Integer
            ''' <summary>
            ''' NoErr is the only value that counts as success; every other member names why a copy
            ''' ended or that it is still running.
            ''' </summary>
            NoErr = 0            'コピーが終了しました
            ''' <summary>
            ''' Running is also the style given to the per-file and per-folder notices raised while
            ''' a folder copy is still in progress.
            ''' </summary>
            Running = 1          'コピー中です
            ''' <summary>
            ''' CopyFolder_FileCopyEndCallBack and CopyFolder set ErrStop only while the end style
            ''' is still NoErr, so a reason recorded earlier is kept.
            ''' </summary>
            ErrStop = 2          'エラーが発生しました
            UserStop = 3         '中止しました
            NotFreeSpace = 4     '空き容量がありません
            NotSourceFile = 5    'ファイルがありません
            NotSourceFolder = 6  'ディレクトリがありません
            ''' <summary>
            ''' GetEndStyleMsg has no case for this member or the next one, so both get its
            ''' unknown-error message.
            ''' </summary>
            DestinationOverMaxPath = 7  'コピー先のパスがMAXパス長を超えています。
            NotReadSourceFile = 8 'コピー元ファイルが読み込めません。

            '呼び出し側で使う別名
            STYLE_NORMAL_END = NoErr            '正常終了
            ''' <summary>
            ''' The aliases share numbers with the members above, so a Select Case on NoErr also
            ''' matches STYLE_NORMAL_END and STYLE_EndPattern_Succeed.
            ''' </summary>
            STYLE_EndPattern_Succeed = NoErr    'コピー成功（この値のときだけ成功）
            STYLE_COPY_STOP = UserStop          '中止
        End Enum

        '*************************************************************************************************
        ' 列挙定数　：CYRIBEX_CopyFileFlags
        '
        ' 機能　：API CopyFileEx Flags
        '　　　　　
        ' 備考　：http://www.pinvoke.net/default.aspx/kernel32.copyfileex
        '*************************************************************************************************
        Private Enum CYRIBEX_CopyFileFlags As UInteger
            ''' <summary>
            ''' Bit values for the dwCopyFlags argument of the Windows CopyFileEx call; they can be
            ''' combined with Or, and FAIL_IF_EXISTS makes the call fail when the destination
            ''' already exists.
            ''' </summary>
            COPY_FILE_FAIL_IF_EXISTS = &H1
            COPY_FILE_RESTARTABLE = &H2
            COPY_FILE_OPEN_SOURCE_FOR_WRITE = &H4
            COPY_FILE_ALLOW_DECRYPTED_DESTINATION = &H8
        End Enum

        '*************************************************************************************************
        ' 列挙定数　：CYRIBEX_CopyProgressResult
        '
        ' 機能　：API Progress Result
        '　　　　　
        ' 備考　：http://www.pinvoke.net/default.aspx/Enums/CopyFileEx.Flags.html
        '*************************************************************************************************
        Private Enum CYRIBEX_CopyProgressResult As UInteger
            ''' <summary>
            ''' Values a progress routine returns to CopyFileEx: continue, cancel the copy and
            ''' delete the partial destination, stop so the copy can be restarted, or continue
            ''' without further callbacks.
            ''' </summary>
            PROGRESS_CONTINUE = 0
            PROGRESS_CANCEL = 1
            PROGRESS_STOP = 2
            PROGRESS_QUIET = 3
        End Enum

        '*************************************************************************************************
        ' 列挙定数　：CYRIBEX_CopyProgressCallbackReason
        '
        ' 機能　：API Progress CallbackReason
        '　　　　　
        ' 備考　：http://www.pinvoke.net/default.aspx/Enums/CopyFileEx.Flags.html
        '*************************************************************************************************
        Private Enum CYRIBEX_CopyProgressCallbackReason As UInteger
            ''' <summary>
            ''' Reason codes CopyFileEx passes to the progress routine: a block of data was written,
            ''' or a new stream of the file is starting.
            ''' </summary>
            CALLBACK_CHUNK_FINISHED = &H0
            CALLBACK_STREAM_SWITCH = &H1
        End Enum

#End Region

#Region "CopyFile Class"

        ''' <summary>
        ''' Mutable state for one copy operation: the source, either a single destination or an
        ''' array of destinations, their open streams, the read buffer and position, and the display
        ''' controls; all fields are public, so whoever holds the object shares them.
        ''' </summary>
        Public Class CYRIBEX_CopyFileInfo
            'Source File
            Public SourceFile As String = Nothing

            'Destination File
            Public DestinationFile As String = Nothing

            'Destination Files
            Public DestinationFiles() As String = Nothing

            'Source File Stream
            Public FS_Source As FileStream = Nothing

            'Destination File Stream
            Public FS_Destination As FileStream = Nothing

            'Destination File Stream
            Public FS_DestinationRead As FileStream = Nothing

            'Destination Files Stream
            Public FS_Destinations() As FileStream = Nothing

            'Destination Files Stream
            Public FS_DestinationReads() As FileStream = Nothing

            'コピー先のファイルとコピー元のファイルが重複した時のエラー処理
            Public CopyErrorStyle() As CYRIBEX_FILECOPY_ERROR_STYLE = Nothing

            'Copy Compare
            Public CopyCompare As Boolean = False

            'Read Data Buffer
            Public DataBuff() As Byte = Nothing

            'Read Size
            Public Lng_ReadSize As Long = -1

            'Offset Size
            Public Offset As Long = 0

            'Read Max Size
            Public MaxReadSize As Integer = 64

            'Source File Size
            Public SourceFileSize As Long = 0

            'Display Control Object
            Public Control As CYRIBEX_Asynchronization_DispControl = Nothing

            'Source Directory Info
            Public Obj_Source As Object = Nothing

        End Class


        'Source Directory Event
        Public Class CYRIBEXCopyFileEvents_Private

            'Event Handler
            Public IntCls_Instance_Event_Handler As FileCopyEventHandler = Nothing

            'SourceName
            Public Str_SourceName As String = Nothing

            'Destinaton
            Public Str_Destinaton As String = Nothing

        End Class


#End Region

#Region "CopyFile Delegate"

        ''' <summary>
        ''' Its signature matches SetControlMax_CopyFile, so that method can be wrapped in this
        ''' delegate.
        ''' </summary>
        Public Delegate Sub SetControlCopyFileHandler(ByVal Val_FileCopyInfo As CYRIBEX_CopyFileInfo)

        ''' <summary>
        ''' Managed form of the CopyFileEx progress callback; the Long parameters carry the 64-bit
        ''' byte counts and the return value tells the API whether to go on, cancel, stop or go
        ''' quiet.
        ''' </summary>
        Private Delegate Function CopyProgressRoutine(ByVal TotalFileSize As Long, _
                               ByVal TotalBytesTransferred As Long, _
                               ByVal StreamSize As Long, _
                               ByVal StreamBytesTransferred As Long, _
                               ByVal dwStreamNumber As UInteger, _
                               ByVal dwCallbackReason As CYRIBEX_CopyProgressCallbackReason, _
                               ByVal hSourceFile As IntPtr, _
                               ByVal hDestinationFile As IntPtr, _
                               ByVal lpData As IntPtr) As CYRIBEX_CopyProgressResult

#End Region

    End Class


    '<Summary>
    'Copy Folder Class
    '</Summary>
    Partial Public Class CYRIBEXCopyFolder
        Implements IDisposable

#Region "Member Variables"
        'Create Folder Style
        Private IntCls_CreateFolderStyle As CYRIBEX_CREATE_FOLDER_STYLE = CYRIBEX_CREATE_FOLDER_STYLE.CreateAll

        'OverWrite
        Private BlnCls_OverWrite As Boolean = True

        'OverWriteReadOnly
        Private BlnCls_OverWriteReadOnly As Boolean = True

        'OverWriteFileErrSkip
        Private BlnCls_OverWriteFileErrSkip As Boolean = False

        'CopyErrorSkipNoStop
        Private BlnCls_CopyErrorSkipNoStop As Boolean = False

        'CopyCompare
        Private BlnCls_CopyCompare As Boolean = False

        'Copy Folder Run Flag
        Private IntCls_CopyFolderRun As CYRIBEX_File_Run_Style = CYRIBEX_File_Run_Style.NotRunning

        'Stopping Flag 
        Private BlnCls_StopCopyFolder As Boolean = False

        'CYRIBEXFile
        Private Cls_File As CYRIBEXFile = New CYRIBEXFile

        'Target Folder
        Private Cls_FileAndFolder_GetList As CYRIBEXFile = Nothing

        'Target Folder Count
        Private Cls_FileAndFolder_GetListFolderCount As CYRIBEXFile = Nothing

        'Display Control Object
        Private Cls_DispControl As CYRIBEX_Asynchronization_DispControl = Nothing

        'CopyFolder Source Root Folder
        Private StrCls_CopyFolder_Source_RootFolder As String

        'CopyFolder Source Root Folder Length
        Private IntCls_CopyFolder_Source_RootFolderLength As Integer

        'CopyFolder Destination Root Folder
        Private StrCls_CopyFolder_Destination_RootFolder As String

        'CopyFolder Destination Root Folder Length
        Private IntCls_CopyFolder_Destination_RootFolderLength As Integer

        'ファイルのコピーでカウントする
        Public IntCls_CopyFolder_CopyFileCounter As Integer = 0

        'Copy_Simultaneously Counter
        Public IntCls_CopyFolder_Copy_SimultaneouslyCounter As Integer = 1

        'Copy_Waite Flag
        Public BlnCls_CopyFolder_WaiteCopyFile As Boolean = False

        'CheckWaiteTime
        Public IntCls_CopyFolder_CheckWaiteTime As Integer = 1

        '終了スタイル
        Public IntCls_CopyFolder_EndStyle As CYRIBEXCopyFile.CYRIBEXFileCopy_EndStyle = CYRIBEXCopyFile.CYRIBEXFileCopy_EndStyle.NoErr

        'ALL FIle Count
        Public IntCls_AllFileCount As Integer

        'Copy File Count
        Public IntCls_CopyFileCount As Integer

        'SkipFileCount
        Public IntCls_SkipFileCount As Integer

        'CopyErrFileCount
        Public IntCls_CopyErrFileCount As Integer

        'ALL FOlder Count
        Public IntCls_AllFodlerCount As Integer

        'Copy Folder Count
        Public IntCls_CopyFolderCount As Integer

#End Region

#Region "EventClass"

        'Copy 1file
        Public Event Event_CopyFolderOneAdd As CopyFolderEventHandler
        ''' <summary>
        ''' Holds the single delegate this class attached to the event, so it can be removed again;
        ''' the same pairing is used for each event below.
        ''' </summary>
        Private IntCls_Instance_Event_CopyFolderOneAdd As CopyFolderEventHandler = Nothing

        Public Event Event_CopyFolder_FileDataWrite As CYRIBEXCopyFile.FileCopyEventHandler
        ''' <summary>
        ''' Caller's handler for data-write progress, forwarded from each file copy by
        ''' CopyFolder_FileDataWriteCallBack.
        ''' </summary>
        Private IntCls_Instance_Event_CopyFolder_FileDataWrite As CYRIBEXCopyFile.FileCopyEventHandler = Nothing

        Public Event Event_CopyFolder_FileCopyEnd As CYRIBEXCopyFile.FileCopyEventHandler
        ''' <summary>
        ''' Caller's handler for the end of each file copy, raised by CopyFolder_FileCopyEndCallBack
        ''' after the counts are updated.
        ''' </summary>
        Private IntCls_Instance_Event_CopyFolder_FileCopyEnd As CYRIBEXCopyFile.FileCopyEventHandler = Nothing

        'End CopyFolder
        Public Event Event_CopyFolderOneFolderEnd As CopyFolderEventHandler
        ''' <summary>
        ''' Caller's handler for each listed folder, raised by CopyFolder_OneAllFolderCallBack.
        ''' </summary>
        Private IntCls_Instance_Event_CopyFolderOneFolderEnd As CopyFolderEventHandler = Nothing

        'End CopyFolder
        Public Event Event_CopyFolderEnd As CopyFolderEventHandler
        ''' <summary>
        ''' Caller's handler for the end of the whole run; raised once from CopyFolder_EndCallBack,
        ''' or from CopyFolder's failure path.
        ''' </summary>
        Private IntCls_Instance_Event_CopyFolderEnd As CopyFolderEventHandler = Nothing

#End Region

#Region "Event Handler Methods"
        ''' <summary>
        ''' Detaches all five recorded handlers, then disposes the count lister, the file lister and
        ''' the helper. After this Cls_File is Nothing, so a later CopyFolder fails on IsFolder,
        ''' ends with ErrStop and raises its end event with Nothing paths.
        ''' </summary>
        Public Overridable Sub Dispose() Implements IDisposable.Dispose
            Try
                RemoveHandler_Event_CopyFolderOneAdd()
                RemoveHandler_Event_CopyFolder_FileDataWrite()
                RemoveHandler_Event_CopyFolder_FileCopyEnd()
                RemoveHandler_Event_CopyFolderOneFolderEnd()
                RemoveHandler_Event_CopyFolderEnd()
                ' Each lister is disposed and cleared only when present, so a second Dispose call
                ' does nothing more.
                If Cls_FileAndFolder_GetListFolderCount IsNot Nothing Then
                    Cls_FileAndFolder_GetListFolderCount.Dispose()
                    Cls_FileAndFolder_GetListFolderCount = Nothing
                End If
                If Cls_FileAndFolder_GetList IsNot Nothing Then
                    Cls_FileAndFolder_GetList.Dispose()
                    Cls_FileAndFolder_GetList = Nothing
                End If
                If Cls_File IsNot Nothing Then
                    Cls_File.Dispose()
                    Cls_File = Nothing
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' イベントハンドラの登録。前に登録したハンドラは外してから登録するので、同じハンドラが二重に呼ばれない
        ''' </summary>
        Private Sub AddHandler_Event_CopyFolderOneAdd(ByVal Ev As CopyFolderEventHandler)
            ' Passing Nothing does nothing, so a handler attached by an earlier call stays in
            ' place.
            Try
                If Ev IsNot Nothing Then
                    ' Removing first keeps at most one recorded handler on the event, even when
                    ' CopyFolder is called again with the same delegate.
                    RemoveHandler_Event_CopyFolderOneAdd()
                    IntCls_Instance_Event_CopyFolderOneAdd = Ev
                    AddHandler Event_CopyFolderOneAdd, IntCls_Instance_Event_CopyFolderOneAdd
                End If
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Same pattern as AddHandler_Event_CopyFolderOneAdd, for the data-write event.
        ''' </summary>
        Private Sub AddHandler_Event_CopyFolder_FileDataWrite(ByVal Ev As CYRIBEXCopyFile.FileCopyEventHandler)
            Try
                If Ev IsNot Nothing Then
                    RemoveHandler_Event_CopyFolder_FileDataWrite()
                    IntCls_Instance_Event_CopyFolder_FileDataWrite = Ev
                    AddHandler Event_CopyFolder_FileDataWrite, IntCls_Instance_Event_CopyFolder_FileDataWrite
                End If
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Same pattern, for the per-file copy-end event.
        ''' </summary>
        Private Sub AddHandler_Event_CopyFolder_FileCopyEnd(ByVal Ev As CYRIBEXCopyFile.FileCopyEventHandler)
            Try
                If Ev IsNot Nothing Then
                    RemoveHandler_Event_CopyFolder_FileCopyEnd()
                    IntCls_Instance_Event_CopyFolder_FileCopyEnd = Ev
                    AddHandler Event_CopyFolder_FileCopyEnd, IntCls_Instance_Event_CopyFolder_FileCopyEnd
                End If
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Same pattern, for the per-folder event.
        ''' </summary>
        Private Sub AddHandler_Event_CopyFolderOneFolderEnd(ByVal Ev As CopyFolderEventHandler)
            Try
                If Ev IsNot Nothing Then
                    RemoveHandler_Event_CopyFolderOneFolderEnd()
                    IntCls_Instance_Event_CopyFolderOneFolderEnd = Ev
                    AddHandler Event_CopyFolderOneFolderEnd, IntCls_Instance_Event_CopyFolderOneFolderEnd
                End If
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Same pattern, for the run-end event; CopyFolder's failure path calls it again so the end
        ''' handler is attached even when the failure came earlier.
        ''' </summary>
        Private Sub AddHandler_Event_CopyFolderEnd(ByVal Ev As CopyFolderEventHandler)
            Try
                If Ev IsNot Nothing Then
                    RemoveHandler_Event_CopyFolderEnd()
                    IntCls_Instance_Event_CopyFolderEnd = Ev
                    AddHandler Event_CopyFolderEnd, IntCls_Instance_Event_CopyFolderEnd
                End If
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' 登録したハンドラを外す。登録がなければ何もしない
        ''' </summary>
        Private Sub RemoveHandler_Event_CopyFolderOneAdd()
            ' Removes only the delegate this class recorded; handlers a caller attached to the
            ' public event with its own AddHandler are not touched.
            Try
                If IntCls_Instance_Event_CopyFolderOneAdd IsNot Nothing Then
                    RemoveHandler Event_CopyFolderOneAdd, IntCls_Instance_Event_CopyFolderOneAdd
                    IntCls_Instance_Event_CopyFolderOneAdd = Nothing
                End If
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Same as above, for the data-write event.
        ''' </summary>
        Private Sub RemoveHandler_Event_CopyFolder_FileDataWrite()
            Try
                If IntCls_Instance_Event_CopyFolder_FileDataWrite IsNot Nothing Then
                    RemoveHandler Event_CopyFolder_FileDataWrite, IntCls_Instance_Event_CopyFolder_FileDataWrite
                    IntCls_Instance_Event_CopyFolder_FileDataWrite = Nothing
                End If
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Same as above, for the per-file copy-end event.
        ''' </summary>
        Private Sub RemoveHandler_Event_CopyFolder_FileCopyEnd()
            Try
                If IntCls_Instance_Event_CopyFolder_FileCopyEnd IsNot Nothing Then
                    RemoveHandler Event_CopyFolder_FileCopyEnd, IntCls_Instance_Event_CopyFolder_FileCopyEnd
                    IntCls_Instance_Event_CopyFolder_FileCopyEnd = Nothing
                End If
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Same as above, for the per-folder event.
        ''' </summary>
        Private Sub RemoveHandler_Event_CopyFolderOneFolderEnd()
            Try
                If IntCls_Instance_Event_CopyFolderOneFolderEnd IsNot Nothing Then
                    RemoveHandler Event_CopyFolderOneFolderEnd, IntCls_Instance_Event_CopyFolderOneFolderEnd
                    IntCls_Instance_Event_CopyFolderOneFolderEnd = Nothing
                End If
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Same as above, for the run-end event.
        ''' </summary>
        Private Sub RemoveHandler_Event_CopyFolderEnd()
            Try
                If IntCls_Instance_Event_CopyFolderEnd IsNot Nothing Then
                    RemoveHandler Event_CopyFolderEnd, IntCls_Instance_Event_CopyFolderEnd
                    IntCls_Instance_Event_CopyFolderEnd = Nothing
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' ファイル数・フォルダー数の集計中（表示用の総数を更新する）
        ''' </summary>
        Private Sub CopyFolder_FileFolderCountOneFileCallBack(ByVal sender As Object, ByVal e As CYRIBEXFileFolderCountEventArgs)
            ' The stop flag is checked first, so once the folder copy stops the count pass is told
            ' to stop at its next callback and no totals are updated.
            Try
                If BlnCls_StopCopyFolder Then
                    e.SearchStop = True
                    Exit Sub
                End If
                ' Totals from the count pass replace the stored values rather than add to them,
                ' since the event carries running counts.
                IntCls_AllFileCount = e.FileCount
                IntCls_AllFodlerCount = e.FolderCount
                ' SetNo 0 marks the totals as not final yet.
                SetControl_CopyFolder(0)
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' ファイル数・フォルダー数の集計終了（総数が確定したのでプログレスバーの最大値に使う）
        ''' </summary>
        Private Sub CopyFolder_FileFolderCountEndCallBack(ByVal sender As Object, ByVal e As CYRIBEXFileFolderCountEventArgs)
            ' No stop check here, so the last totals the count pass reports are stored even after
            ' a stop.
            Try
                IntCls_AllFileCount = e.FileCount
                IntCls_AllFodlerCount = e.FolderCount
                ' SetNo 1 tells the display that the totals are final.
                SetControl_CopyFolder(1)
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' 1ファイル見つかった時（一覧取得のスレッド）。通知して、スキップでなければ同時コピー数の空きを待ってコピーを開始する
        ''' </summary>
        Private Sub CopyFolder_OneFileCallBack(ByVal sender As Object, ByVal e As CYRIBEXFileFolderListEventArgs)
            ' Runs once per listed file; a stop already requested ends the listing without any
            ' notice for this file.
            Try
                If BlnCls_StopCopyFolder Then
                    e.SearchStop = True
                    Exit Sub
                End If
                Dim StrVal_Source As String = e.AddPath
                ' Maps the source to the destination by replacing the root prefix: with a source
                ' root of C:\src\ (length 7) and AddPath C:\src\a\b.txt, Substring(7) gives
                ' a\b.txt and the destination becomes D:\dst\a\b.txt. AddPath is taken to begin
                ' with the root exactly as CopyFolder stored it.
                Dim StrVal_Destination As String = StrCls_CopyFolder_Destination_RootFolder & StrVal_Source.Substring(IntCls_CopyFolder_Source_RootFolderLength)

                'コピー前の通知（SearchStop=Trueで中止、SkipFile=Trueでこのファイルを飛ばす）
                Dim Cls_EventArgs As New CYRIBEXCopyFolderEventArgs(StrVal_Source, StrVal_Destination, CYRIBEXCopyFile.CYRIBEXFileCopy_EndStyle.Running)
                ' The notice goes out before any check on the destination, so the handler can stop
                ' the run or skip this file.
                RaiseEvent Event_CopyFolderOneAdd(Me, Cls_EventArgs)
                ' A stop from this handler stops the whole folder copy, not only this file.
                If Cls_EventArgs.SearchStop Then
                    BlnCls_StopCopyFolder = True
                    e.SearchStop = True
                    Exit Sub
                End If

                '上書きしない設定で既にあるファイルはスキップ
                Dim BlnVal_Exists As Boolean = File.Exists(StrVal_Destination)
                ' The file is skipped when the handler asked for it, when the destination exists
                ' and OverWrite is False, or when it exists with the ReadOnly attribute and
                ' OverWriteReadOnly is False. With OverWrite True, OverWriteReadOnly False and a
                ' read-only destination, it is skipped. GetAttributes is only reached once
                ' File.Exists has returned True.
                If Cls_EventArgs.SkipFile OrElse (BlnVal_Exists AndAlso (BlnCls_OverWrite = False OrElse
                   ((File.GetAttributes(StrVal_Destination) And FileAttributes.ReadOnly) <> 0 AndAlso BlnCls_OverWriteReadOnly = False))) Then
                    ' Counters use Interlocked because copy-end callbacks update the same fields.
                    System.Threading.Interlocked.Increment(IntCls_SkipFileCount)
                    SetControl_CopyFolder(0)
                    Exit Sub
                End If

                ' Runs whatever CreateFolderStyle is, whereas CopyFolder_OneAllFolderCallBack
                ' creates folders only under CreateAll.
                Cls_File.CreateFolderToFilePath(StrVal_Destination)

                '同時コピー数を超えないように待つ
                Do While IntCls_CopyFolder_CopyFileCounter >= IntCls_CopyFolder_Copy_SimultaneouslyCounter AndAlso BlnCls_StopCopyFolder = False
                    ' Holds this listing callback, and so the listing, while the number of running
                    ' copies is at the limit; with a limit of 1 files copy one at a time, and a
                    ' limit of 0 or below keeps it waiting until the stop flag is set.
                    BlnCls_CopyFolder_WaiteCopyFile = True
                    System.Threading.Thread.Sleep(IntCls_CopyFolder_CheckWaiteTime)
                Loop
                ' The wait flag is cleared whether the loop ended for a free slot or for a stop.
                BlnCls_CopyFolder_WaiteCopyFile = False
                ' A stop during the wait ends the listing without starting this copy and without
                ' taking a slot.
                If BlnCls_StopCopyFolder Then
                    e.SearchStop = True
                    Exit Sub
                End If

                ' The counter goes down in CopyFolder_FileCopyEndCallBack, which CopyFiles always
                ' calls once, also when the copy cannot start.
                System.Threading.Interlocked.Increment(IntCls_CopyFolder_CopyFileCounter)
                ' A new copier is made for each file and travels in the callback array so
                ' CopyFolder_FileCopyEndCallBack can dispose it.
                Dim Cls_CopyFile As New CYRIBEXCopyFile
                ' The compare setting is copied at start, so changing CopyCompare later affects
                ' only files started after that.
                Cls_CopyFile.CopyCompare = BlnCls_CopyCompare
                ' The callback object is a two-element array: index 0 the copier, index 1 whether
                ' the destination existed before this copy, which the end callback needs for
                ' OverWriteFileErrSkip.
                Cls_CopyFile.CopyFiles(StrVal_Source, New String() {StrVal_Destination}, BlnCls_OverWrite, BlnCls_OverWriteReadOnly,
                                       AddressOf CopyFolder_FileDataWriteCallBack, AddressOf CopyFolder_FileCopyEndCallBack,
                                       Cls_DispControl, New Object() {Cls_CopyFile, BlnVal_Exists})
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' 1ファイルのデータ書き込みごと（利用者へ転送し、中止の指示を伝える）
        ''' </summary>
        Private Sub CopyFolder_FileDataWriteCallBack(ByVal sender As Object, ByVal e As CYRIBEXCopyFile.CYRIBEXFileCopyEventArgs)
            ' Passes each progress notice on and carries a stop request in both directions.
            Try
                ' CallbackObj holds this class's own bookkeeping, so it is not handed on.
                e.CallbackObj = Nothing
                ' The same args object is passed on, so a SearchStop set by the caller's handler
                ' is visible right after this line.
                RaiseEvent Event_CopyFolder_FileDataWrite(Me, e)
                ' A stop from the caller's handler stops the whole folder copy.
                If e.SearchStop Then
                    BlnCls_StopCopyFolder = True
                End If
                ' A stop from elsewhere, such as the StopCopyFolder property or another file's
                ' error, is written into this copy's args.
                If BlnCls_StopCopyFolder Then
                    e.SearchStop = True
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' 1ファイルのコピー終了（件数を数え、利用者へ転送して、コピー用クラスを破棄する）
        ''' </summary>
        Private Sub CopyFolder_FileCopyEndCallBack(ByVal sender As Object, ByVal e As CYRIBEXCopyFile.CYRIBEXFileCopyEventArgs)
            Try
                ' Read before the args are cleared so callers never see the array; if it is not an
                ' Object() the cast throws, counting and events are skipped, and the Finally still
                ' frees the slot.
                Dim ObjVal_Info() As Object = CType(e.CallbackObj, Object())
                e.CallbackObj = Nothing
                ' NoErr counts as copied; UserStop counts as an error and stops the run; any other
                ' style is either a skip or an error.
                Select Case e.EndStyle
                    Case CYRIBEXCopyFile.CYRIBEXFileCopy_EndStyle.NoErr
                        System.Threading.Interlocked.Increment(IntCls_CopyFileCount)
                    Case CYRIBEXCopyFile.CYRIBEXFileCopy_EndStyle.UserStop
                        System.Threading.Interlocked.Increment(IntCls_CopyErrFileCount)
                        BlnCls_StopCopyFolder = True
                    Case Else
                        ' With OverWriteFileErrSkip True and a destination that existed before the
                        ' copy, a failed overwrite counts as skipped and the run goes on.
                        If BlnCls_OverWriteFileErrSkip AndAlso CBool(ObjVal_Info(1)) Then
                            '既にあるファイルを上書きできなかった時はスキップ扱い
                            System.Threading.Interlocked.Increment(IntCls_SkipFileCount)
                        Else
                            System.Threading.Interlocked.Increment(IntCls_CopyErrFileCount)
                            ' Unless CopyErrorSkipNoStop is True, the first counted error stops
                            ' the run; ErrStop is recorded only while the end style is still
                            ' NoErr, so the first reason wins.
                            If BlnCls_CopyErrorSkipNoStop = False Then
                                'エラーで中止
                                If IntCls_CopyFolder_EndStyle = CYRIBEXCopyFile.CYRIBEXFileCopy_EndStyle.NoErr Then
                                    IntCls_CopyFolder_EndStyle = CYRIBEXCopyFile.CYRIBEXFileCopy_EndStyle.ErrStop
                                End If
                                BlnCls_StopCopyFolder = True
                            End If
                        End If
                End Select
                ' Raised after counting, so the caller's handler sees counts that already include
                ' this file.
                RaiseEvent Event_CopyFolder_FileCopyEnd(Me, e)
                ' The display is refreshed with SetNo 0, as the count pass may still be running.
                SetControl_CopyFolder(0)
                ' The copier is disposed from inside its own end callback, after the events that
                ' use it.
                CType(ObjVal_Info(0), CYRIBEXCopyFile).Dispose()
            Catch ex As Exception
            Finally
                ' The slot is freed whatever happened above, which lets the wait loop in
                ' CopyFolder_OneFileCallBack start the next file and lets CopyFolder_EndCallBack
                ' finish.
                System.Threading.Interlocked.Decrement(IntCls_CopyFolder_CopyFileCounter)
            End Try
        End Sub

        ''' <summary>
        ''' 1フォルダー（サブフォルダーを含む）の一覧取得が終わった時
        ''' </summary>
        Private Sub CopyFolder_OneAllFolderCallBack(ByVal sender As Object, ByVal e As CYRIBEXFileFolderListEventArgs)
            ' Runs once per listed folder; a stop already requested ends the listing without
            ' creating or counting the folder.
            Try
                If BlnCls_StopCopyFolder Then
                    e.SearchStop = True
                    Exit Sub
                End If
                ' The root arrives without its last separator, so it maps to the destination root.
                Dim StrVal_Source As String = e.AddPath
                ' With a root of C:\src\ (length 7), AddPath C:\src (length 6) maps to the
                ' destination root, and C:\src\sub maps to D:\dst\sub.
                Dim StrVal_Destination As String = StrCls_CopyFolder_Destination_RootFolder
                If StrVal_Source.Length > IntCls_CopyFolder_Source_RootFolderLength Then
                    StrVal_Destination &= StrVal_Source.Substring(IntCls_CopyFolder_Source_RootFolderLength)
                End If
                'CreateAllのときはファイルのないフォルダーも作る
                If IntCls_CreateFolderStyle = CYRIBEX_CREATE_FOLDER_STYLE.CreateAll Then
                    ' Under CreateAll, empty folders are created too; under other styles folders
                    ' appear only through CreateFolderToFilePath when a file is copied into them.
                    Cls_File.CreateFolder(StrVal_Destination)
                End If
                ' Counted whatever the create style is, so the count is of folders listed, not
                ' folders created.
                System.Threading.Interlocked.Increment(IntCls_CopyFolderCount)
                SetControl_CopyFolder(0)
                Dim Cls_EventArgs As New CYRIBEXCopyFolderEventArgs(StrVal_Source, StrVal_Destination, CYRIBEXCopyFile.CYRIBEXFileCopy_EndStyle.Running)
                ' The caller's handler can stop the run; the stop reaches both the folder copy and
                ' the listing.
                RaiseEvent Event_CopyFolderOneFolderEnd(Me, Cls_EventArgs)
                If Cls_EventArgs.SearchStop Then
                    BlnCls_StopCopyFolder = True
                    e.SearchStop = True
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' 一覧取得の終了。実行中のファイルコピーが全て終わるのを待ってから終了イベントを通知する
        ''' </summary>
        Private Sub CopyFolder_EndCallBack(ByVal sender As Object, ByVal e As CYRIBEXFileFolderListEventArgs)
            ' Last step of a run, called when the listing ends.
            Try
                ' Waits for every running copy to end; each one lowers the counter in
                ' CopyFolder_FileCopyEndCallBack.
                Do While IntCls_CopyFolder_CopyFileCounter > 0
                    BlnCls_CopyFolder_WaiteCopyFile = True
                    System.Threading.Thread.Sleep(IntCls_CopyFolder_CheckWaiteTime)
                Loop
                BlnCls_CopyFolder_WaiteCopyFile = False
                ' A stop turns a NoErr end style into UserStop; ErrStop set by a failed file is
                ' kept. For example, an error with CopyErrorSkipNoStop False ends as ErrStop, not
                ' UserStop.
                If BlnCls_StopCopyFolder Then
                    If IntCls_CopyFolder_EndStyle = CYRIBEXCopyFile.CYRIBEXFileCopy_EndStyle.NoErr Then
                        IntCls_CopyFolder_EndStyle = CYRIBEXCopyFile.CYRIBEXFileCopy_EndStyle.UserStop
                    End If
                    ' The count pass may still be running, so it is told to stop too.
                    If Cls_FileAndFolder_GetListFolderCount IsNot Nothing Then
                        Cls_FileAndFolder_GetListFolderCount.StopGetFileFolderCount = True
                    End If
                End If
                SetControl_CopyFolder(0)
                ' The final event carries both root paths with their trailing separators, unlike
                ' the failure event in CopyFolder, which passes Nothing.
                Dim Cls_EventArgs As New CYRIBEXCopyFolderEventArgs(StrCls_CopyFolder_Source_RootFolder, StrCls_CopyFolder_Destination_RootFolder, IntCls_CopyFolder_EndStyle)
                RaiseEvent Event_CopyFolderEnd(Me, Cls_EventArgs)
                Cls_EventArgs = Nothing
            Catch ex As Exception
            Finally
                ' Handlers are detached only after the final event, even when raising it threw, so
                ' the next run starts with no leftover handlers.
                RemoveHandler_Event_CopyFolderOneAdd()
                RemoveHandler_Event_CopyFolder_FileDataWrite()
                RemoveHandler_Event_CopyFolder_FileCopyEnd()
                RemoveHandler_Event_CopyFolderOneFolderEnd()
                RemoveHandler_Event_CopyFolderEnd()
                If Cls_FileAndFolder_GetList IsNot Nothing Then
                    Cls_FileAndFolder_GetList.Dispose_GetFileList_Collections()
                End If
                ' IsCopyFolderRunning reads Running until this point.
                IntCls_CopyFolderRun = CYRIBEX_File_Run_Style.NotRunning
            End Try
        End Sub

        ''' <summary>
        ''' フォルダーコピーの表示コントロールを件数で更新する（フォームのスレッドで実行）
        ''' </summary>
        ''' <param name="IntVal_SetNo">1：総数が確定している</param>
        Private Sub SetControl_CopyFolder(ByVal IntVal_SetNo As Integer)
            ' Takes a snapshot of the counts into a new info object, then makes one Invoke on the
            ' form of the first matching entry with a control. Invoke is synchronous, so the
            ' calling callback waits for the form thread; a control with no Parent throws, and the
            ' update is dropped.
            Try
                If Cls_DispControl IsNot Nothing AndAlso Cls_DispControl.Control IsNot Nothing Then
                    Dim Cls_CopyFolderInfo As New CYRIBEX_CopyFolderInfo
                    With Cls_CopyFolderInfo
                        .Int_SetNo = IntVal_SetNo
                        .Int_FileCount = IntCls_CopyFileCount
                        .Int_SkipFileCount = IntCls_SkipFileCount
                        .Int_CopyErrFileCount = IntCls_CopyErrFileCount
                        .Int_AllFileCount = IntCls_AllFileCount
                        .Int_FolderCount = IntCls_CopyFolderCount
                        .Int_AllFolderCount = IntCls_AllFodlerCount
                    End With
                    For Each Cls_DispControlItem As CYRIBEX_DispControl In Cls_DispControl.Control
                        If (Cls_DispControlItem.Int_ControlKind = CYRIBEX_DispControl_ControlKind.All OrElse Cls_DispControlItem.Int_ControlKind = CYRIBEX_DispControl_ControlKind.SelectCopyFolder) AndAlso
                           Cls_DispControlItem.Obj_Control IsNot Nothing Then
                            CType(Cls_DispControlItem.Obj_Control, System.Windows.Forms.Control).Parent.FindForm().Invoke(New SetControlCopyFolderHandler(AddressOf SetControl_CopyFolder_Sub), New Object() {Cls_CopyFolderInfo})
                            ' A single Invoke per call; SetControl_CopyFolder_Sub receives the
                            ' snapshot once.
                            Exit For
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try
        End Sub
#End Region

#Region "Public Property"

        '*****************************************************************************************
        ' 機能　：CopyFolder Running 属性
        '　　　　　
        ' 戻値　：Running    - Running
        '　　　　NotRunning - Not Running
        '
        ' 備考　：
        '*****************************************************************************************
        Public ReadOnly Property IsCopyFolderRunning() As CYRIBEX_File_Run_Style
            Get
                ' Running from the start of CopyFolder until the end callback's Finally or
                ' CopyFolder's failure path.
                Return IntCls_CopyFolderRun
            End Get
        End Property

        '*****************************************************************************************
        ' 機能　：StopCopyFolder 属性
        '　　　　　
        ' 引数　：StopCopyFolder
        '
        ' 戻値　：
        '
        ' 備考　：
        '*****************************************************************************************
        Public Property StopCopyFolder() As Boolean
            Get
                ' Read by every callback of the run.
                Return BlnCls_StopCopyFolder
            End Get
            Set(ByVal Value As Boolean)
                ' Setting True stops the listing at its next callback and is written into running
                ' copies' args; CopyFolder sets it back to False at the start of each run.
                BlnCls_StopCopyFolder = Value
            End Set
        End Property

        '*****************************************************************************************
        ' 機能　：CopySimultaneouslyCount
        '　　　　　
        ' 引数　：Count - Simultaneouslyカウント数
        '
        ' 戻値　：
        '
        ' 備考　：
        '*****************************************************************************************
        Public Property CopySimultaneouslyCount() As Integer
            Get
                ' Limit of copies running at the same time, checked by the wait loop in
                ' CopyFolder_OneFileCallBack.
                Return IntCls_CopyFolder_Copy_SimultaneouslyCounter
            End Get
            Set(ByVal Value As Integer)
                ' Read on each pass of the wait loop, so a change during a run affects the next
                ' file started.
                IntCls_CopyFolder_Copy_SimultaneouslyCounter = Value
            End Set
        End Property

        '*****************************************************************************************
        ' 機能　：CreateFolderStyle 属性
        '　　　　　
        ' 引数　：CreateFolder Style
        '
        ' 戻値　：
        '
        ' 備考　：
        '*****************************************************************************************
        Public Property CreateFolderStyle() As CYRIBEX_CREATE_FOLDER_STYLE
            Get
                ' Decides in CopyFolder_OneAllFolderCallBack whether each listed folder is
                ' created.
                Return IntCls_CreateFolderStyle
            End Get
            Set(ByVal IntVal_CreateFolderStyle As CYRIBEX_CREATE_FOLDER_STYLE)
                ' Read per folder, so a change during a run applies to later folders.
                IntCls_CreateFolderStyle = IntVal_CreateFolderStyle
            End Set
        End Property

        '*****************************************************************************************
        ' 機能　：Overwrite 属性
        '　　　　　
        ' 引数　：Overwrite
        '
        ' 戻値　：
        '
        ' 備考　：
        '*****************************************************************************************
        Public Property OverWrite() As Boolean
            Get
                ' Checked per file in CopyFolder_OneFileCallBack and passed on to CopyFiles.
                Return BlnCls_OverWrite
            End Get
            Set(ByVal Value As Boolean)
                ' With False, a file whose destination already exists is skipped and counted as
                ' skipped.
                BlnCls_OverWrite = Value
            End Set
        End Property

        '*****************************************************************************************
        ' 機能　：OverWriteReadOnly 属性
        '　　　　　
        ' 引数　：OverWriteReadOnly
        '
        ' 戻値　：
        '
        ' 備考　：
        '*****************************************************************************************
        Public Property OverWriteReadOnly() As Boolean
            Get
                ' Only matters when the destination exists and has the ReadOnly attribute.
                Return BlnCls_OverWriteReadOnly
            End Get
            Set(ByVal Value As Boolean)
                ' With False, such files are skipped before copying; the value is also passed to
                ' CopyFiles.
                BlnCls_OverWriteReadOnly = Value
            End Set
        End Property

        '*****************************************************************************************
        ' 機能　：OverwriteFileErrSkip 属性
        '　　　　　
        ' 引数　：OverwriteFileErrSkipFileErrSkip
        '
        ' 戻値　：
        '
        ' 備考　：
        '*****************************************************************************************
        Public Property OverWriteFileErrSkip() As Boolean
            Get
                ' Used only by CopyFolder_FileCopyEndCallBack, together with whether the
                ' destination existed before the copy.
                Return BlnCls_OverWriteFileErrSkip
            End Get
            Set(ByVal Value As Boolean)
                ' With True, a failed overwrite of an existing file counts as a skip and does not
                ' stop the run.
                BlnCls_OverWriteFileErrSkip = Value
            End Set
        End Property

        '*****************************************************************************************
        ' 機能　：CopyErrorSkipNoStop 属性
        '　　　　　
        ' 引数　：CopyErrorSkipNoStop
        '
        ' 戻値　：
        '
        ' 備考　：
        '*****************************************************************************************
        Public Property CopyErrorSkipNoStop() As Boolean
            Get
                ' Decides whether a counted file error stops the run.
                Return BlnCls_CopyErrorSkipNoStop
            End Get
            Set(ByVal Value As Boolean)
                ' With True, errors are counted but the run goes on and the end style stays NoErr.
                BlnCls_CopyErrorSkipNoStop = Value
            End Set
        End Property

        '*****************************************************************************************
        ' 機能　：CopyCompare 属性
        '　　　　　
        ' 引数　：CopyCompare
        '
        ' 戻値　：
        '
        ' 備考　：
        '*****************************************************************************************
        Public Property CopyCompare() As Boolean
            Get
                ' Copied into each new CYRIBEXCopyFile when its copy starts.
                Return BlnCls_CopyCompare
            End Get
            Set(ByVal Value As Boolean)
                ' Takes effect for files started after the change.
                BlnCls_CopyCompare = Value
            End Set
        End Property

#End Region

#Region "Public Function"

        ''' <summary>
        ''' Starts with the unknown-error message, so DestinationOverMaxPath, NotReadSourceFile and
        ''' any number outside the enum return it; the aliases share numbers and need no case of
        ''' their own.
        ''' </summary>
        Public Function GetEndStyleMsg(ByVal IntVal_EndStyle As CYRIBEXCopyFile.CYRIBEXFileCopy_EndStyle) As String
            GetEndStyleMsg = "不明なエラーで終了しました。"
            Try
                Select Case IntVal_EndStyle
                    Case CYRIBEXCopyFile.CYRIBEXFileCopy_EndStyle.NoErr
                        GetEndStyleMsg = "コピーが終了しました。"
                    Case CYRIBEXCopyFile.CYRIBEXFileCopy_EndStyle.Running
                        GetEndStyleMsg = "コピー中です。"
                    Case CYRIBEXCopyFile.CYRIBEXFileCopy_EndStyle.ErrStop
                        GetEndStyleMsg = "コピー中にエラーが発生しました。"
                    Case CYRIBEXCopyFile.CYRIBEXFileCopy_EndStyle.UserStop
                        GetEndStyleMsg = "コピー中を中止しました。"
                    Case CYRIBEXCopyFile.CYRIBEXFileCopy_EndStyle.NotFreeSpace
                        GetEndStyleMsg = "コピー先に空き容量がありません。"
                    Case CYRIBEXCopyFile.CYRIBEXFileCopy_EndStyle.NotSourceFile
                        GetEndStyleMsg = "コピー元ファイルがありません。"
                    Case CYRIBEXCopyFile.CYRIBEXFileCopy_EndStyle.NotSourceFolder
                        GetEndStyleMsg = "コピー元フォルダーがありません。"
                End Select
            Catch ex As Exception
            End Try
        End Function

        '*****************************************************************************************
        ' 機能　：フォルダーのコピー
        '　　　　　
        ' 引数　：StrVal_SourceFolder        -   コピー元フォルダー
        '　　　　StrVal_DestinationFolder   -   コピー先フォルダー
        '　　　　BlnVal_SubFolder           -   サブフォルダーも対象にする
        '　　　　Val_Control                -   表示コントロール
        '
        ' 戻値　：True  - コピー開始
        '　　　　False - 開始できなかった
        '
        ' 備考　：
        '*****************************************************************************************
        Public Function CopyFolder(ByVal StrVal_SourceFolder As String, ByVal StrVal_DestinationFolder As String, ByVal BlnVal_SubFolder As Boolean, ByVal EventVal_CopyFolderOneAdd As CopyFolderEventHandler, ByVal EventVal_CopyFolder_FileDataWrite As CYRIBEXCopyFile.FileCopyEventHandler, ByVal EventVal_CopyFolder_FileCopyEnd As CYRIBEXCopyFile.FileCopyEventHandler, ByVal EventVal_CopyFolderOneFolderEnd As CopyFolderEventHandler, ByVal EventVal_CopyFolderEnd As CopyFolderEventHandler, ByVal Val_Control As CYRIBEX_Asynchronization_DispControl) As Boolean
            ' False until GetFileList reports that the listing started; every other path counts as
            ' a failed start.
            Dim BlnRet As Boolean = False
            ' Running is set before any check, and the Finally sets it back when the start fails.
            IntCls_CopyFolderRun = CYRIBEX_File_Run_Style.Running
            ' Clears the stop flag and end style left by an earlier run.
            BlnCls_StopCopyFolder = False
            IntCls_CopyFolder_EndStyle = CYRIBEXCopyFile.CYRIBEXFileCopy_EndStyle.NoErr
            Try
                ' A source that is not a folder ends with NotSourceFolder; the Finally then raises
                ' the end event.
                If Not Cls_File.IsFolder(StrVal_SourceFolder) Then
                    IntCls_CopyFolder_EndStyle = CYRIBEXCopyFile.CYRIBEXFileCopy_EndStyle.NotSourceFolder
                Else
                    StrCls_CopyFolder_Source_RootFolder = StrVal_SourceFolder
                    ' Adds a trailing separator so the stored length covers the whole prefix the
                    ' callbacks cut off: C:\src becomes C:\src\ with length 7.
                    If Not StrCls_CopyFolder_Source_RootFolder.EndsWith(Path.DirectorySeparatorChar) Then
                        StrCls_CopyFolder_Source_RootFolder &= Path.DirectorySeparatorChar
                    End If
                    IntCls_CopyFolder_Source_RootFolderLength = StrCls_CopyFolder_Source_RootFolder.Length
                    ' The destination also gets a trailing separator, since the callbacks append
                    ' relative paths to it directly.
                    StrCls_CopyFolder_Destination_RootFolder = StrVal_DestinationFolder
                    If Not StrCls_CopyFolder_Destination_RootFolder.EndsWith(Path.DirectorySeparatorChar) Then
                        StrCls_CopyFolder_Destination_RootFolder &= Path.DirectorySeparatorChar
                    End If
                    IntCls_CopyFolder_Destination_RootFolderLength = StrCls_CopyFolder_Destination_RootFolder.Length
                    ' All counters restart at zero for this run.
                    IntCls_AllFileCount = 0
                    IntCls_CopyFileCount = 0
                    IntCls_CopyErrFileCount = 0
                    IntCls_SkipFileCount = 0
                    IntCls_AllFodlerCount = 0
                    IntCls_CopyFolderCount = 0
                    ' The caller's handlers are attached only on this path; a failure before this
                    ' point still gets the end handler from the Finally.
                    AddHandler_Event_CopyFolderOneAdd(EventVal_CopyFolderOneAdd)
                    AddHandler_Event_CopyFolder_FileDataWrite(EventVal_CopyFolder_FileDataWrite)
                    AddHandler_Event_CopyFolder_FileCopyEnd(EventVal_CopyFolder_FileCopyEnd)
                    AddHandler_Event_CopyFolderOneFolderEnd(EventVal_CopyFolderOneFolderEnd)
                    AddHandler_Event_CopyFolderEnd(EventVal_CopyFolderEnd)
                    ' Without display controls no count pass is started, since the totals are only
                    ' shown, not used for copying.
                    If Val_Control IsNot Nothing Then
                        Dim BlnInit As Boolean = False
                        ' Kept even when no entry matches, so SetControl_CopyFolder can look
                        ' through the same list later.
                        Cls_DispControl = Val_Control
                        For Each Cls_DispControlItem As CYRIBEX_DispControl In Val_Control.Control
                            If Cls_DispControlItem.Int_ControlKind = CYRIBEX_DispControl_ControlKind.All OrElse Cls_DispControlItem.Int_ControlKind = CYRIBEX_DispControl_ControlKind.SelectCopyFolder Then
                                ' Only the first matching entry with a control gets the init
                                ' Invoke.
                                If Not BlnInit AndAlso Cls_DispControlItem.Obj_Control IsNot Nothing Then
                                    Dim Cls_CopyFolderInfo As CYRIBEX_CopyFolderInfo = New CYRIBEX_CopyFolderInfo
                                    CType(Cls_DispControlItem.Obj_Control, System.Windows.Forms.Control).Parent.FindForm().Invoke(New SetControlCopyFolderHandler(AddressOf SetControlInit_CopyFolder_Sub), New Object() {Cls_CopyFolderInfo})
                                    Cls_CopyFolderInfo = Nothing
                                    BlnInit = True
                                End If
                            End If
                            Cls_DispControlItem = Nothing
                        Next
                        ' The count pass runs only when a control was initialised; any earlier
                        ' count lister is disposed first.
                        If BlnInit Then
                            If Cls_FileAndFolder_GetListFolderCount IsNot Nothing Then
                                Cls_FileAndFolder_GetListFolderCount.Dispose()
                                Cls_FileAndFolder_GetListFolderCount = Nothing
                            End If
                            Cls_FileAndFolder_GetListFolderCount = New CYRIBEXFile
                            ' The count pass reports through
                            ' CopyFolder_FileFolderCountOneFileCallBack while counting and
                            ' CopyFolder_FileFolderCountEndCallBack at the end.
                            Cls_FileAndFolder_GetListFolderCount.GetFileFolderCount(StrVal_SourceFolder, Nothing, BlnVal_SubFolder, CType(0, FileAttributes), CType(0, FileAttributes), FileAttributes.System, New FileFolderCountEventHandler(AddressOf CopyFolder_FileFolderCountOneFileCallBack), Nothing, New FileFolderCountEventHandler(AddressOf CopyFolder_FileFolderCountEndCallBack))
                        End If
                    End If
                    ' The slot counter and wait flag are reset before the listing starts, so the
                    ' first file does not wait.
                    IntCls_CopyFolder_CopyFileCounter = 0
                    BlnCls_CopyFolder_WaiteCopyFile = False
                    ' A lister left from an earlier run is disposed before a new one is made.
                    If Cls_FileAndFolder_GetList IsNot Nothing Then
                        Cls_FileAndFolder_GetList.Dispose()
                        Cls_FileAndFolder_GetList = Nothing
                    End If
                    Cls_FileAndFolder_GetList = New CYRIBEXFile
                    ' Per-file, per-folder and end callbacks of this lister drive the copy; a True
                    ' return means the listing started and CopyFolder_EndCallBack will finish the
                    ' run.
                    BlnRet = Cls_FileAndFolder_GetList.GetFileList(StrVal_SourceFolder, Nothing, BlnVal_SubFolder, CType(0, FileAttributes), CType(0, FileAttributes), FileAttributes.System, New FileListEventHandler(AddressOf CopyFolder_OneFileCallBack), Nothing, New FileListEventHandler(AddressOf CopyFolder_OneAllFolderCallBack), New FileListEventHandler(AddressOf CopyFolder_EndCallBack), False)
                End If
            Catch ex As Exception
                ' Any exception during the start ends with ErrStop.
                IntCls_CopyFolder_EndStyle = CYRIBEXCopyFile.CYRIBEXFileCopy_EndStyle.ErrStop
            Finally
                If Not BlnRet Then
                    ' The end event is raised from here when the source is not a folder, even with
                    ' a lister left from an earlier call, or when the failure came before any lister
                    ' was created. When GetFileList itself returned False, no end event is raised
                    ' here.
                    If Cls_FileAndFolder_GetList Is Nothing OrElse IntCls_CopyFolder_EndStyle = CYRIBEXCopyFile.CYRIBEXFileCopy_EndStyle.NotSourceFolder Then
                        ' Attached again here because the failure may have come before the
                        ' handlers were attached.
                        AddHandler_Event_CopyFolderEnd(EventVal_CopyFolderEnd)
                        ' The failure event carries Nothing for both paths and the end style found
                        ' above.
                        Dim Cls_EventArgs As CYRIBEXCopyFolderEventArgs = New CYRIBEXCopyFolderEventArgs(Nothing, Nothing, IntCls_CopyFolder_EndStyle)
                        RaiseEvent Event_CopyFolderEnd(Me, Cls_EventArgs)
                        Cls_EventArgs = Nothing
                    End If
                    ' After a failed start no handlers stay attached and the run is marked not
                    ' running.
                    RemoveHandler_Event_CopyFolderOneAdd()
                    RemoveHandler_Event_CopyFolder_FileDataWrite()
                    RemoveHandler_Event_CopyFolder_FileCopyEnd()
                    RemoveHandler_Event_CopyFolderOneFolderEnd()
                    RemoveHandler_Event_CopyFolderEnd()
                    IntCls_CopyFolderRun = CYRIBEX_File_Run_Style.NotRunning
                End If
            End Try
            ' True only when the listing was started; the copies themselves report through the
            ' events.
            Return BlnRet
        End Function

        '*****************************************************************************************
        ' 機能　：表示コントロールの初期化
        '　　　　　
        ' 引数　：Val_Control   -   表示コントロール
        '
        ' 戻値　：True  - 正常終了
        '　　　　False - エラー
        '
        ' 備考　：
        '*****************************************************************************************
        Public Function SetControl_Init(ByVal Val_Control As CYRIBEX_Asynchronization_DispControl) As Boolean
            ' Works on the control list saved by the last CopyFolder call; with no saved list, or
            ' an empty one, it does nothing and still returns True.
            Dim BlnRet As Boolean = False
            Try
                If Cls_DispControl IsNot Nothing AndAlso Cls_DispControl.Control IsNot Nothing AndAlso Cls_DispControl.Control.Count > 0 Then
                    ' A temporary CYRIBEXCopyFile resets the file-copy controls and is disposed by
                    ' the Using block.
                    Using Cls_CopyFile As CYRIBEXCopyFile = New CYRIBEXCopyFile
                        Cls_CopyFile.SetControl_Init(Cls_DispControl)
                    End Using
                    Dim Cls_CopyFolderInfo As CYRIBEX_CopyFolderInfo = New CYRIBEX_CopyFolderInfo
                    Dim ArrList_Control As ArrayList = Cls_DispControl.Control
                    ' The first All or SelectCopyFolder entry with a control gets one Invoke with
                    ' a fresh, empty info object.
                    For IntLoop As Integer = 0 To ArrList_Control.Count - 1
                        Dim Cls_DispControlItem As CYRIBEX_DispControl = CType(ArrList_Control(IntLoop), CYRIBEX_DispControl)
                        Select Case Cls_DispControlItem.Int_ControlKind
                            Case CYRIBEX_DispControl_ControlKind.All, CYRIBEX_DispControl_ControlKind.SelectCopyFolder
                                If Cls_DispControlItem.Obj_Control IsNot Nothing Then
                                    CType(Cls_DispControlItem.Obj_Control, System.Windows.Forms.Control).Parent.FindForm().Invoke(New SetControlCopyFolderHandler(AddressOf SetControlInit_CopyFolder_Sub), New Object() {Cls_CopyFolderInfo})
                                    Exit For
                                End If
                        End Select
                        Cls_DispControlItem = Nothing
                    Next
                End If
                ' True also when there was nothing to initialise; False only when an exception was
                ' swallowed.
                BlnRet = True
            Catch ex As Exception
            End Try
            Return BlnRet
        End Function

#End Region

    End Class

End Class
