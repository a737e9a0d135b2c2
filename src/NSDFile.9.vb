' Defines the enumerations, interop structures and delegates shared by the CYRIBEXFile partial
' class, plus a nested helper that gets a small icon, display name and type name for an existing
' file or folder. CYRIBEXFileFolderIcon.GetIcon asks the shell through SHGetFileInfo first. For
' .exe or .dll paths, or when an icon index or ID is given, it also pulls an icon group straight
' from the module's resources through CYRIBEXExtractIcon, which walks the group icons with an
' EnumResourceNames callback that shares a CYRIBEX_ExtractIconData through a GCHandle. If the
' resource path yields nothing, the shell icon is used. The helper instance keeps the last icon,
' names and shell handle until the next GetIcon call or Dispose replaces them.
Imports System.IO
Imports Microsoft.Win32.SafeHandles
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices

Partial Public Class CYRIBEXFile
    Implements IDisposable

#Region "列挙型・型など"

    Public Enum CYRIBEX_DISPCONTROL_FILECOUNT_STYLE
        CopyFileCount = 0
        ErrFileCount = 1
        SkipFileCount = 2
        AllFileCount = 3
    End Enum

    ''' <summary>
    ''' デバイスタイプ(WIN32対応)
    ''' </summary>
    ''' <remarks>Win32のDRIVE_TYPEには一対一で対応する</remarks>
    Public Enum CYRIBEX_DRIVE_TYPE
        Unknown = 0
        NoRootDirectory = 1
        Removable = 2
        Fixed = 3
        Network = 4
        CDRom = 5
        Ram = 6
    End Enum

    ''' <summary>
    ''' The four styles run from 0 to 3, so a field of this type that is never set holds 0, which is
    ''' Set_BOM.
    ''' </summary>
    Public Enum CYRIBEX_BOM_Style As Integer
        ''' <summary>
        ''' BOMを付加する
        ''' </summary>
        Set_BOM = 0
        ''' <summary>
        ''' BOMを付加しない
        ''' </summary>
        NotSet_BOM = 1
        ''' <summary>
        ''' 自動検出を行いBOMがあればBOMを書く
        ''' </summary>
        CheckAndSet_BOM = 2
        ''' <summary>
        ''' 自動検出を行いBOMがなければBOMを付加して書き込む
        ''' </summary>
        CheckAndNewSet_BOM = 3
    End Enum

    ''' <summary>
    ''' The only member starts at 1, so a variable of this type that is never assigned holds 0, a
    ''' value with no name here.
    ''' </summary>
    Public Enum CYRIBEX_DISPCONTROL_COUNT_INFO_STYLE As Integer
        FileCountBeforeName = 1

    End Enum

    ''' <summary>
    ''' 数表示コントロールの動作種別を指す列挙
    ''' </summary>
    Public Enum CYRIBEX_DispControl_ControlKind As Integer
        ''' <summary>
        ''' NotSelect is 0, which is also the default of any field of this type, so an unset kind is
        ''' treated the same as the All and NoSet aliases declared below.
        ''' </summary>
        NotSelect = 0
        SelectCopyFile = 1
        SelectCopyFolder = 2

        ''' <summary>
        ''' ライブラリ内部で使う別名（値は上の3つと同じ）。NotSelect(種別指定なし)は全処理で更新される。
        ''' フォルダーコピーは All/NoSet と SelectCopyFolder を、ファイルコピーは
        ''' Kind_Standard/TypeLabel と Kind_CYRIBEX/TypeProgress (=SelectCopyFile) を更新する。
        ''' </summary>
        All = NotSelect
        NoSet = NotSelect
        Kind_Standard = NotSelect
        Kind_CYRIBEX = SelectCopyFile
        TypeLabel = NotSelect
        TypeProgress = SelectCopyFile

    End Enum

    ''' <summary>
    ''' ProgressBar is 0, so a style that is never set falls back to the progress bar form.
    ''' </summary>
    Public Enum CYRIBEX_DispControl_Style As Integer
        ProgressBar = 0
        ChangeText = 1
    End Enum

    ''' <summary>
    ''' The text styles sit in separate decimal bands: 1–4 for file copy, 31–34 for folder size and
    ''' count, and 61–65 for folder copy. Plus_Kanma (1000) and Plus_UnitChange (10000) lie above
    ''' every band.
    ''' </summary>
    Public Enum CYRIBEX_DispControl_TextStyle As Integer

        ''ファイルコピー時に使われるNSDDispControlのテキストスタイル指定
        CopyFile_NotText = 0
        CopyFile_SourceSizeAndCopySize = 1
        CopyFile_SourceSize = 2
        CopyFile_CopySize = 3
        CopyFile_Parsent = 4

        'フォルダサイズおよびファイルカウントの計算時に使われるNSDDispControlのスタイル指定
        FolderSize_FileCount = 31
        FolderSize_FolderCount = 32
        FolderSize_FolderSize = 33
        FolderSize_FileCountAndFolderCount = 34

        CopyFolder_FileCountAndAllFileCount = 61
        CopyFolder_FileCount = 62
        CopyFolder_AllFileCount = 63
        CopyFolder_Parsent = 64
        CopyFolder_SelectFileCount = 65

        Plus_Kanma = 1000
        Plus_UnitChange = 10000


        'この列挙型で投入された値は予約済みです。
        'この列挙型に投入した値「以外」の値を使用してください。
    End Enum

    ''' <summary>
    ''' フォルダのアイコン取得関数。ForderIconプロパティにフォルダアイコンが格納されます。
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CYRIBEXFileFolderIcon
        Implements IDisposable

        ''' <summary>
        ''' The display name and folder name buffers are sized to 260 characters by this constant,
        ''' so SHFILEINFO and SPFOLDERNAME keep the fixed layout the native side expects.
        ''' </summary>
        Private Const MAX_PATH As Integer = 260
        Private Const LR_DEFAULTCOLOR As Integer = 0
        Private Const LR_MONOCHROME As Integer = 1
        Private Const DONT_RESOLVE_DLL_REFERENCES As Integer = 1
        Private Const LOAD_LIBRARY_AS_DATAFILE As Integer = 2
        Private Const LOAD_WITH_ALTERED_SEARCH_PATH As Integer = 8
        Private Const LOAD_IGNORE_CODE_AUTHZ_LEVEL As Integer = 16

        ''' <summary>
        ''' This is the managed icon handed out by the last successful GetIcon. The instance owns
        ''' it: the next GetIcon call or Dispose disposes it, and that also invalidates the Icon
        ''' object a caller got earlier.
        ''' </summary>
        Private Cls_myIcon As System.Drawing.Icon = Nothing
        Private StrCls_myTypeName As String = Nothing
        Private StrCls_myDisplayName As String = Nothing
        ''' <summary>
        ''' This holds the raw shell icon handle from the last successful GetIcon. Dispose does not
        ''' clear or destroy it; a caller that wants it released passes it to DestroyIcon.
        ''' </summary>
        Private IntCls_MyhIcon As IntPtr = IntPtr.Zero

#Region "API構造体列挙インタフェースなど"
        ''' <summary>
        ''' GetIcon treats a zero return as failure and reads hIcon, szDisplayName and szTypeName
        ''' only after a nonzero return. cbFileInfo receives Marshal.SizeOf of the structure.
        ''' </summary>
        Private Declare Function SHGetFileInfo Lib "shell32.dll" Alias "SHGetFileInfo" (ByVal pszPath As String, _
                                                                                        ByVal dwFileAttributes As Integer, _
                                                                                        ByRef psfi As SHFILEINFO, _
                                                                                        ByVal cbFileInfo As UInteger, _
                                                                                        ByVal uFlags As UInteger) As IntPtr
        ''' <summary>
        ''' The native function is bound under the name API_DestroyIcon so that it does not clash
        ''' with the public DestroyIcon method, which wraps it.
        ''' </summary>
        Private Declare Function API_DestroyIcon Lib "user32.dll" Alias "DestroyIcon" (ByVal hIcon As IntPtr) As Integer

        Private Declare Function SHGetFileInfoIntPath Lib "shell32.dll" Alias "SHGetFileInfo" (ByVal pszPath As IntPtr, _
                                                                                        ByVal dwFileAttributes As Integer, _
                                                                                        ByRef psfi As SHFILEINFO, _
                                                                                        ByVal cbFileInfo As Integer, _
                                                                                        ByVal uFlags As Integer) As IntPtr
        Private Declare Function SHGetImageList Lib "shell32.dll" (ByVal iImageList As Integer, _
                                                                   ByRef riid As Guid, _
                                                                   ByRef ppv As IImageList) As Integer
        Private Declare Function ExtractIconEx Lib "shell32.dll" Alias "ExtractIconExA" (ByVal lpszFile As String, _
                                                                                         ByVal nIconIndex As Integer, _
                                                                                         ByRef phiconLarge As IntPtr, _
                                                                                         ByRef phiconSmall As IntPtr, _
                                                                                         ByVal nIcons As Integer) As Integer
        Private Declare Function ImageList_GetIcon Lib "comctl32.dll" (ByVal himl As IntPtr, _
                                                                        ByVal i As Integer, _
                                                                        ByVal flags As Integer) As IntPtr
        Private Declare Function GetDesktopWindow Lib "user32" () As Integer

        'フォルダパス取得
        Private Declare Function SHGetSpecialFolderLocation Lib "shell32.dll" (ByVal hwndOwner As Integer, _
                                                                                ByVal nFolder As Integer, _
                                                                                ByRef ppidl As IntPtr) As Integer
        Private Declare Function CoTaskMemFree Lib "ole32.dll" (ByVal pv As IntPtr) As Integer
        Private Declare Function GetShellFolderPath Lib "NSDFFG.dll" (ByVal lFolder As Integer, _
                                                                      ByRef sFolder As SPFOLDERNAME) As Integer

        Private Declare Function LoadLibraryEx Lib "kernel32.dll" Alias "LoadLibraryExA" (ByVal lpLibFileName As String, _
                                                                                            ByVal hFile As IntPtr, _
                                                                                            ByVal dwFlags As Integer) As IntPtr
        Private Declare Function FreeLibrary Lib "kernel32.dll" (ByVal hModule As IntPtr) As Boolean
        Private Declare Function EnumResourceNames Lib "kernel32.dll" Alias "EnumResourceNamesA" (ByVal hModule As IntPtr, _
                                                                                                    ByVal lpszType As IntPtr, _
                                                                                                    ByVal lpEnumFunc As EnumResNameProc, _
                                                                                                    ByVal lParam As IntPtr) As Boolean
        ''' <summary>
        ''' This overload takes the resource name as an IntPtr. It is used for integer IDs, which
        ''' CYRIBEXExtractIcon passes by converting the ID to IntPtr.
        ''' </summary>
        Private Declare Function FindResource Lib "kernel32.dll" Alias "FindResourceA" (ByVal hModule As IntPtr, _
                                                                                        ByVal lpName As IntPtr, _
                                                                                        ByVal lpType As IntPtr) As IntPtr
        ''' <summary>
        ''' This overload takes a string name. CYRIBEXExtractIcon uses it when the enumerated icon
        ''' group has a named resource rather than an integer ID.
        ''' </summary>
        Private Declare Function FindResource Lib "kernel32.dll" Alias "FindResourceA" (ByVal hModule As IntPtr, _
                                                                                        ByVal lpName As String, _
                                                                                        ByVal lpType As IntPtr) As IntPtr
        Private Declare Function LoadResource Lib "kernel32.dll" (ByVal hModule As IntPtr, _
                                                                    ByVal hResInfo As IntPtr) As IntPtr
        Private Declare Function LockResource Lib "kernel32.dll" Alias "LockResource" (ByVal hResData As IntPtr) As IntPtr
        Private Declare Function SizeofResource Lib "kernel32.dll" Alias "SizeofResource" (ByVal hModule As IntPtr, _
                                                                                            ByVal hResInfo As IntPtr) As Integer
        ''' <summary>
        ''' CYRIBEXExtractIcon passes the locked group icon directory here with fIcon set to -1
        ''' (true). The function returns the RT_ICON resource ID of the entry that best fits the
        ''' requested size, or 0 when none fits.
        ''' </summary>
        Private Declare Function LookupIconIdFromDirectoryEx Lib "user32.dll" Alias "LookupIconIdFromDirectoryEx" (ByVal pResBits As IntPtr, _
                                                                                                                    ByVal fIcon As Integer, _
                                                                                                                    ByVal cxDesired As Integer, _
                                                                                                                    ByVal cyDesired As Integer, _
                                                                                                                    ByVal Flags As Integer) As Integer
        Private Declare Function CreateIconFromResource Lib "user32.dll" Alias "CreateIconFromResource" (ByVal pResBits As IntPtr, _
                                                                                                          ByVal dwResSize As Integer, _
                                                                                                          ByVal fIcon As Integer, _
                                                                                                          ByVal dwVer As Integer) As IntPtr

        ''' <summary>
        ''' The members match the Windows CSIDL numbers. They are decimal up to HISTORY (34) and hex
        ''' after that, so WINDOWS = &amp;H24 = 36. No member is declared for 15 or 35.
        ''' </summary>
        Public Enum CYRIBEX_CSIDL As Integer
            DESKTOP = 0
            INTERNET = 1
            PROGRAMS = 2
            CONTROLS = 3 'リンクではない、Windowsのコントロールパネル
            PRINTERS = 4
            PERSONAL = 5
            FAVORITES = 6
            STARTUP = 7 '現在のユーザーのスタートアップフォルダのリンクを保持しています。示されたフォルダに遷移します。
            RECENT = 8
            SENDTO = 9
            BITBUCKET = 10
            STARTMENU = 11 '現在のユーザーのスタートメニューのリンクを保持しています。
            MYDOCUMENTS = 12
            MYMUSIC = 13
            MYVIDEO = 14
            DESKTOPDIRECTORY = 16
            DRIVES = 17
            NETWORK = 18
            NETHOOD = 19
            FONTS = 20
            TEMPLATES = 21
            COMMON_STARTMENU = 22 'すべてのユーザーのスタートメニューのリンクが含まれています。
            COMMON_PROGRAMS = 23 'すべてのユーザーのスタートメニュー\プログラムフォルダのリンクを保持しています。
            COMMON_STARTUP = 24 'すべてのユーザーの\スタートアップフォルダのリンクが含まれます。
            COMMON_DESKTOPDIRECTORY = 25
            APPDATA = 26 '現在のユーザーのデータを保持しています。その中に現在のユーザーのMicrosoftフォルダが入っています。
            PRINTHOOD = 27
            LOCAL_APPDATA = 28 '現在のユーザーのデータを保持しています。Microsoftフォルダを含みません。
            ALTSTARTUP = 29  '現在のユーザーの代替スタートアップフォルダへのリンクが入ります。
            COMMON_ALTSTARTUP = 30
            COMMON_FAVORITES = 31
            INTERNET_CACHE = 32
            COOKIES = 33
            HISTORY = 34
            WINDOWS = &H24
            SYSTEM = &H25
            PROGRAM_FILES = &H26
            MYPICTURES = &H27
            PROFILE = &H28
            ADMINTOOLS = &H30
            CONNECTIONS = &H31
        End Enum
        ''' <summary>
        ''' These are the standard Win32 resource type numbers. They are passed as integer resource
        ''' types by converting them to IntPtr; CYRIBEXExtractIcon uses RT_GROUP_ICON (14) and
        ''' RT_ICON (3).
        ''' </summary>
        Public Enum CYRIBEX_RT As Integer
            RT_CURSOR = 1
            RT_BITMAP = 2
            RT_ICON = 3
            RT_MENU = 4
            RT_DIALOG = 5
            RT_STRING = 6
            RT_FONTDIR = 7
            RT_FONT = 8
            RT_ACCELERATOR = 9
            RT_RCDATA = 10
            RT_MESSAGETABLE = 11
            RT_GROUP_CURSOR = 12
            RT_GROUP_ICON = 14
            RT_VERSION = 16
            RT_DLGINCLUDE = 17
            RT_PLUGPLAY = 19
            RT_VXD = 20
            RT_ANICURSOR = 21
            RT_ANIICON = 22
            RT_HTML = 23
            RT_MANIFEST = 24
        End Enum

        ''' <summary>
        ''' SELECTED and FOCUS share the value 4, so the two cannot be told apart once combined.
        ''' OVERLAYMASK is 3840 = &amp;HF00.
        ''' </summary>
        Public Enum CYRIBEX_ILD As Integer
            NORMAL = &H0
            TRANSPARENT = &H1
            BLEND25 = &H2
            SELECTED = &H4
            FOCUS = &H4
            MASK = &H10
            IMAGE = &H20
            ROP = &H40
            OVERLAYMASK = 3840
        End Enum

        ''' <summary>
        ''' アイコン取得時に使用するSHGetFileInfoの引数列挙。詳細はMSDNサイト参照。
        ''' </summary>
        ''' <remarks></remarks>
        Public Enum CYRIBEX_SHGFI As Integer
            ''' <summary>
            ''' These are bit flags that are combined with Or. LARGEICON is 0, so adding it changes
            ''' nothing, and the large size is used whenever the SMALLICON bit is absent.
            ''' </summary>
            ICON = &H100&
            LARGEICON = &H0&
            SMALLICON = &H1&
            OPENICON = &H2&
            DISPLAYNAME = &H200&
            TYPENAME = &H400&
            ATTRIBUTES = &H800&
            ICONLOCATION = &H1000&
            EXETYPE = &H2000&
            SYSICONINDEX = &H4000&
            LINKOVERLAY = &H8000&
            SELECTED = &H10000
            SHELLICONSIZE = &H4&
            PIDL = &H8&
            USEFILEATTRIBUTES = &H10&
        End Enum

        ''' <summary>
        ''' The callback returns True to continue the enumeration and False to stop it.
        ''' MyEnumResNameProc uses False once it reaches the wanted position.
        ''' </summary>
        Private Delegate Function EnumResNameProc(ByVal hInst As IntPtr, _
                                                    ByVal lpszType As IntPtr, _
                                                    ByVal lpszName As IntPtr, _
                                                    ByVal lParam As IntPtr) As Boolean

        ''' <summary>
        ''' This is the state shared between CYRIBEXExtractIcon and MyEnumResNameProc. Index is the
        ''' wanted zero-based position among the icon groups and NowPos counts the groups seen so
        ''' far. When the group is located, Found is set together with either ID (when IsID is true)
        ''' or Name.
        ''' </summary>
        Public Class CYRIBEX_ExtractIconData
            Public Index As Integer = 0
            Public NowPos As Integer = 0
            Public Found As Boolean = False
            Public IsID As Boolean = False
            Public ID As UInteger = 0
            Public Name As String = Nothing
        End Class

        ''' <summary>
        ''' The field order and the fixed string sizes (260 and 80) give this structure its native
        ''' layout. Marshal.SizeOf of it is passed as the buffer size to SHGetFileInfo.
        ''' </summary>
        Private Structure SHFILEINFO
            Dim hIcon As System.IntPtr
            Dim iIcon As System.IntPtr
            Dim dwAttributes As Integer
            <Runtime.InteropServices.MarshalAsAttribute(Runtime.InteropServices.UnmanagedType.ByValTStr, sizeconst:=MAX_PATH)> _
            Dim szDisplayName As String
            <Runtime.InteropServices.MarshalAsAttribute(Runtime.InteropServices.UnmanagedType.ByValTStr, sizeconst:=80)> _
            Dim szTypeName As String
        End Structure

        Private Structure SPFOLDERNAME
            <Runtime.InteropServices.MarshalAsAttribute(Runtime.InteropServices.UnmanagedType.ByValTStr, sizeconst:=MAX_PATH)> _
            Dim szFolderName As String
        End Structure

        Private Structure IMAGEINFO
            Dim hbmImage As IntPtr
            Dim hbmMask As IntPtr
            Dim Unused1 As Integer
            Dim Unused2 As Integer
            Dim rcImage As Rect
        End Structure

        Private Structure Rect
            Dim left As Integer
            Dim top As Integer
            Dim right As Integer
            Dim bottom As Integer
        End Structure

        Private Structure IMAGELISTDRAWPARAMS
            Dim cbSize As Integer
            Dim himl As IntPtr
            Dim i As Integer
            Dim hdcDst As IntPtr
            Dim x As Integer
            Dim y As Integer
            Dim cx As Integer
            Dim cy As Integer
            Dim xBitmap As Integer        ' x offest from the upperleft of bitmap
            Dim yBitmap As Integer        ' y offset from the upperleft of bitmap
            Dim rgbBk As Integer
            Dim rgbFg As Integer
            Dim fStyle As UInteger
            Dim dwRop As Integer
            Dim fState As Integer
            Dim Frame As Integer
            Dim crEffect As Integer
        End Structure

        ''' <summary>
        ''' The interface is matched to the native object by vtable slot, so its methods must stay
        ''' in this exact order, with overloads such as Draw and Clone each taking their own slot.
        ''' PreserveSig makes every method return the raw HRESULT instead of throwing.
        ''' </summary>
        <ComImport(), Guid("46EB5926-582E-4017-9FDF-E8998DAA0950"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)> _
        Private Interface IImageList
            <PreserveSig()> Function Add(ByVal hbmImage As IntPtr, ByVal hbmMask As IntPtr, ByRef pi As Integer) As Integer
            <PreserveSig()> Function ReplaceIcon(ByVal i As Integer, ByVal hicon As IntPtr, ByRef pi As Integer) As Integer
            <PreserveSig()> Function SetOverlayImage(ByVal iImage As Integer, ByVal iOverlay As Integer) As Integer
            <PreserveSig()> Function Replace(ByVal i As Integer, ByVal hbmImage As IntPtr, ByVal hbmMask As IntPtr) As Integer
            <PreserveSig()> Function AddMasked(ByVal hbmImage As IntPtr, ByVal crMask As Integer, ByRef pi As Integer) As Integer
            <PreserveSig()> Function Draw(ByRef pimldp As IMAGELISTDRAWPARAMS) As Integer
            <PreserveSig()> Function Draw(ByVal i As Integer) As Integer
            <PreserveSig()> Function GetIcon(ByVal i As Integer, ByVal flags As Integer, ByRef picon As IntPtr) As Integer
            <PreserveSig()> Function GetImageInfo(ByVal i As Integer, ByRef pImageInfo As IMAGEINFO) As Integer
            <PreserveSig()> Function Copy(ByVal iDst As Integer, ByVal punkSrc As IImageList, ByVal iSrc As Integer, ByVal uFlags As Integer) As Integer
            <PreserveSig()> Function Merge(ByVal i1 As Integer, ByVal punk2 As IImageList, ByVal i2 As Integer, ByVal dx As Integer, ByVal dy As Integer, ByRef riid As Guid, ByRef ppv As IntPtr) As Integer
            <PreserveSig()> Function Clone(ByRef riid As Guid, ByRef ppv As IntPtr) As Integer
            <PreserveSig()> Function Clone(ByVal i As Integer, ByRef prc As Rect) As Integer
            <PreserveSig()> Function GetIconSize(ByRef cx As Integer, ByRef cy As Integer) As Integer
            <PreserveSig()> Function SetIconSize(ByVal cx As Integer, ByVal cy As Integer) As Integer
            <PreserveSig()> Function GetImageCount(ByRef pi As Integer) As Integer
            <PreserveSig()> Function SetImageCount(ByVal uNewCount As Integer) As Integer
            <PreserveSig()> Function SetBkColor(ByVal uNewCount As Integer, ByRef pclr As Integer) As Integer
            <PreserveSig()> Function GetBkColor(ByRef pclr As Integer) As Integer
            <PreserveSig()> Function BeginDrag(ByVal iTrack As Integer, ByVal dxHotspot As Integer, ByVal dyHotspot As Integer) As Integer
            <PreserveSig()> Function EndDrag() As Integer
            <PreserveSig()> Function DragEnter(ByVal hwndLock As IntPtr, ByVal x As Integer, ByVal y As Integer) As Integer
            <PreserveSig()> Function DragLeave(ByVal hwndLock As IntPtr) As Integer
            <PreserveSig()> Function DragMove(ByVal x As Integer, ByVal y As Integer) As Integer
            <PreserveSig()> Function SetDragCursorImage(ByRef punkx As IImageList, ByVal iDrag As Integer, ByVal dxHotspot As Integer, ByVal dyHotspot As Integer) As Integer
            <PreserveSig()> Function DragShowNolock(ByVal fShow As Integer) As Integer
            <PreserveSig()> Function GetDragImage(ByRef ppt As Point, ByRef pptHotspot As Point, ByRef riid As Guid, ByRef ppv As IntPtr) As Integer
            <PreserveSig()> Function GetItemFlags(ByVal i As Integer, ByRef dwFlags As Integer) As Integer
            <PreserveSig()> Function GetOverlayImage(ByVal iOverlay As Integer, ByRef piIndex As Integer) As Integer
        End Interface

#End Region

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Releases the owned managed icon and clears both names. Any exception is swallowed, so
        ''' calling Dispose more than once does no harm.
        ''' </summary>
        Public Overridable Sub Dispose() Implements IDisposable.Dispose
            Try
                Dispose_Icon()
                StrCls_myDisplayName = Nothing
                StrCls_myTypeName = Nothing
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Disposes the managed icon and sets the field to Nothing. GetIcon calls this before
        ''' storing a new icon, so the previous one is released, and a second call finds Nothing and
        ''' does nothing.
        ''' </summary>
        Private Sub Dispose_Icon()
            Try
                If Cls_myIcon IsNot Nothing Then
                    Cls_myIcon.Dispose()
                    Cls_myIcon = Nothing
                End If
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Userが取得するAPI Hicon
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property GethIcon() As IntPtr
            Get
                ' Returns the handle that SHGetFileInfo reported on the last success, even when
                ' GetIcon built the managed icon from a resource-extracted handle instead.
                Return IntCls_MyhIcon
            End Get
        End Property

        Public ReadOnly Property GetDisplayName() As String
            Get
                Return StrCls_myDisplayName
            End Get
        End Property

        Public ReadOnly Property GetTypeName() As String
            Get
                Return StrCls_myTypeName
            End Get
        End Property

        ''' <summary>
        ''' The handle is passed ByRef and set to IntPtr.Zero only when the native call reports
        ''' success (a nonzero result). A zero handle is skipped, so calling this again on an
        ''' already cleared handle is a no-op.
        ''' </summary>
        Public Sub DestroyIcon(ByRef IntRef_hIcon As IntPtr)

            Try
                If Not IntRef_hIcon.Equals(IntPtr.Zero) Then
                    If API_DestroyIcon(IntRef_hIcon) <> 0 Then
                        IntRef_hIcon = IntPtr.Zero
                    End If
                End If
            Catch ex As Exception
                'タダモシナシ
            End Try

        End Sub

        ''' <summary>
        ''' アイコンを取得し、取得したアイコンを返す
        ''' 取得に失敗した場合、Nothingを返す
        ''' </summary>
        ''' <param name="StrVal_FullPath">取得したいフォルダのフルパス</param>
        ''' <returns></returns>
        ''' <remarks>
        ''' </remarks>
        Public Function GetIcon(ByVal StrVal_FullPath As String, Optional ByVal IntVal_GetIconInfo As Integer = 0) As Icon

            Dim retIcon As Icon = Nothing

            Try
                Dim BlnFileExists As Boolean = False

                BlnFileExists = False
                ' Paths that are neither an existing file nor an existing directory never reach
                ' the shell, and GetIcon returns Nothing for them.
                If File.Exists(StrVal_FullPath) Then
                    BlnFileExists = True
                Else
                    If Directory.Exists(StrVal_FullPath) Then
                        BlnFileExists = True
                    End If
                End If

                If BlnFileExists Then
                    Dim shfi As SHFILEINFO
                    shfi = New SHFILEINFO()
                    Dim flags As Integer
                    ' The flags combine to &H100 Or &H1 Or &H200 Or &H400 = &H701: a small icon
                    ' plus the display name and type name in one call.
                    flags = (CYRIBEX_SHGFI.ICON Or CYRIBEX_SHGFI.SMALLICON Or CYRIBEX_SHGFI.DISPLAYNAME Or CYRIBEX_SHGFI.TYPENAME)

                    If Not SHGetFileInfo(StrVal_FullPath, 0, shfi, CType(System.Runtime.InteropServices.Marshal.SizeOf(shfi), UInteger), CType(flags, UInteger)).Equals(IntPtr.Zero) Then

                        ' The old managed icon is disposed here, before either branch below stores
                        ' a new one, so a successful shell call always replaces the previous icon.
                        Dispose_Icon()
                        StrCls_myDisplayName = shfi.szDisplayName
                        StrCls_myTypeName = shfi.szTypeName
                        If Not shfi.hIcon = IntPtr.Zero Then

                            '戻り値として返すアイコンハンドル(APIのhIconではない)の元となるアイコンハンドル
                            Dim IntPtr_hIconSource As IntPtr = shfi.hIcon
                            Dim BlnInfoIconGet As Boolean = False

                            ' Any nonzero IntVal_GetIconInfo forces the resource path. Otherwise
                            ' the path is taken only for names ending in .DLL or .EXE, compared
                            ' after ToUpper, so "C:\a\b.exe" with the default 0 extracts the first
                            ' icon group.
                            If IntVal_GetIconInfo <> 0 Then
                                BlnInfoIconGet = True
                            ElseIf StrVal_FullPath.ToUpper.EndsWith(".DLL") OrElse StrVal_FullPath.ToUpper.EndsWith(".EXE") Then
                                BlnInfoIconGet = True
                            End If

                            If BlnInfoIconGet Then
                                'アイコン一覧でアイコンを取得する必要があるとき
                                'シェルのアイコンを取得できていても
                                '実ファイルのリソースから取得するべきアイコンである場合
                                'リソースファイルからアイコンを取得する
                                Const EXTRACT_ICON_SMALL As Boolean = True
                                ' A negative value selects the icon group by resource ID and a
                                ' non-negative value selects it by position, for example -3 means
                                ' ID 3 and 2 means the third group. For a folder with a nonzero
                                ' value the module load fails and Zero comes back.
                                IntPtr_hIconSource = CYRIBEXExtractIcon(StrVal_FullPath, IntVal_GetIconInfo, EXTRACT_ICON_SMALL)
                                ' When extraction fails, the shell icon is used instead, so
                                ' GetIcon still returns an icon whenever the shell gave one.
                                If IntPtr_hIconSource = IntPtr.Zero Then
                                    'リソースからアイコンを取得できなかった場合
                                    IntPtr_hIconSource = shfi.hIcon 'シェルから取得したアイコンを使う
                                End If
                            End If

                            ' Icon.FromHandle only wraps a handle. The extracted handle is
                            ' therefore cloned into an independent icon first, so it can be
                            ' destroyed right after without affecting the stored copy.
                            If IntPtr_hIconSource <> shfi.hIcon Then
                                Using icoTmp As System.Drawing.Icon = System.Drawing.Icon.FromHandle(IntPtr_hIconSource)
                                    Cls_myIcon = CType(icoTmp.Clone(), System.Drawing.Icon)
                                End Using
                                API_DestroyIcon(IntPtr_hIconSource)
                            Else
                                ' When the shell icon is used, the managed icon wraps shfi.hIcon
                                ' directly. That handle stays alive and is also exposed through
                                ' GethIcon.
                                Cls_myIcon = System.Drawing.Icon.FromHandle(IntPtr_hIconSource)
                            End If
                            retIcon = Cls_myIcon
                            IntCls_MyhIcon = shfi.hIcon

                        Else

                            ' This branch runs when the combined call succeeded but returned no
                            ' icon. It retries with only ICON Or SMALLICON (&H101), and the names
                            ' already stored from the first call are kept.
                            Dim shfi_sil As SHFILEINFO
                            shfi_sil = New SHFILEINFO()
                            Dim sil_flags As Integer
                            sil_flags = (CYRIBEX_SHGFI.ICON Or CYRIBEX_SHGFI.SMALLICON)

                            If Not SHGetFileInfo(StrVal_FullPath, 0, shfi_sil, CType(System.Runtime.InteropServices.Marshal.SizeOf(shfi_sil), UInteger), CType(sil_flags, UInteger)).Equals(IntPtr.Zero) Then
                                If Not shfi_sil.hIcon = CType(0, IntPtr) Then
                                    Cls_myIcon = System.Drawing.Icon.FromHandle(shfi_sil.hIcon)
                                    retIcon = Cls_myIcon
                                    IntCls_MyhIcon = shfi_sil.hIcon
                                End If
                            End If
                        End If
                    End If
                End If

            Catch ex As Exception

            End Try

            ' Every exception inside is swallowed, so a failure at any step leaves retIcon as
            ' Nothing.
            Return retIcon

        End Function

        Private Function MyEnumResNameProc(ByVal hInst As IntPtr, _
                                                ByVal lpszType As IntPtr, _
                                                ByVal lpszName As IntPtr, _
                                                ByVal lParam As IntPtr) As Boolean

            Try
                Dim strLpszName As String = Nothing
                ' lParam is the GCHandle that CYRIBEXExtractIcon allocated, so the target is that
                ' caller's CYRIBEX_ExtractIconData instance, and changes made here are visible to
                ' it after EnumResourceNames returns.
                Dim gch As GCHandle = GCHandle.FromIntPtr(lParam)
                Dim idata As CYRIBEXFileFolderIcon.CYRIBEX_ExtractIconData = Nothing


                idata = DirectCast(gch.Target, CYRIBEXFileFolderIcon.CYRIBEX_ExtractIconData)
                ' With Index 2, the first two callbacks find NowPos 0 and 1 and increment it. The
                ' third callback matches and stops the enumeration, so positions count in the
                ' order the resources are enumerated.
                If idata.NowPos = idata.Index Then
                    idata.Found = True
                    ' A resource name whose bits above the low word are zero is an integer ID held in the
                    ' low word. Otherwise it is a pointer to an ANSI name string, which is copied
                    ' here before the enumeration moves on.
                    idata.IsID = ((lpszName.ToInt64() And &HFFFFFFFFFFFF0000L) = 0L)
                    If Not idata.IsID Then
                        strLpszName = Runtime.InteropServices.Marshal.PtrToStringAnsi(lpszName)
                        idata.Name = strLpszName
                    Else
                        ' Only the low 16 bits carry the integer ID, so they are masked and stored
                        ' as an unsigned value.
                        idata.ID = (CType(lpszName.ToInt32 And &HFFFF, UInteger))
                    End If
                    Return False '位置が一致したからループをやめる
                Else
                    idata.NowPos += 1
                End If

            Catch ex As Exception

            End Try

            ' Returning True keeps the enumeration going. This is also what happens when an
            ' exception is swallowed, so a bad entry does not end the walk.
            Return True
        End Function

        Private Function CYRIBEXExtractIcon(ByVal StrVal_PathName As String, _
                                         ByVal IndexOrID As Integer, _
                                         ByVal BlnVal_SmallIcon As Boolean) As IntPtr

            Dim retIcon As IntPtr = IntPtr.Zero

            Dim dllInst As IntPtr = IntPtr.Zero
            Dim idata As CYRIBEX_ExtractIconData = Nothing
            Dim gch As GCHandle = Nothing
            Dim res As IntPtr = IntPtr.Zero
            Dim resIcon As IntPtr = IntPtr.Zero
            Dim hres As IntPtr = IntPtr.Zero
            Dim himg As IntPtr = IntPtr.Zero


            Try

                ' &HA is LOAD_LIBRARY_AS_DATAFILE (2) Or LOAD_WITH_ALTERED_SEARCH_PATH (8). The
                ' module is mapped only to read its resources, and a non-module path makes the
                ' load fail and return Zero.
                dllInst = LoadLibraryEx(StrVal_PathName, IntPtr.Zero, &HA)
                If dllInst <> System.IntPtr.Zero Then
                    idata = New CYRIBEX_ExtractIconData()
                    ' A negative argument is taken as a resource ID and skips the enumeration:
                    ' -101 becomes ID 101, with Found already true.
                    If IndexOrID < 0 Then
                        'ID指定
                        idata.IsID = True
                        idata.ID = CType(-IndexOrID, UInt32)
                        idata.Found = True
                    Else
                        'インデックス指定
                        idata.Index = IndexOrID
                        idata.NowPos = 0
                        idata.Found = False

                        Try
                            ' The GCHandle lets the callback reach idata through the IntPtr
                            ' lParam. It is freed in Finally even when the enumeration throws.
                            gch = GCHandle.Alloc(idata)
                            EnumResourceNames(dllInst, _
                                              CType(CYRIBEX_RT.RT_GROUP_ICON, IntPtr), _
                                               New EnumResNameProc(AddressOf MyEnumResNameProc), _
                                               CType(gch, IntPtr))
                        Catch ex As Exception

                        Finally
                            If gch.IsAllocated Then
                                gch.Free()
                            End If
                        End Try

                        ' If the position is beyond the number of icon groups, Found stays false.
                        ' Exit Try then skips to Finally, which unloads the module, and Zero is
                        ' returned.
                        If Not idata.Found Then
                            Exit Try
                        End If
                    End If
                    ' The group directory is located by integer ID or by name, depending on how
                    ' the group was identified, using the matching FindResource overload.
                    If idata.IsID Then
                        res = FindResource(dllInst, _
                                            CType(idata.ID, IntPtr), _
                                            CType(CYRIBEX_RT.RT_GROUP_ICON, IntPtr))
                    Else
                        res = FindResource(dllInst, _
                                            idata.Name, _
                                            CType(CYRIBEX_RT.RT_GROUP_ICON, IntPtr))
                    End If
                    If Not res.Equals(IntPtr.Zero) Then
                        hres = LoadResource(dllInst, res)
                        If hres <> System.IntPtr.Zero Then
                            himg = LockResource(hres)
                            Dim iconSize As Integer = 0
                            'サイズ指定用の値を補填
                            If BlnVal_SmallIcon Then
                                iconSize = LOAD_IGNORE_CODE_AUTHZ_LEVEL
                            Else
                                iconSize = 32
                            End If
                            ' The ID field is reused to hold the chosen RT_ICON resource ID. A
                            ' result of 0 means no image matched, and Zero is then returned.
                            idata.ID = CType(LookupIconIdFromDirectoryEx(himg, -1, iconSize, iconSize, 0), UInt32)
                            If Not idata.ID = 0 Then
                                resIcon = FindResource(dllInst, _
                                                CType(idata.ID, IntPtr), _
                                                CType(CYRIBEXFileFolderIcon.CYRIBEX_RT.RT_ICON, IntPtr))
                                himg = LockResource(LoadResource(dllInst, resIcon))
                                ' fIcon is 1 for an icon, not a cursor, and &H30000 is the format
                                ' version passed for the resource bits. The new handle belongs to
                                ' the caller, which GetIcon destroys after cloning it.
                                retIcon = CreateIconFromResource(himg, SizeofResource(dllInst, resIcon), 1, &H30000)
                            End If
                        End If
                    End If
                End If

            Catch ex As Exception

            Finally
                ' The module is released on every path, including the early Exit Try and swallowed
                ' exceptions, and the local is reset so it is not freed twice.
                If Not (dllInst = IntPtr.Zero) Then
                    FreeLibrary(dllInst)
                    dllInst = IntPtr.Zero
                End If

            End Try
            Return retIcon
        End Function

    End Class

#End Region
#Region "列挙型・型など２"


    ''' <summary>
    ''' These are bit flags combined with Or. For example, a hidden read-only entry carries &amp;H1
    ''' Or &amp;H2 = &amp;H3, and a directory is tested with the &amp;H10 bit.
    ''' </summary>
    Public Enum FILE_ATTRIBUTE
        FILE_ATTRIBUTE_READONLY = &H1
        FILE_ATTRIBUTE_HIDDEN = &H2
        FILE_ATTRIBUTE_SYSTEM = &H4
        FILE_ATTRIBUTE_DIRECTORY = &H10
        FILE_ATTRIBUTE_ARCHIVE = &H20
        FILE_ATTRIBUTE_ENCRYPTED = &H40
        FILE_ATTRIBUTE_NORMAL = &H80
        FILE_ATTRIBUTE_TEMPORARY = &H100
        FILE_ATTRIBUTE_SPARSE_FILE = &H200
        FILE_ATTRIBUTE_REPARSE_POINT = &H400
        FILE_ATTRIBUTE_COMPRESSED = &H800
        FILE_ATTRIBUTE_OFFLINE = &H1000
        FILE_ATTRIBUTE_NOT_CONTENT_INDEXED = &H2000


    End Enum


    ''' <summary>
    ''' The two 32-bit halves form one 64-bit count: high shifted left by 32, combined with low. The
    ''' fields are signed Integers, so the low half must be read as unsigned when the halves are
    ''' joined, otherwise values with the top bit set turn negative.
    ''' </summary>
    Public Structure CYRIBEX_FILETIME
        Public dwLowDateTime As Integer
        Public dwHighDateTime As Integer

    End Structure


    ''' <summary>
    ''' STYLE_NOERROR is -1, below the 0 of STYLE_COPYSTART, so a field of this type that is never
    ''' set holds STYLE_COPYSTART, not STYLE_NOERROR.
    ''' </summary>
    Public Enum CYRIBEX_FILECOPY_ERROR_STYLE As Integer
        STYLE_NOERROR = -1
        STYLE_COPYSTART = 0
        STYLE_NOTCOPY = 1
    End Enum

#End Region

    Public Delegate Sub FileListEventHandler(ByVal sender As Object, ByVal e As CYRIBEXFileFolderListEventArgs)
    Public Delegate Sub FileFolderCountEventHandler(ByVal sender As Object, ByVal e As CYRIBEXFileFolderCountEventArgs)
    Public Delegate Sub FileComparerEventHandler(ByVal sender As Object, ByVal e As CYRIBEXFileComparerEventArgs)
    ''' <summary>
    ''' This delegate takes a FILE_GET_INFO and a path and returns a Boolean. GetFolderListAll below
    ''' has the same shape with a root path added as a third argument.
    ''' </summary>
    Public Delegate Function GetFileListAll(ByVal ClsVal_FileGetInfo As CYRIBEXFile.FILE_GET_INFO, ByVal StrVal_Path As String) As Boolean
    Public Delegate Function GetFolderListAll(ByVal ClsVal_FileGetInfo As CYRIBEXFile.FILE_GET_INFO, ByVal StrVal_Path As String, ByVal StrVal_RootPath As String) As Boolean
End Class
