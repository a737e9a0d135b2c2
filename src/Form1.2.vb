' Holds the state that the form's copy and mirroring work shares, plus the constructor and
' disposal for the form. Instance fields keep mode flags, counters, a start time, the copy end
' style, the overwrite answer and a window state. Shared fields keep file and folder lists,
' completion flags, delegates and IAsyncResult handles. Because those fields are Shared, every
' Form1 instance reads and writes the same single copy. The constructor only builds the designer
' controls, and Dispose releases the designer's component container before the base form.
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。

    Private Cls_CYRIBEXFile As New CYRIBEXFile
    Private BlnCls_GetFileFolder As Boolean = False
    Private BlnCls_GetOneFile As Boolean = False
    Private BlnCls_GetOneFolder As Boolean = False
    Private BlnCls_AllCheck As Boolean = False
    Private BlnCls_BothCheck As Boolean = False
    Private BlnCls_SourceOnlyCheck As Boolean = False
    Private BlnCls_DestinationOnlyCheck As Boolean = False
    Private IntCls_EqualFileCount As Integer = 0
    ''' <summary>
    ''' DateTime.MinValue, the earliest representable date, is the value until a start time is
    ''' assigned.
    ''' </summary>
    Private DateCls_StartDateTime As DateTime = DateTime.MinValue
    ''' <summary>
    ''' Starts at NoErr, the copy end style held before any copy sets another.
    ''' </summary>
    Private IntCls_CopyEndStyle As CYRIBEXFile.CYRIBEXCopyFile.CYRIBEXFileCopy_EndStyle = CYRIBEXFile.CYRIBEXCopyFile.CYRIBEXFileCopy_EndStyle.NoErr
    Private BlnCls_AutoRun As Boolean = False
    Private IntCls_Command_Run_WindowState As FormWindowState = FormWindowState.Normal
    Private IntCls_OverWriteStyle As Dialog_OverWrite.CYRIBEX_OVERWRITE_RESULT = Dialog_OverWrite.CYRIBEX_OVERWRITE_RESULT.RESULT_CHECK
    Private BlnCls_CheckedListBoxCheckFlag As Boolean = False
    ''' <summary>
    ''' Fixed to Encoding.Unicode (UTF-16 little-endian); ReadOnly means it cannot be reassigned
    ''' after the form is constructed.
    ''' </summary>
    Private ReadOnly Cls_EncMirrorInfoFile As System.Text.Encoding = System.Text.Encoding.Unicode
    Private IntCls_Mirror_FolderCount As Integer = 0
    Private IntCls_Mirror_FileCount As Integer = 0
    Private IntCls_Mirror_FileCountBk As Integer = 0
    Private IntCls_Mirror_TotalFileCount As Integer = 0
    ''' <summary>
    ''' Declared Long despite the Int prefix, so its range goes past Integer.MaxValue.
    ''' </summary>
    Private IntCls_ProgressMsgCount As Long = 0
    ''' <summary>
    ''' A new Stopwatch does not run and reads zero elapsed time until Start is called.
    ''' </summary>
    Private SWatch As New Stopwatch

    '------- CopyList生成関数 -------
    'CopyList生成から変換された、フォルダ情報保持クラス配列の保持
    Private Shared Cls_CYRIBEXCopyFiles() As CYRIBEXFile.CYRIBEXCopyFile = Nothing
    '---------------------------------------------
    '---------- GetFileFolder定義開始 ----------
    '--------------------------------------------------
    '--- GetFile_FromCopyListData専用定数・変数定義開始 ---
    'Source・Source Direcotry・Destinationフォルダ保持変数
    Private Shared Cls_SourceFolderList As ArrayList = Nothing   'ソース側フォルダ保持配列
    ''' <summary>
    ''' Each Shared ArrayList starts as Nothing, so it must be created before any element is added
    ''' or read, or a NullReferenceException follows.
    ''' </summary>
    Private Shared Cls_SourceFileList As ArrayList = Nothing      'ソース側ファイル保持配列
    Private Shared Cls_DestinationFolderList As ArrayList = Nothing   'デスティネーション側フォルダ保持配列
    Private Shared Cls_DestinationFileList As ArrayList = Nothing     'デスティネーション側ファイル保持配列
    Private Shared Cls_SDFileList As ArrayList = Nothing
    ''' <summary>
    ''' Shared counters keep their values across calls and across Form1 instances until they are
    ''' reset.
    ''' </summary>
    Private Shared IntCls_GetFolderCounter As Integer = 0    'GetFolderルーチンのカウンター
    Private Shared IntCls_GetFileCounter As Integer = 0    'GetFileルーチンのカウンター
    '--- GetFile_FromCopyListData専用定数・変数定義終了 ---
    '------------------------------------------------------
    '----------- 並列処理用定数（オブジェクト）定数定義開始 -----------
    '処理終了判定の格納
    Private Shared BlnCls_CopyFiles_CopyFileEnd_Callback As Boolean() = Nothing
    '------------- 並列処理用定数（オブジェクト）定数定義終了 -----------
    '---------- GetFileFolder定義終了 ----------
    '-------------------------------------------
    '------------------------------------------------------
    '------------- ミラーリング定数・変数定義開始 -----------
    'Mirror比較データ保持クラスの設定
    Private Shared Cls_MirrorInfoFolderList As ArrayList = Nothing  'フォルダ・ファイル情報クラスの管理配列
    ''' <summary>
    ''' Stays Nothing until a mirror info object is assigned.
    ''' </summary>
    Private Shared Cls_MirrorInfo As CYRIBEXMirror.CYRIBEX_MIRROR_INFO = Nothing

    Private Shared Cls_Mirror_GetSourceInfoDelegate As Mirror_GetSourceInfo_Delegate = Nothing  'フォルダ一覧を作成するデリゲート
    ''' <summary>
    ''' Holds the IAsyncResult for the folder-list delegate declared above, and starts as Nothing.
    ''' </summary>
    Private Shared Cls_MirrorIAsyncResult As IAsyncResult = Nothing  'フォルダ一覧を作成するデリゲートの実行状態
    ' フォルダ一覧を作成するデリゲートの終了通知
    Private Shared Bln_MirrorIAsyncResultEnd As Boolean = False

    ' 指定のフォルダの情報を作成するデリゲート
    Private Shared Cls_Mirror_GetDestinationInfoReadFileDelegate As Mirror_GetDestinationInfo_ReadFile_Delegate = Nothing

    ' 指定のフォルダの情報を作成するデリゲート
    Private Shared Cls_Mirror_GetDestinationInfoGetFileDelegate As Mirror_GetDestinationInfo_GetFile_Delegate = Nothing

    ' デスティネイションファイルを作成するデリゲート
    Private Shared Cls_MirrorDestinationIAsyncResult As IAsyncResult = Nothing
    ' フォルダ一覧を作成するデリゲートの実行状態
    Private Shared Cls_MirrorIAsyncResultSub As IAsyncResult = Nothing

    ''' <summary>
    ''' This delegate, like the copy delegate below, starts as Nothing and must be assigned before
    ''' it is invoked.
    ''' </summary>
    Private Shared Cls_Mirror_GetDestinationAndSocureInfoSubDelegate As Mirror_GetDestinationAndSocureInfo_Sub_Delegate = Nothing
    Private Shared Cls_Mirror_CopyIAsyncResult As IAsyncResult = Nothing
    Private Shared Cls_Mirror_CopyDelegate As Mirror_Copy_Delegate = Nothing
    '------------- ミラーリング定数・変数定義終了 ----------
    '------------------------------------------------------
    '------------- コピー定数・変数定義開始 -----------
    Private Shared Cls_CopyStartGetSourceFile_IAsyncResult As IAsyncResult = Nothing
    Private Shared Cls_CopyStartGetSourceFile_Delegate As CopyStart_GetSourceFile_Delegate = Nothing
    ''' <summary>
    ''' A Shared Boolean array that is Nothing until it is sized, so any index into it before then
    ''' throws.
    ''' </summary>
    Private Shared BlnCls_SetFormMsgInvokeFlag() As Boolean = Nothing
    '------------- コピー定数・変数定義終了 ----------
    '------------------------------------------------------

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Marks Dispose as non-user code, so the debugger steps over it by default.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base form's Dispose run even if disposing the components throws.
        Try
            ' Managed components are released only when disposing is True; when the call comes
            ' from finalization they are skipped.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class 'Partial Public Class Form1
