' Defines the data holders used for file listing (listing instructions, drive details, file
' details and the FindDataW record handed to the Win32 find calls), a folder-size calculator, two
' whole-file comparers, and path, wildcard and byte helpers. GetFolderSize validates the folder,
' zeroes its counters, attaches the caller's handlers and then hands the walk to a second
' CYRIBEXFile's GetFileList, passing its own callback methods; when that start fails, it raises
' the end event itself and detaches everything. IsEqualFile and IsEqualAPIFile both compare sizes
' first and then read both files in matching chunks, comparing each pair with memcmp. After each
' equal chunk they raise Event_FileComparerOneCheck, so a handler can end the comparison early
' through CheckStop. SearchWcString splits a wildcard pattern into tokens and retries the match
' from advancing start positions.
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.IO

Imports Const_Asy = DCopy9.CYRIBEXFile.CYRIBEX_Asynchronization_DispControl

Imports DCopy9.CYRIBEXFile.CYRIBEX_Asynchronization_DispControl
Imports DCopy9.CYRIBEXFile.CYRIBEX_File_Run_Style


Partial Public Class CYRIBEXFile
    Implements IDisposable

    ''' <summary>
    ''' Pairs a finished list with the FILE_GET_INFO that produced it, so whoever receives the list
    ''' can see which filters and options built it.
    ''' </summary>
    Public Class CYRIBEXFILE_GET_INFO_2
        ''' <summary>
        ''' ファイルやフォルダーの一覧
        ''' </summary>
        Public FileList As DCopy9.CYRIBEXFile.GetFileListAll
        ''' <summary>
        ''' ファイルやフォルダーの取得に使われたインストラクション
        ''' </summary>
        Public ClsFileGetInfo As DCopy9.CYRIBEXFile.FILE_GET_INFO
    End Class

    ''' <summary>
    ''' ファイルを取得する場合のインストラクション
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FILE_GET_INFO
        ''' <summary>
        ''' 取得するのはどの属性のファイル又はフォルダーか
        ''' </summary>
        Public Int_Attributes As FileAttributes = CType(0, FileAttributes)
        ''' <summary>
        ''' 除く属性はどれか
        ''' </summary>
        Public Int_NotAttributes As FileAttributes = FileAttributes.System
        ''' <summary>
        ''' サブフォルダーにあるファイルやフォルダーを取得するかの指示
        ''' </summary>
        Public Int_NotCheckFolderAttributes As FileAttributes = FileAttributes.System
        ''' <summary>
        ''' Every field is public and read directly, so callers fill in an instance field by field
        ''' before passing it on; nothing here checks the values for consistency.
        ''' </summary>
        Public Str_Path As String = Nothing                           ' 取得するパス
        Public Str_SearchPattern As String() = Nothing                ' 取得するファイル名のパターン
        Public Int_SearchPatternStyle As Integer = 0    ' 取得するファイル名のパターン

        Public Bln_SubFolder As Boolean = False                       ' サブフォルダ検索を行うかどうか
        ''' <summary>
        ''' Has an effect only together with Bln_SubFolder; with the defaults (False, 1) only the
        ''' named folder itself is covered.
        ''' </summary>
        Public Int_SubFolderCheckCount As Integer = 1                 ' サブフォルダ検索といっても現在のフォルダーからいくつ下のフォルダーを調べるのか
        Public Bln_AccessFolder As Boolean = True                     ' アクセス可能なフォルダのみのリストを作成する
        ''' <summary>
        ''' These three fields have no initializer, so they start as False and 0; a size filter is
        ''' inactive unless the flag is set explicitly.
        ''' </summary>
        Public Bln_GetFileList_SelectFileSize As Boolean              ' ファイルサイズで取得するファイルを指定するかどうか
        Public Int_GetFileList_SelectFileSize_Style As Integer        ' ファイルサイズでファイルの選択方法
        ''' <summary>
        ''' Held as an Integer, so the largest threshold it can carry is 2,147,483,647 bytes, while
        ''' the file sizes elsewhere in this class are Long.
        ''' </summary>
        Public Int_GetFileList_SelectFileSize_Size As Integer         ' ファイルサイズ

        ''' <summary>
        ''' Date fields left unset hold Date.MinValue (midnight, 1 January of year 1), which is also
        ''' what Nothing gives a Date.
        ''' </summary>
        Public Date_GetFileList_GetDate_StdYMD As Date         ' 日付を取得する場合の基準となる現在日時（現在日時も含む）
        Public Bln_GetFileList_GetDate As Boolean              ' 日付を取得するファイルにするかどうか
        Public Int_GetFileList_GetDate_Kind As Integer         ' 作成日時、アクセス日時、タイムスタンプの指定
        Public Int_GetFileList_GetDate_Style As Integer        ' 取得する場合の方式
        Public Int_GetFileList_GetDate_Style_Month As Integer  ' 月
        Public Int_GetFileList_GetDate_Style_Day As Integer    ' 日
        Public Date_GetFileList_GetDate_Style_StartYMD As Date ' 指定する年月日の開始
        Public Date_GetFileList_GetDate_Style_EndYMD As Date   ' 指定する年月日の終了

        ''' <summary>
        ''' These fields carry caller context through an asynchronous run rather than filter
        ''' settings.
        ''' </summary>
        Public Bln_AddRange As Boolean = False           ' Add か AddRange かの追加の仕方をフラグ
        Public Obj_Sender As Object = Nothing            ' 終了イベント戻す際のSender引数として返す
        Public Bln_ClassNoCheck As Boolean = False       ' ClassNoが指定されていることを表す(クラス内のNo)
        Public Int_ClassNo As Integer = 0                ' ClassNo(クラス内のNo)

        ''' <summary>
        ''' Sender is just a view of Obj_Sender, so setting either one changes what the other
        ''' returns.
        ''' </summary>
        Public Property Sender() As Object
            Get
                Return Obj_Sender
            End Get
            Set(ByVal Value As Object)
                Obj_Sender = Value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' ドライブの情報を取得するクラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CYRIBEXDriveInfo
        ''' <summary>
        ''' ドライブの形式
        ''' </summary>
        Public DriveType As CYRIBEX_DRIVE_TYPE = CYRIBEX_DRIVE_TYPE.Unknown
        ''' <summary>
        ''' フォーマット(例 NTFS)
        ''' </summary>
        Public DriveFormat As String = Nothing

        ''' <summary>
        ''' ドライブ名
        ''' </summary>
        Public DriveName As String = Nothing
    End Class

    ''' <summary>
    ''' ファイルの情報を持つクラス&lt;br/&gt;
    ''' .NetFrameWork2のFileInfoクラスは遅すぎる
    ''' </summary>
    Public Class CYRIBEXFileInfo
        ''' <summary>
        ''' ファイル情報
        ''' </summary>
        Public Cls_FindData As FindDataW = Nothing
        ''' <summary>
        ''' These fields are filled separately from Cls_FindData. Nothing in the class keeps them in
        ''' step with the raw find record.
        ''' </summary>
        Public Str_FullPath As String = Nothing                 ' フルパス
        Public Str_Name As String = Nothing                     ' ファイル名
        Public Lng_FileSize As Long = 0                         ' ファイルサイズ
        ''' <summary>
        ''' Assigning Nothing to a Date stores Date.MinValue, so a time that was never filled in
        ''' reads as year 1 rather than as a missing value.
        ''' </summary>
        Public Date_CreationTime As Date = Nothing              ' 作成日時
        Public Date_LastWriteTime As Date = Nothing             ' 最終更新日時
        Public Date_LastAccessTime As Date = Nothing            ' 最終アクセス日時
        Public Str_FolderPath As String = Nothing               ' フォルダーパス

        ''' <summary>
        ''' The properties reuse FileInfo-style names (Name, FullName, Length, the three times) so
        ''' code written against FileInfo can read this lighter class the same way. Each one reads
        ''' and writes the matching field directly.
        ''' </summary>
        Public Property Name() As String
            Get
                Return Str_Name
            End Get
            Set(ByVal Value As String)
                Str_Name = Value
            End Set
        End Property
        ''' <summary>
        ''' FullName and FullPath both read and write Str_FullPath, so they are two names for one
        ''' value.
        ''' </summary>
        Public Property FullName() As String
            Get
                Return Str_FullPath
            End Get
            Set(ByVal Value As String)
                Str_FullPath = Value
            End Set
        End Property

        Public Property FullPath() As String
            Get
                Return Str_FullPath
            End Get
            Set(ByVal Value As String)
                Str_FullPath = Value
            End Set
        End Property

        Public Property FolderPath() As String
            Get
                Return Str_FolderPath
            End Get
            Set(ByVal Value As String)
                Str_FolderPath = Value
            End Set
        End Property

        ''' <summary>
        ''' Length returns Lng_FileSize unchanged; it is 0 until someone stores a size.
        ''' </summary>
        Public Property Length() As Long
            Get
                Return Lng_FileSize
            End Get
            Set(ByVal Value As Long)
                Lng_FileSize = Value
            End Set
        End Property

        Public Property CreationTime() As Date
            Get
                Return Date_CreationTime
            End Get
            Set(ByVal Value As Date)
                Date_CreationTime = Value
            End Set
        End Property

        Public Property LastWriteTime() As Date
            Get
                Return Date_LastWriteTime
            End Get
            Set(ByVal Value As Date)
                Date_LastWriteTime = Value
            End Set
        End Property

        Public Property LastAccessTime() As Date
            Get
                Return Date_LastAccessTime
            End Get
            Set(ByVal Value As Date)
                Date_LastAccessTime = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Every member works from the FullPath field inherited from FileSystemInfo and treats the
    ''' entry as a file. For example, a path naming a directory makes Exists return False, because
    ''' it goes through File.Exists.
    ''' </summary>
    Public Class CYRIBEXFileInfoEx
        Inherits FileSystemInfo

        Public Overrides Sub Delete()
            ' File.Delete removes only files and does nothing when the file is absent, so Delete
            ' gives no sign of whether anything was removed.
            System.IO.File.Delete(FullPath)
        End Sub
        Public ReadOnly Property FileFullPath() As String
            Get
                Return FullPath
            End Get
        End Property


        ''' <summary>
        ''' Each read builds a new CYRIBEXFile, asks it for the size and disposes it through Using,
        ''' so the value is fetched fresh every time and never cached.
        ''' </summary>
        Public ReadOnly Property FileLength() As Long
            Get
                Dim LngLoc_Length As Long = -1
                Using CYRIBEXFile_Work As New CYRIBEXFile
                    LngLoc_Length = CYRIBEXFile_Work.GetFileSize(FullPath)
                End Using
                Return LngLoc_Length
            End Get
        End Property
        Public Overrides ReadOnly Property Exists() As Boolean
            Get
                ' File.Exists returns False, rather than throwing, for a missing file, a directory
                ' or an unusable path.
                Return System.IO.File.Exists(FullPath)
            End Get
        End Property
        Public Overrides ReadOnly Property Name() As String
            Get
                ' Path.GetFileName keeps the text after the last separator; for example
                ' "C:\work\a.txt" gives "a.txt", and a path ending in a separator gives an empty
                ' string.
                Return System.IO.Path.GetFileName(FullPath)

            End Get
        End Property
    End Class


    ''' <summary>
    ''' アンマネージドのAPIである　FindFirstFileWに渡すクラス
    ''' </summary>
    ''' <remarks></remarks>
    <StructLayout(LayoutKind.Sequential, Pack:=1, CharSet:=CharSet.Unicode)>
    Public Class FindDataW
        ''' <summary>
        ''' Sequential layout with Pack 1 keeps these fields in the order Win32 writes them for
        ''' FindFirstFileW and FindNextFileW, so fields must not be reordered or inserted. Each
        ''' FILETIME is split into its low and high 32-bit halves.
        ''' </summary>
        Public fileAttributes As Integer = 0
        Public creationTime_lowDateTime As Integer = 0
        Public creationTime_highDateTime As Integer = 0
        Public lastAccessTime_lowDateTime As Integer = 0
        Public lastAccessTime_highDateTime As Integer = 0
        Public lastWriteTime_lowDateTime As Integer = 0
        Public lastWriteTime_highDateTime As Integer = 0
        ''' <summary>
        ''' Win32 stores the size as a high and a low 32-bit half. IsEqualAPIFile passes both halves
        ''' to the GetFileSize overload to rebuild one Long; for example, a 5 GiB file has high 1
        ''' and low 1,073,741,824.
        ''' </summary>
        Public nFileSizeHigh As Integer = 0
        Public nFileSizeLow As Integer = 0
        Public dwReserved0 As Integer = 0
        Public dwReserved1 As Integer = 0

        ''' <summary>
        ''' ByValTStr marshals the name as a fixed-length character buffer inside the record rather
        ''' than as a pointer, and with CharSet Unicode the characters are UTF-16.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=520)>
        Public fileName As String = Nothing
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=28)>
        Public alternateFileName As String = Nothing

    End Class

    ''' <summary>
    ''' 上記の構造体の再定義と、APIの参照設定を行うクラス
    ''' </summary>
    Public Class FindDataLib

        ''' <summary>
        '''FindFirstFileのラッパー関数
        ''' </summary>
        ''' <param name="fileName"></param>
        ''' <param name="findFileData"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DllImport("Kernel32.dll", EntryPoint:="FindFirstFileW", CharSet:=CharSet.Unicode, SetLastError:=True, ExactSpelling:=True)>
        Public Shared Function FindFirstFileW(<MarshalAs(UnmanagedType.LPWStr)> ByVal fileName As String, <Out()> <[In]()> ByVal findFileData As FindDataW) As IntPtr
        End Function

        ''' <summary>
        '''FindNextFileのラッパー関数
        ''' </summary>
        ''' <param name="hFindFile"></param>
        ''' <param name="findFileData"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DllImport("kernel32.dll", EntryPoint:="FindNextFileW", CharSet:=CharSet.Unicode, SetLastError:=True, ExactSpelling:=True)>
        Public Shared Function FindNextFileW(ByVal hFindFile As IntPtr, <Out()> <[In]()> ByVal findFileData As FindDataW) As Integer
        End Function

    End Class


    ''' <summary>
    ''' フォルダーのサイズを取得するクラス Ver 9.0 追加
    ''' </summary>
    Partial Public Class CYRIBEXFolderSize
        Implements System.IDisposable

        ''' <summary>
        ''' All three events share FolderSizeEventHandler. The handlers given to GetFolderSize are
        ''' attached through the AddHandler_ helper methods and detached by the RemoveHandler_
        ''' helpers when starting the walk fails.
        ''' </summary>
        Public Event Event_GetFolderSizeOneAdd As FolderSizeEventHandler
        Public Event Event_GetFolderSizeOneFolderAdd As FolderSizeEventHandler
        ''' <summary>
        ''' フォルダーのサイズを取得する処理が終了した際のイベント
        ''' </summary>
        ''' <remarks></remarks>
        Public Event Event_GetFolderSizeEnd As FolderSizeEventHandler

        ''' <summary>
        ''' フォルダーのサイズを取得する処理中にファイル１つをカウントした際の処理もクラスに渡せるように対応
        ''' </summary>
        Private IntCls_Instance_Event_GetFolderSizeOneAdd As FolderSizeEventHandler = Nothing
        ''' <summary>
        ''' フォルダーのサイズを取得する処理中にフォルダー１つをカウントした際の処理もクラスに渡せるように対応
        ''' </summary>
        Private IntCls_Instance_Event_GetFolderSizeOneFolderAdd As FolderSizeEventHandler = Nothing
        ''' <summary>
        ''' フォルダーのサイズを取得する処理が終了した際の処理もクラスに渡せるように対応
        ''' </summary>
        Private IntCls_Instance_Event_GetFolderSizeEnd As FolderSizeEventHandler = Nothing

        ''' <summary>
        ''' フォルダーのサイズを取得する処理の際ファイルの有無を調べるために使用&lt;br/&gt;
        ''' つまり内部処理専用
        ''' </summary>
        Private Cls_File As New CYRIBEXFile
        ''' <summary>
        ''' フォルダーのサイズを取得する処理においてフォルダーの中のファイルなどのリストを取得する場合に使用&lt;br/&gt;
        ''' つまり内部処理専用
        ''' </summary>
        Private Cls_FileAndFolder_GetList As CYRIBEXFile = Nothing

        ''' <summary>
        ''' フォルダーサイズを計算中かを表す&lt;br/&gt;
        ''' 1:計算中 3:中止中
        ''' </summary>
        Private IntCls_GetFolderSizeRun As Integer = 0
        ''' <summary>
        ''' フォルダーサイズ計算を中止する場合Trueとする
        ''' </summary>
        Private BlnCls_StopGetFolderSize As Boolean = False

        ''' <summary>
        ''' 外部からの非同期に対応するコントロール
        ''' </summary>
        Private FolderSize_Control As Const_Asy = Nothing

        ''' <summary>
        ''' ファイル数
        ''' </summary>
        Private LngCls_FileCount As Long = 0
        ''' <summary>
        ''' フォルダー数
        ''' </summary>
        Private LngCls_FolderCount As Long = 0
        ''' <summary>
        ''' フォルダーサイズ
        ''' </summary>
        Private LngCls_FolderSize As Long = 0

        ''' <summary>
        ''' フォルダーサイズを取得するメソッドが終了する際どのような終了かを表す
        ''' </summary>
        Private IntCls_EndStyle As CYRIBEXFolderSize_EndStyle = CYRIBEXFolderSize_EndStyle.NoErr


        ''' <summary>
        ''' Nothing happens at construction beyond the field initializers, so Cls_File is ready for
        ''' IsFolder at once; the list-walking instance is created only in GetFolderSize.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' The lister is disposed first, then Cls_File, and each field is set to Nothing so a
        ''' second Dispose does nothing. After Dispose, a call to GetFolderSize fails at
        ''' Cls_File.IsFolder, is caught as ErrStop, and still raises the end event from its Finally
        ''' block.
        ''' </summary>
        Public Overridable Sub Dispose() Implements System.IDisposable.Dispose
            Try
                If Cls_FileAndFolder_GetList IsNot Nothing Then
                    Cls_FileAndFolder_GetList.Dispose()
                    Cls_FileAndFolder_GetList = Nothing
                End If
                If Cls_File IsNot Nothing Then
                    Cls_File.Dispose()
                    Cls_File = Nothing
                End If
            Catch ExpLoc As Exception
            End Try
        End Sub

        ''' <summary>
        ''' フォルダーサイズを計算中かどうか
        ''' </summary>
        Public ReadOnly Property IsGetFolderSizeRunning() As CYRIBEX_File_Run_Style
            Get
                ' The raw integer is cast to CYRIBEX_File_Run_Style. GetFolderSize sets it to 1 on
                ' entry and back to 0 only on its failure path, so after a successful start it
                ' stays 1.
                Return CType(IntCls_GetFolderSizeRun, CYRIBEX_File_Run_Style)
            End Get
        End Property

        ''' <summary>
        ''' フォルダーサイズ計算を中止する場合Trueとする
        ''' </summary>
        Public Property StopGetFolderSize() As Boolean
            Get
                Return BlnCls_StopGetFolderSize
            End Get
            Set(ByVal Value As Boolean)
                ' GetFolderSize resets this flag to False on entry, so setting it before the call
                ' has no effect; it only matters while a run is in progress.
                BlnCls_StopGetFolderSize = Value
            End Set
        End Property

        ''' <summary>
        ''' 終了の仕方を表すメッセージを取得する
        ''' </summary>
        ''' <param name="IntVal_EndStyle">終了の仕方</param>
        ''' <returns>メッセージ</returns>
        Public Function GetEndStyleMsg(ByVal IntVal_EndStyle As CYRIBEXFolderSize_EndStyle) As String
            ' The default text is returned for any end style that none of the five cases below
            ' matches.
            Dim StrLoc_Return As String = "不明なエラーで終了しました。"
            Try
                Select Case IntVal_EndStyle
                    Case CYRIBEXFolderSize_EndStyle.NoErr
                        StrLoc_Return = "フォルダーサイズを取得しました。"
                    Case CYRIBEXFolderSize_EndStyle.Running
                        StrLoc_Return = "フォルダーサイズの取得中です。"
                    Case CYRIBEXFolderSize_EndStyle.ErrStop
                        StrLoc_Return = "フォルダーサイズの取得中にエラーが発生しました。"
                    Case CYRIBEXFolderSize_EndStyle.UserStop
                        StrLoc_Return = "フォルダーサイズの取得を中止しました。"
                    Case CYRIBEXFolderSize_EndStyle.NotSourceFolder
                        StrLoc_Return = "サイズを取得するフォルダーがありません。"
                End Select
            Catch ExpLoc As Exception
            End Try
            Return StrLoc_Return
        End Function

        ''' <summary>
        ''' フォルダーのサイズを取得する
        ''' </summary>
        ''' <param name="StrVal_Folder">サイズを取得するフォルダー</param>
        ''' <param name="BlnVal_SubFolder">サブフォルダーも対象にするかどうか</param>
        ''' <param name="EventVal_GetFolderSizeOneAdd">ファイル１つをカウントした際に呼ばれるメソッド</param>
        ''' <param name="EventVal_GetFolderSizeOneFolderAdd">フォルダー１つをカウントした際に呼ばれるメソッド</param>
        ''' <param name="EventVal_GetFolderSizeEnd">終了した際に呼ばれるメソッド</param>
        ''' <param name="Val_Control">非同期に対応するコントロール</param>
        ''' <returns>成功 True 失敗 False</returns>
        Public Function GetFolderSize(
            ByVal StrVal_Folder As String,
            ByVal BlnVal_SubFolder As Boolean,
            ByVal EventVal_GetFolderSizeOneAdd As FolderSizeEventHandler,
            ByVal EventVal_GetFolderSizeOneFolderAdd As FolderSizeEventHandler,
            ByVal EventVal_GetFolderSizeEnd As FolderSizeEventHandler,
            ByVal Val_Control As Const_Asy) As Boolean

            ' True only means GetFileList accepted the walk; counting continues through the
            ' callbacks after this method returns.
            Dim BlnLoc_Return As Boolean = False
            ' Run state, stop flag and end style are reset before the folder is checked, so a
            ' rejected folder reports NotSourceFolder instead of a style left over from an earlier
            ' run.
            IntCls_GetFolderSizeRun = 1
            BlnCls_StopGetFolderSize = False
            IntCls_EndStyle = CYRIBEXFolderSize_EndStyle.NoErr
            Try
                ' A path that is not an existing folder skips all setup; the Finally block then
                ' reports NotSourceFolder through the end event.
                If Cls_File.IsFolder(StrVal_Folder) = False Then
                    IntCls_EndStyle = CYRIBEXFolderSize_EndStyle.NotSourceFolder
                Else
                    ' Counters are zeroed before any handler is attached, so the first callback of
                    ' a new run starts from 0.
                    LngCls_FolderSize = 0
                    LngCls_FolderCount = 0
                    LngCls_FileCount = 0
                    AddHandler_Event_GetFolderSizeOneAdd(EventVal_GetFolderSizeOneAdd)
                    AddHandler_Event_GetFolderSizeOneFolderAdd(EventVal_GetFolderSizeOneFolderAdd)
                    AddHandler_Event_GetFolderSizeEnd(EventVal_GetFolderSizeEnd)
                    ' The control is kept in a field so it stays available to the callbacks for
                    ' the rest of the run.
                    FolderSize_Control = Val_Control
                    ' A lister left from an earlier run is disposed and replaced, so each call
                    ' walks with its own fresh CYRIBEXFile.
                    If Cls_FileAndFolder_GetList IsNot Nothing Then
                        Cls_FileAndFolder_GetList.Dispose()
                        Cls_FileAndFolder_GetList = Nothing
                    End If
                    Cls_FileAndFolder_GetList = New CYRIBEXFile
                    ' Passes no search pattern, two zero attribute masks and
                    ' FileAttributes.System, and routes each file, folder and end notification to
                    ' this class's callback methods; those callbacks are what update the counters.
                    BlnLoc_Return = Cls_FileAndFolder_GetList.GetFileList(StrVal_Folder, CType(Nothing, String), BlnVal_SubFolder, CType(0, FileAttributes), CType(0, FileAttributes), FileAttributes.System, New FileListEventHandler(AddressOf GetFolderSize_OneFileCallBack), New FileListEventHandler(AddressOf GetFolderSize_OneFolderCallBack), New FileListEventHandler(AddressOf GetFolderSize_EndCallBack), False)
                End If
            Catch ExpLoc As Exception
                ' Any exception during setup or the GetFileList call is recorded as ErrStop, and
                ' the Finally block still runs the failure path.
                IntCls_EndStyle = CYRIBEXFolderSize_EndStyle.ErrStop
            Finally
                ' Cleanup runs only when the walk did not start. On success the handlers stay
                ' attached so they can receive the later callbacks.
                If BlnLoc_Return = False Then
                    ' A plain False from GetFileList with no style set becomes ErrStop, so callers
                    ' never get NoErr together with a False result.
                    If IntCls_EndStyle = CYRIBEXFolderSize_EndStyle.NoErr Then
                        IntCls_EndStyle = CYRIBEXFolderSize_EndStyle.ErrStop
                    End If
                    ' The end event is raised from here when the folder is missing, even with a
                    ' lister left from an earlier run, or when the method failed before any lister
                    ' was created. When GetFileList itself returned False, no end event is raised
                    ' by this block.
                    If Cls_FileAndFolder_GetList Is Nothing OrElse IntCls_EndStyle = CYRIBEXFolderSize_EndStyle.NotSourceFolder Then
                        ' The end handler is attached again here because the missing-folder branch
                        ' and early exceptions never reached the attach calls above.
                        AddHandler_Event_GetFolderSizeEnd(EventVal_GetFolderSizeEnd)
                        ' The arguments carry the counters as they stand, 0 in the second
                        ' position, and the end style; for a missing folder the style is
                        ' NotSourceFolder, which GetEndStyleMsg turns into its no-folder message.
                        Dim FolderSizeEventArgs_Cls As New CYRIBEXFolderSizeEventArgs(LngCls_FileCount, 0, LngCls_FolderCount, LngCls_FolderSize, IntCls_EndStyle)
                        RaiseEvent Event_GetFolderSizeEnd(Me, FolderSizeEventArgs_Cls)
                        FolderSizeEventArgs_Cls = Nothing
                    End If
                    ' After the end event, all three handlers are detached and the run flag
                    ' returns to 0, so a later call starts unhooked and reported as idle.
                    RemoveHandler_Event_GetFolderSizeOneAdd()
                    RemoveHandler_Event_GetFolderSizeOneFolderAdd()
                    RemoveHandler_Event_GetFolderSizeEnd()
                    IntCls_GetFolderSizeRun = 0
                End If
            End Try
            Return BlnLoc_Return
        End Function

    End Class

#Region "ファイル比較関数群"
    ''' <summary>
    ''' ファイルの比較を行う(一般的な関数を経由しているので遅い)&lt;br/&gt;
    ''' 一致していればTrue 一致していなければFalse
    ''' </summary>
    ''' <param name="StrVal_FileName1">ファイル1のフルパス</param>
    ''' <param name="StrVal_FileName2">ファイル2のフルパス</param>
    ''' <param name="EventVal_EqualFile">比較を行う度に呼ばれるメソッドを指定してください （イベントに直接触ります）</param>
    ''' <returns>成功 True 失敗 False</returns>
    Public Function IsEqualFile(
    ByVal StrVal_FileName1 As String,
    ByVal StrVal_FileName2 As String,
    ByVal EventVal_EqualFile As FileComparerEventHandler) As Boolean

        ' The result stays False for a missing file, a size mismatch, differing content, an early
        ' stop or any exception; only full equality sets it True.
        Dim BlnLoc_Return As Boolean = False
        Dim BlnLoc_Event As Boolean = False

        Try

            ' Both paths must name existing files; otherwise nothing is opened and the result is
            ' False.
            If IsFile(StrVal_FileName1) = False OrElse IsFile(StrVal_FileName2) = False Then
            Else
                Dim LngLoc_FileSize1 As Long = GetFileSize(StrVal_FileName1)
                Dim LngLoc_FileSize2 As Long = GetFileSize(StrVal_FileName2)

                If LngLoc_FileSize1 = LngLoc_FileSize2 Then
                    ' Two empty files count as equal without either file being opened.
                    If LngLoc_FileSize1 = 0 Then
                        BlnLoc_Return = True
                    Else
                        ' 比較バッファーサイズ
                        Dim IntLoc_ReadBufferSize As Integer = 64 * 1024   ' 64K Byte

                        ' Cases are tested top-down, so the first threshold the size exceeds wins.
                        ' For example, 3,000,000 bytes gives a 2 MiB buffer. 100,000 bytes matches
                        ' no case and keeps the 64 KiB default, and 40,000 bytes gives a
                        ' 40,000-byte buffer.
                        Select Case LngLoc_FileSize1
                            Case Is > 2097152
                                ' 2Mbyte 超
                                IntLoc_ReadBufferSize = 2 * 1024 * 1024
                            Case Is > 1048576
                                ' 1Mbyte 超
                                IntLoc_ReadBufferSize = 1 * 1024 * 1024
                            Case Is > 524288
                                ' 512K Byte 超
                                IntLoc_ReadBufferSize = 512 * 1024
                            Case Is > 262144
                                ' 256K Byte 超
                                IntLoc_ReadBufferSize = 256 * 1024
                            Case Is > 131072
                                ' 128K Byte 超
                                IntLoc_ReadBufferSize = 128 * 1024
                            ' At or below 64 KiB the buffer is the whole file, so a single read
                            ' pair covers it.
                            Case Is <= 65536
                                ' 64k Byte 以下
                                IntLoc_ReadBufferSize = CType(LngLoc_FileSize1, Integer)
                        End Select
                        Dim FsFile1 As System.IO.FileStream = Nothing
                        Dim FsFile2 As System.IO.FileStream = Nothing
                        Try
                            ' The caller's handler is attached only when one was given;
                            ' BlnLoc_Event records this so the outer Finally removes exactly what
                            ' was added.
                            If EventVal_EqualFile Is Nothing = False Then
                                AddHandler Event_FileComparerOneCheck, EventVal_EqualFile
                                BlnLoc_Event = True
                            End If

                            ' Opening with FileShare.Read lets other readers continue, but fails
                            ' when another process holds the file open for writing; that exception
                            ' is caught and the result stays False.
                            FsFile1 = New System.IO.FileStream(StrVal_FileName1, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read)
                            FsFile2 = New System.IO.FileStream(StrVal_FileName2, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read)

                            Dim ByteRead_Buffer1 As Byte() = Nothing
                            Dim ByteRead_Buffer2 As Byte() = Nothing

                            Dim DblLoc_ReadSize1 As Long
                            Dim DblLoc_ReadSize2 As Long
                            Dim LngLoc_ReadSize As Integer
                            Dim FletComparerEventArgs_Cls As CYRIBEXFileComparerEventArgs

                            ' LngLoc_FileSize1 works as the count of bytes still to compare; the
                            ' loop ends with True when it reaches exactly 0.
                            Do
                                If LngLoc_FileSize1 = 0 Then
                                    ' ファイルサイズが０の場合は等しいのでTrue
                                    BlnLoc_Return = True
                                    Exit Do
                                ElseIf LngLoc_FileSize1 < 0 Then
                                    ' ファイルサイズが０未満の場合は
                                    Exit Do
                                End If
                                LngLoc_ReadSize = IntLoc_ReadBufferSize
                                ' The last chunk shrinks to what remains. For example, a
                                ' 100,000-byte file with a 64 KiB buffer is read as 65,536 and
                                ' then 34,464 bytes.
                                If LngLoc_FileSize1 < LngLoc_ReadSize Then
                                    LngLoc_ReadSize = CType(LngLoc_FileSize1, Integer)
                                End If

                                ' Both buffers are reallocated on every pass at exactly the chunk
                                ' size, so memcmp below can compare the full buffer length.
                                ReDim ByteRead_Buffer1(LngLoc_ReadSize - 1)
                                DblLoc_ReadSize1 = FsFile1.Read(ByteRead_Buffer1, 0, ByteRead_Buffer1.Length)
                                ReDim ByteRead_Buffer2(LngLoc_ReadSize - 1)
                                DblLoc_ReadSize2 = FsFile2.Read(ByteRead_Buffer2, 0, ByteRead_Buffer2.Length)

                                ' The chunks must match both in the number of bytes read and in
                                ' every byte; memcmp returns nonzero when any byte differs.
                                If DblLoc_ReadSize1 <> DblLoc_ReadSize2 _
                                OrElse memcmp(ByteRead_Buffer1, ByteRead_Buffer2, New UIntPtr(CType(ByteRead_Buffer1.Length, UInteger))) <> 0 Then
                                    Exit Do
                                End If
                                ' Subtracting the bytes actually read means a 0 on the next pass
                                ' returns True.
                                LngLoc_FileSize1 = LngLoc_FileSize1 - DblLoc_ReadSize1
                                ' The event fires only after a chunk has matched. If a handler
                                ' sets CheckStop while bytes remain, the loop ends with False;
                                ' setting it on the final chunk still lets the comparison finish
                                ' as True.
                                FletComparerEventArgs_Cls = New CYRIBEXFileComparerEventArgs(StrVal_FileName1, StrVal_FileName2, Me)
                                RaiseEvent Event_FileComparerOneCheck(Me, FletComparerEventArgs_Cls)
                                If FletComparerEventArgs_Cls.CheckStop = True AndAlso LngLoc_FileSize1 <> 0 Then
                                    ' CheckStopがtrueの場合ファイルの途中でも終了する
                                    Exit Do
                                End If
                            Loop

                            ' Closing the streams here and disposing them again in Finally is
                            ' harmless, and the Finally also covers the exception path.
                            FsFile1.Close()
                            FsFile2.Close()

                        Catch ExpLoc As Exception
                            ' 例外の場合はFalse
                        Finally
                            If FsFile1 IsNot Nothing Then
                                FsFile1.Dispose()
                                FsFile1 = Nothing
                            End If
                            If FsFile2 IsNot Nothing Then
                                FsFile2.Dispose()
                                FsFile2 = Nothing
                            End If
                        End Try
                    End If
                End If
            End If

        Catch ExpLoc As Exception
        Finally
            ' The handler is removed whether the comparison ended normally, early or by exception,
            ' so repeated calls do not stack handlers on the event.
            If BlnLoc_Event = True Then
                RemoveHandler Event_FileComparerOneCheck, EventVal_EqualFile
            End If
        End Try

        Return BlnLoc_Return

    End Function

    ''' <summary>
    ''' ファイルの比較を行う最高速版&lt;br/&gt;
    ''' ただし、引数が条件に適していない箇所がある為 一般的な処理 IsEqualFile(2つのファイルのフルパス)と併用する&lt;br/&gt;
    ''' 引数一覧はまだと中の処理を見てください&lt;br/&gt;
    ''' 一致していればTrue 一致していなければFalse
    ''' </summary>
    ''' <param name="StrVal_FileName1"></param>
    ''' <param name="StrVal_FileName2"></param>
    ''' <param name="EventVal_EqualFile"></param>
    ''' <returns>成功 True 失敗 False</returns>
    ''' <remarks>非常に早い</remarks>
    Public Function IsEqualAPIFile(
    ByVal StrVal_FileName1 As String,
    ByVal StrVal_FileName2 As String,
    ByVal EventVal_EqualFile As FileComparerEventHandler) As Boolean

        Dim BlnLoc_Return As Boolean = False
        Dim BlnLoc_Event As Boolean = False
        ' Both handle slots start at -1 and are reset to -1 after closing; the Finally block
        ' closes only slots that differ from -1.
        Dim PtrLoc_File As IntPtr() = Nothing
        Try
            Dim FindDataLoc_Cls As FindDataW() = Nothing
            FindDataLoc_Cls = New FindDataW(1) {}
            Dim StrLoc_FileName As String() = New String(1) {}

            PtrLoc_File = New IntPtr(1) {}

            For IntLoc_Counter As Integer = 0 To PtrLoc_File.Length - 1
                PtrLoc_File(IntLoc_Counter) = -1
            Next

            StrLoc_FileName(0) = StrVal_FileName1
            StrLoc_FileName(1) = StrVal_FileName2


            ' Each name goes through the same steps, and any failure leaves the Try at once with
            ' False before either file is opened.
            For IntLoc_Counter As Integer = 0 To 1

                ' A null or empty name stops the comparison; the result stays False.
                If String.IsNullOrEmpty(StrLoc_FileName(IntLoc_Counter)) = True _
                Then
                    ' 文字列が無い
                    Exit Try
                End If

                ' パスを変換する
                StrLoc_FileName(IntLoc_Counter) = GetRunFileName(StrLoc_FileName(IntLoc_Counter))

                ' The length is checked after GetRunFileName, so an appended "." counts. For
                ' example, a 259-character name ending in an ideographic space grows to 260 and is
                ' rejected unless BlnCls_UseMAXPATH is set.
                If (StrLoc_FileName(IntLoc_Counter).Length >= 260 AndAlso BlnCls_UseMAXPATH = False) Then
                    ' MAX_PATHを超えていても対応していない
                    Exit Try
                End If
                ' The converted path is stored back into the array, so GetFindDataInfo and the
                ' later CreateFileW calls both use the same string.
                StrLoc_FileName(IntLoc_Counter) = GetAPIFilePath(StrLoc_FileName(IntLoc_Counter), False)
                ' A Nothing result from GetFindDataInfo means no file details could be read for
                ' that path, and the comparison stops with False.
                FindDataLoc_Cls(IntLoc_Counter) = GetFindDataInfo(StrLoc_FileName(IntLoc_Counter), False)
                If FindDataLoc_Cls(IntLoc_Counter) Is Nothing Then
                    ' ファイル情報が取得できていない場合は処理中止
                    Exit Try
                End If

            Next

            ' ファイルサイズを比較する
            Dim LngLoc_FileSize1 As Long = GetFileSize(FindDataLoc_Cls(0).nFileSizeLow, FindDataLoc_Cls(0).nFileSizeHigh)
            ' Both sizes come from the find records, so a size mismatch is caught before any file
            ' handle is opened.
            Dim LngLoc_FileSize2 As Long = GetFileSize(FindDataLoc_Cls(1).nFileSizeLow, FindDataLoc_Cls(1).nFileSizeHigh)

            If LngLoc_FileSize1 = LngLoc_FileSize2 Then
                If LngLoc_FileSize1 = 0 Then
                    BlnLoc_Return = True
                Else
                    ' 比較バッファーサイズ

                    Dim IntLoc_ReadBufferSize As Integer = 4096 ' as Integer

                    ' The handles are stored straight into the array for the Finally block. A
                    ' failed open returns INVALID_HANDLE_VALUE, which is -1, so it matches the
                    ' not-opened marker and is not closed; the first ReadFile then reads 0 bytes
                    ' and the loop ends with False.
                    PtrLoc_File(0) = CreateFileW(StrLoc_FileName(0), &H80000000, 1, IntPtr.Zero, 3, &H2000000, IntPtr.Zero)
                    PtrLoc_File(1) = CreateFileW(StrLoc_FileName(1), &H80000000, 1, IntPtr.Zero, 3, &H2000000, IntPtr.Zero)

                    Try
                        If EventVal_EqualFile Is Nothing = False Then
                            AddHandler Event_FileComparerOneCheck, EventVal_EqualFile
                            BlnLoc_Event = True
                        End If

                        Dim ByteRead_Buffer1 As Byte()
                        Dim IntLoc_ReadBufferSize1 As Integer
                        Dim IntLoc_ReadSize1 As Integer
                        Dim ByteRead_Buffer2 As Byte()
                        Dim IntLoc_ReadBufferSize2 As Integer
                        Dim IntLoc_ReadSize2 As Integer

                        Dim FletComparerEventArgs_Cls As CYRIBEXFileComparerEventArgs
                        Do
                            If LngLoc_FileSize1 = 0 Then
                                ' ファイルサイズが０の場合は等しいのでTrue
                                BlnLoc_Return = True
                                Exit Do
                            ElseIf LngLoc_FileSize1 < 0 Then
                                ' ファイルサイズが０未満の場合は
                                Exit Do
                            End If

                            ' ファイル１
                            ReDim ByteRead_Buffer1(IntLoc_ReadBufferSize - 1)
                            ' Reads always request 4096 bytes whatever the file size; for example,
                            ' a 10,000-byte file is read as 4096, 4096 and 1808 bytes.
                            IntLoc_ReadBufferSize1 = ByteRead_Buffer1.Length
                            IntLoc_ReadSize1 = 0
                            ' The return value of ReadFile is not checked; the byte count written
                            ' into IntLoc_ReadSize1 is what the loop acts on.
                            ReadFile(PtrLoc_File(0), ByteRead_Buffer1, IntLoc_ReadBufferSize1, IntLoc_ReadSize1, IntPtr.Zero)

                            ' ファイル２
                            ReDim ByteRead_Buffer2(IntLoc_ReadBufferSize - 1)
                            IntLoc_ReadBufferSize2 = ByteRead_Buffer2.Length
                            IntLoc_ReadSize2 = 0
                            ' After both reads, the loop ends with False if the counts differ, if
                            ' nothing was read, or if the bytes differ. memcmp compares only the
                            ' IntLoc_ReadSize1 bytes actually read, so the unused tail of a short
                            ' last buffer is ignored.
                            ReadFile(PtrLoc_File(1), ByteRead_Buffer2, IntLoc_ReadBufferSize2, IntLoc_ReadSize2, IntPtr.Zero)

                            ' 読み込みバイト数が異なる場合や読み込めない場合はループ終了
                            If IntLoc_ReadSize1 <> IntLoc_ReadSize2 _
                                OrElse IntLoc_ReadSize1 = 0 _
                                OrElse memcmp(ByteRead_Buffer1, ByteRead_Buffer2, New UIntPtr(CType(IntLoc_ReadSize1, UInteger))) <> 0 Then
                                '  ファイルの中身が異なっているので
                                Exit Do
                            End If

                            ' The remaining count drops by the bytes actually read; reaching
                            ' exactly 0 gives True on the next pass.
                            LngLoc_FileSize1 = LngLoc_FileSize1 - IntLoc_ReadSize1

                            FletComparerEventArgs_Cls = New CYRIBEXFileComparerEventArgs(StrVal_FileName1, StrVal_FileName2, Me)
                            RaiseEvent Event_FileComparerOneCheck(Me, FletComparerEventArgs_Cls)
                            ' Same early-stop rule as IsEqualFile: CheckStop ends the comparison
                            ' with False only while bytes remain.
                            If FletComparerEventArgs_Cls.CheckStop = True AndAlso LngLoc_FileSize1 <> 0 Then
                                ' CheckStopがtrueの場合ファイルの途中でも終了する
                                Exit Do
                            End If
                        Loop

                    Catch ExpLoc As Exception
                        ' 例外の場合はFalse
                    End Try
                End If
            End If

        Catch ExpLoc As Exception
            ' 途中で例外発生した場合は処理をやめる
        Finally
            ' Each handle is closed in its own Try, so a failure closing the first handle does not
            ' skip the second.
            For IntLoc_Counter As Integer = 0 To PtrLoc_File.Length - 1
                If PtrLoc_File(IntLoc_Counter) <> -1 Then
                    Try
                        CloseHandle(PtrLoc_File(IntLoc_Counter))
                        PtrLoc_File(IntLoc_Counter) = -1
                    Catch ExpLoc As Exception
                    End Try
                End If
            Next

            ' The handler is removed on every exit path, matching the attach above.
            If BlnLoc_Event = True Then
                RemoveHandler Event_FileComparerOneCheck, EventVal_EqualFile
            End If
        End Try

        Return BlnLoc_Return

    End Function
#End Region


#Region "パス表わす文字列操作用功能 追加 Ver8.03"

    ''' <summary>
    ''' '保存してある文字列の末尾を事項の名前を付け足す
    ''' </summary>
    ''' <param name="StrVal_FolderName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetRunFolderName(ByVal StrVal_FolderName As String) As String
        Dim StrLoc_Return As String = StrVal_FolderName

        Try


            If StrLoc_Return.EndsWith("　") = True Then
                StrLoc_Return = StrLoc_Return & System.IO.Path.DirectorySeparatorChar
            End If
        Catch ExpLoc As Exception
        End Try
        Return StrLoc_Return
    End Function
    ''' <summary>
    ''' APIを経由したときに終わりが　の後にファイルとして処理するための文字を足す
    ''' </summary>
    ''' <param name="StrVal_FileName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetRunFileName(ByVal StrVal_FileName As String) As String
        Dim StrLoc_Return As String = StrVal_FileName

        Try
            If String.IsNullOrEmpty(StrVal_FileName) = False AndAlso StrLoc_Return.EndsWith("　") = True Then
                StrLoc_Return = StrLoc_Return & "."
            End If
        Catch ExpLoc As Exception
        End Try
        Return StrLoc_Return
    End Function


    ''' <summary>
    ''' 最初から一致するWildcardをサポートする文字列検索
    ''' </summary>
    ''' <param name="StrVal_SourceString">検索される文字列</param>
    ''' <param name="StrVal_SearchString">検索する文字列の指定Wildcardを含む</param>
    ''' <param name="IntRef_StartPoint">何文字目から一致するのか</param>
    ''' <param name="IntRef_EndPoint">何文字目まで一致するのか</param>
    ''' <param name="IntVal_SearchStartPoint">Option 「指定すればこの文字数の位置から検索を行う」</param>
    ''' <param name="BlnVal_LageSmallStringEqual">Option 「大小の文字の一致を区別しない（true）するかどうか（false）」</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SearchWcString(
        ByVal StrVal_SourceString As String,
        ByVal StrVal_SearchString As String,
        ByRef IntRef_StartPoint As Integer,
        ByRef IntRef_EndPoint As Integer,
        Optional ByVal IntVal_SearchStartPoint As Integer = 0,
        Optional ByVal BlnVal_LageSmallStringEqual As Boolean = False) As Boolean

        ' Returns False when either string is null or empty. The position arguments are not
        ' changed by the matching below.
        Dim BlnLoc_Return As Boolean = False
        Try
            If StrVal_SourceString Is Nothing OrElse StrVal_SourceString.Length = 0 _
                OrElse StrVal_SearchString Is Nothing OrElse StrVal_SearchString.Length = 0 Then
            Else
                ' 検索文字列例 aaa*bbb a*aa**b?bb 等
                ' 検索文字列に対するのは、*と.の文字列で指定した場合は*や?については一致する
                ' *の文字数分 ? につても１つ引数単位ごとについて一致する文字が同じ場合はTrueを返す
                ' (如:検索する文字列がaaa*bbbで検索される文字列がbbb という文字列でもBlnVal_LageSmallStringEqualがTrueの場合は一致するものとする)
                '
                ' 検索文字列と*や?の組み合わせの最後の文字列の組み合わせでは次のような組み合わせになり
                ' 先頭の文字が一致する文字列とする
                ' (1)"aaa*bbb"の検索　検索される文字列　"aaa ssdgdg bbb"
                ' (2)　"a*aa**b?bb"は(1)のように　Trueとする　検索される文字列
                ' 条件が複数指定されている場合は合っていない限りはループする
                ' "a*aa**b?bb"を検索される文字列が語ることになることはある
                '
                ' 処理の中ではまず　*.の組み合わせがある場合は配列に格納する
                ' *と?の組み合わせがない条件の場合は単独で１配列とする
                ' 検索文字列に対して右から左にリストを追って一致する限り検索される文字列は左から右に一致なし
                ' *の扱いは左から検索を行い最初の一致で終わりである

                Dim StrLoc_SearchTarget As String = StrVal_SourceString
                Dim IntLoc_SearchTargetLength As Integer = StrLoc_SearchTarget.Length
                Dim StrLoc_SearchString As String = StrVal_SearchString
                ' *や?の組み合わせを含まない文字列も考慮　オリジナル　この関数より構造を採用
                ' aaa*bbb で大きさが一致しない
                ' aaa*bbb bbb が true とするかどうか
                Dim StrLoc_SearchList As String() = Nothing
                Dim IntLoc_SearchCount As Integer = 0
                Dim StrLoc_MyString As String = ""

                Dim IntLoc_WarkLength As Integer
                Do
                    ' Runs of asterisks collapse to one; "a***b" becomes "a**b" on the first pass
                    ' and "a*b" on the second, when the length stops changing.
                    IntLoc_WarkLength = StrLoc_SearchString.Length
                    StrLoc_SearchString = StrLoc_SearchString.Replace("**", "*")
                Loop While StrLoc_SearchString.Length <> IntLoc_WarkLength
                ' With the flag set, both strings are upper-cased, so "ABC" matches the pattern
                ' "abc".
                If BlnVal_LageSmallStringEqual = True Then
                    ' 大小の文字の一致を区別しない場合
                    StrLoc_SearchTarget = StrLoc_SearchTarget.ToUpper
                    StrLoc_SearchString = StrLoc_SearchString.ToUpper
                End If

                ' Each "*" and "?" becomes its own token, and each run of other characters becomes
                ' one literal token. For example, "a*aa*b?bb" gives "a", "*", "aa", "*", "b", "?",
                ' "bb".
                For IntLoc_Counter As Integer = 0 To StrLoc_SearchString.Length - 1
                    Dim StrLoc_StrOne As String = StrLoc_SearchString.Substring(IntLoc_Counter, 1)
                    If StrLoc_StrOne = "*" OrElse StrLoc_StrOne = "?" Then
                        If StrLoc_MyString <> "" Then
                            ReDim Preserve StrLoc_SearchList(IntLoc_SearchCount)
                            StrLoc_SearchList(IntLoc_SearchCount) = StrLoc_MyString
                            IntLoc_SearchCount = IntLoc_SearchCount + 1
                        End If
                        ReDim Preserve StrLoc_SearchList(IntLoc_SearchCount)
                        StrLoc_SearchList(IntLoc_SearchCount) = StrLoc_StrOne
                        IntLoc_SearchCount = IntLoc_SearchCount + 1
                        StrLoc_MyString = ""
                    Else
                        StrLoc_MyString = StrLoc_MyString & StrLoc_StrOne
                    End If
                Next
                If StrLoc_MyString <> "" Then
                    ReDim Preserve StrLoc_SearchList(IntLoc_SearchCount)
                    StrLoc_SearchList(IntLoc_SearchCount) = StrLoc_MyString
                    IntLoc_SearchCount = IntLoc_SearchCount + 1
                End If

                ' ******************************************************************************
                '　検索文字列を切り出すまでの処理

                Dim IntLoc_SearchPoint As Integer = 0
                Dim BlnLoc_Check As Boolean = False
                Dim IntLoc_Point As Integer = 0
                ' Each pass is one attempt from IntLoc_Point; attempts stop once the start
                ' position exceeds the index of the last token (a bound taken from the token
                ' count, not from the source length).
                Do
                    Dim BlnLoc_Loop As Boolean = True
                    IntLoc_Point = IntLoc_SearchPoint
                    If IntLoc_SearchPoint > StrLoc_SearchList.Length - 1 Then
                        Exit Do
                    End If

                    For IntLoop As Integer = 0 To StrLoc_SearchList.Length - 1
                        Select Case StrLoc_SearchList(IntLoop)
                            Case "?"
                                ' A "?" consumes one character only while the source has one left;
                                ' running past the end ends the whole search with False.
                                If IntLoc_SearchTargetLength >= (IntLoc_SearchPoint + 1) Then
                                    IntLoc_SearchPoint = IntLoc_SearchPoint + 1
                                Else
                                    BlnLoc_Loop = False
                                    BlnLoc_Check = True
                                    Exit For
                                End If
                            ' A "*" moves nothing, because the next literal's IndexOf already
                            ' skips any gap. Literals therefore only have to appear in order, with
                            ' no anchoring at either end: "aaa*bbb" matches "xxaaa yy bbbzz".
                            Case "*"
                                If IntLoop = 0 Then
                                Else
                                End If
                            Case Else
                                ' A literal is searched forward from the current point; if the
                                ' first token cannot be found anywhere from there, no later
                                ' attempt can succeed, so the search ends.
                                Dim IntLoc_FindPoint As Integer = StrLoc_SearchTarget.IndexOf(StrLoc_SearchList(IntLoop), IntLoc_SearchPoint)
                                If IntLoc_FindPoint = -1 Then
                                    ' 一致がなかった場合はループ終了
                                    If IntLoop = 0 Then
                                        ' 一番最初が一致しない場合は、これ以降のループは意味がない
                                        BlnLoc_Check = True
                                    End If
                                    BlnLoc_Loop = False
                                    Exit For
                                End If
                                ' A literal right after "?" must start at the current point. If it
                                ' does not, the next attempt starts one past this attempt's start.
                                If IntLoop > 0 AndAlso StrLoc_SearchList(IntLoop - 1) = "?" AndAlso IntLoc_FindPoint <> IntLoc_SearchPoint Then
                                    IntLoc_SearchPoint = IntLoc_Point
                                    BlnLoc_Loop = False
                                    Exit For
                                End If
                                ' A found literal moves the point past its last character. For
                                ' example, "a?c" against "xabc" finds "a" at 1 (point 2), "?"
                                ' moves to 3, "c" is found at 3, and every token is used, so the
                                ' result is True.
                                IntLoc_SearchPoint = IntLoc_FindPoint + StrLoc_SearchList(IntLoop).Length
                        End Select
                    Next
                    ' Reaching the end of the token list without a break means every token was
                    ' placed in order, which is the only way to get True.
                    If BlnLoc_Loop = True Then
                        ' 一致した場合はTrueとする
                        BlnLoc_Return = True
                        Exit Do
                    End If
                    If BlnLoc_Check = True Then
                        ' 一致しない場合の終了判定
                        '  *単独の中で一番左の文字列に一致しなければ検索を終了する
                        Exit Do
                    End If
                    ' The start moves on by one only when the attempt left the point where it
                    ' began. For "a?c" against "abxc", "c" is found at 3 instead of 2, the point
                    ' returns to 0 and becomes 1, and then "a" is missing from 1 onward, so the
                    ' result is False.
                    If IntLoc_Point = IntLoc_SearchPoint Then
                        IntLoc_SearchPoint = IntLoc_SearchPoint + 1
                    End If
                Loop
            End If

            ' ******************************************************************************
        Catch ExpLoc As Exception
        End Try
        Return BlnLoc_Return


    End Function

    ''' <summary>
    ''' Writes IntVal_SetNo into four bytes of ByteRef_Data starting at IntVal_Offset, going through
    ''' a four-byte unmanaged scratch block. The bytes are in the machine's native order, so on x86
    ''' or x64 the value 1 becomes 01 00 00 00.
    ''' </summary>
    Private Sub SetInt32DataToByteBuff(
    ByVal IntVal_SetNo As Integer,
    ByRef ByteRef_Data As Byte(),
    ByVal IntVal_Offset As Integer)
        Try
            Dim PtrLoc_IntVal As New IntPtr
            Dim IntLoc_PtrSize As Integer = 4
            Try
                ' If the array has fewer than offset plus four bytes, Marshal.Copy throws; the
                ' exception is swallowed and the array is left unchanged.
                PtrLoc_IntVal = Marshal.AllocHGlobal(IntLoc_PtrSize)
                Marshal.WriteInt32(PtrLoc_IntVal, 0, IntVal_SetNo)
                Marshal.Copy(PtrLoc_IntVal, ByteRef_Data, IntVal_Offset, IntLoc_PtrSize)
            Catch ExpLoc As Exception

            Finally
                ' The scratch block is freed in Finally, so it is released even when the write or
                ' copy fails.
                If PtrLoc_IntVal <> IntPtr.Zero Then
                    Marshal.FreeHGlobal(PtrLoc_IntVal)
                    PtrLoc_IntVal = IntPtr.Zero
                End If
            End Try

            ' ******************************************************************************
        Catch ExpLoc As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds a Long from the first eight bytes in native order through an unmanaged scratch
    ''' block; on x86 or x64, 01 followed by seven zero bytes gives 1.
    ''' </summary>
    Private Function SetByte8ToInt64(ByVal ByteVal_Data As Byte()) As Long
        Dim LngLoc_Return As Long = -1
        Try

            Dim PtrLoc_LngVal As New IntPtr
            Dim IntLoc_PtrSize As Integer = 8
            Try
                PtrLoc_LngVal = Marshal.AllocHGlobal(IntLoc_PtrSize)
                ' Bytes are written one at a time at increasing addresses. An array shorter than
                ' eight bytes throws here, the exception is swallowed and -1 is returned; that
                ' value is also what eight 0xFF bytes produce.
                For IntLoc_Counter As Integer = 0 To 7
                    Marshal.WriteByte(CType(PtrLoc_LngVal.ToInt64 + IntLoc_Counter, IntPtr), ByteVal_Data(IntLoc_Counter))
                Next
                LngLoc_Return = Marshal.ReadInt64(PtrLoc_LngVal)

            Catch ExpLoc As Exception

            Finally
                ' The eight-byte block is freed in Finally, so even the error path that returns -1
                ' leaves no unmanaged memory allocated.
                If PtrLoc_LngVal <> IntPtr.Zero Then
                    Marshal.FreeHGlobal(PtrLoc_LngVal)
                    PtrLoc_LngVal = IntPtr.Zero
                End If
            End Try

            ' ******************************************************************************
        Catch ExpLoc As Exception
        End Try
        Return LngLoc_Return
    End Function
#End Region

#Region "MAXPATHに対応するど元々の動作を行うか（ユーザーの判断に任せます） 追加　Ver 9.0"
#End Region

End Class
