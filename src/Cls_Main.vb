Imports System.Text
Imports System.Xml.Serialization

''' <summary>
''' PG情報(設定ファイル)の構造と、ネットワーク認証用アカウント文字列の結合・分割。
''' CYRIBEXPgInfo は Mdl_Main の ReadProgramIni / WriteProgramIni で XmlSerializer により
''' 読み書きされるため、各クラスは Public・引数なしコンストラクター・Public フィールドとする。
''' 列挙型はメンバー名でファイルに書かれ、値はラジオボタン配列・コンボボックスのインデックスと一致する。
''' </summary>
Public Class Cls_Main

#Region "列挙型"

    ''' <summary>コピーモード(タブの並び順と同じ)</summary>
    Public Enum CYRIBEX_DIFFERENCE_COPY_MODE As Integer
        ''' <summary>
        ''' Int_CopyMode is saved by member name, so renaming a member stops existing settings files
        ''' from loading that value.
        ''' </summary>
        MODE_DIFFERENCE = 0     '差分
        MODE_COPY = 1           'コピー
        MODE_MIRROR = 2         'ミラー
    End Enum

    ''' <summary>フォルダー指定(単一 / 複数)</summary>
    Public Enum CYRIBEX_DIFFERENCE_FOLDER_STYLE As Integer
        ''' <summary>
        ''' This enum serves Int_SourceStyle, Int_EqualCopyStyle and Int_CopySourceStyle alike, so a
        ''' change here affects all three settings.
        ''' </summary>
        STYLE_ONE_FOLDER = 0    '単一フォルダ
        STYLE_ANY_FOLDER = 1    '任意(複数)フォルダ
    End Enum

    ''' <summary>差分コピー先(該当のフォルダー / 比較元・比較先で分割)</summary>
    Public Enum CYRIBEX_DIFFERENCE_COPY_FOLDER_STYLE As Integer
        STYLE_ONE_FOLDER = 0
        STYLE_DIVIDE_FOLDER = 1
    End Enum

    ''' <summary>比較種類(Cls_RB_CompareStyle の並び)</summary>
    Public Enum CYRIBEX_DIFFERENCE_COMPARE_STYLE As Integer
        ''' <summary>
        ''' The values 0 to 4 follow the radio-button order, so inserting a member shifts the index
        ''' of every later one.
        ''' </summary>
        STYLE_DIFFER = 0
        STYLE_SOURCE_FOUND_ONLY = 1
        STYLE_DESTINATION_FOUND_ONLY = 2
        STYLE_SOURCE_FOUND_AND_BOTH = 3
        STYLE_DESTINATION_FOUND_AND_BOTH = 4
    End Enum

    ''' <summary>相違ファイルの対象(全ファイル / 両方に存在)</summary>
    Public Enum CYRIBEX_DIFFERENCE_COMPARE_STYLE2 As Integer
        STYLE_DIFFER_AL_LFILE = 0
        STYLE_DIFFER_BOTH_FILE = 1
    End Enum

    ''' <summary>比較方法(クイック / 完全)</summary>
    Public Enum CYRIBEX_DIFFERENCE_COMPARE_WAY As Integer
        COMP_QUICK = 0
        COMP_PERFECTION = 1
    End Enum

    ''' <summary>ファイル属性の比較(全て / 選択)</summary>
    Public Enum CYRIBEX_DIFFERENCE_FILE_ATTRIBUTES_CHECK_STYLE As Integer
        CHECK_ALL = 0
        CHECK_SELECT = 1
    End Enum

    ''' <summary>取得方法(Cls_RB_GetWay の並び)</summary>
    Public Enum CYRIBEX_DIFFERENCE_GET_WAY As Integer
        ''' <summary>
        ''' The values also follow a radio-button order. A new member belongs at the end unless the
        ''' buttons are reordered to match.
        ''' </summary>
        GET_NEW_TIME_STAMP = 0
        GET_OLD_TIME_STAMP = 1
        GET_SOURCE = 2
        GET_DESTINATION = 3
        GET_LARGE_SIZE = 4
        GET_SMALL_SIZE = 5
    End Enum

    ''' <summary>取得条件・ファイルサイズ(コンボの並び。-1 はコンボ未選択)</summary>
    Public Enum CYRIBEX_DIFFERENCE_CONDITION_FILE_SIZE As Integer
        ''' <summary>
        ''' Giving -1 its own member means a combo with nothing selected can still be cast to this
        ''' type and saved under a name.
        ''' </summary>
        SIZE_NONE = -1
        SIZE_MIN = 0            '最低
        SIZE_MAX = 1            '最高
    End Enum

    ''' <summary>取得条件・タイムスタンプ(コンボの並び。-1 はコンボ未選択)</summary>
    Public Enum CYRIBEX_DIFFERENCE_CONDITION_FILE_TIMESTAMP As Integer
        ''' <summary>
        ''' As with file size, -1 is kept as a named member so that a combo with nothing selected
        ''' can be stored.
        ''' </summary>
        TIME_NONE = -1
        TIME_CREATE = 0         '作成日
        TIME_LASTWRITE = 1      '最終更新日
    End Enum

    ''' <summary>取得条件・過去限定(月 / 日 / 日付指定)</summary>
    Public Enum CYRIBEX_DIFFERENCE_CONDITION_FILE_TIMESTAMP_PAST As Integer
        STYLE_MONTH = 0
        STYLE_DAY = 1
        STYLE_SELECT = 2
    End Enum

    ''' <summary>拡張子指定(全て / 指定以外 / 指定のみ)</summary>
    Public Enum CYRIBEX_DIFFERENCE_GET_EXNAME_STYLE As Integer
        STYLE_ALL = 0
        STYLE_NOT_SELECT = 1
        STYLE_SELECT = 2
        ''' <summary>
        ''' STYLE_UNSELECT has the same value, 0, so a test for either name matches both. In a
        ''' Select Case, only the first of the two cases can ever be reached.
        ''' </summary>
        STYLE_UNSELECT = STYLE_ALL      '拡張子で絞らない(STYLE_ALL と同じ)
    End Enum

    ''' <summary>差分コピー先(日付フォルダーを自動作成 / 作成しない)</summary>
    Public Enum CYRIBEX_DIFFERENCE_COPY_DESTINATION_STYLE As Integer
        STYLE_AUTO_CREATE_DAY_FOLDER = 0
        STYLE_NOT_CREATE_DAY_FOLDER = 1
        ''' <summary>
        ''' Both aliases equal 0, so any of the three names matches the auto-create setting.
        ''' </summary>
        STYLE_ADD_DATETIME_FOLDER = STYLE_AUTO_CREATE_DAY_FOLDER            '別名
        STYLE_DATE_TIME_NAME_FOLDERNAME = STYLE_AUTO_CREATE_DAY_FOLDER      '別名
    End Enum

    ''' <summary>同名ファイルの処理(Cmb_06_02 の並び。-1 はコンボ未選択)</summary>
    Public Enum CYRIBEX_DIFFERENCE_COPY_EQUAL_FILENAME_STYLE As Integer
        ''' <summary>
        ''' The -1 member plays the same part as SIZE_NONE. Values 0 to 6 must keep Cmb_06_02's item
        ''' order.
        ''' </summary>
        STYLE_NONE = -1
        STYLE_CHECK = 0             '上書き確認
        STYLE_NOCOPY = 1            'コピーしない
        STYLE_COPY = 2              '確認なしで上書き
        STYLE_NEWDAY_COPY = 3
        STYLE_OLDDAY_COPY = 4
        STYLE_LARGE_SIZE_COPY = 5
        STYLE_SMALL_SIZE_COPY = 6
    End Enum

    ''' <summary>フォルダーの作成(Cls_RB_CopyCreateFolder の並び)</summary>
    Public Enum CYRIBEX_DIFFERENCE_COPY_CREATE_FOLDER_STYLE As Integer
        STYLE_NOT_FILE_NOT_CREATE_FOLDER = 0
        STYLE_SOURCE_DESTINATION_CREATE_FOLDER = 1
        STYLE_ALL_CREATE = 2
        ''' <summary>
        ''' STYLE_NOT_CREATE is 0, so it cannot be told apart from STYLE_NOT_FILE_NOT_CREATE_FOLDER
        ''' once a value is stored.
        ''' </summary>
        STYLE_NOT_CREATE = STYLE_NOT_FILE_NOT_CREATE_FOLDER                 '別名
    End Enum

    ''' <summary>ログ出力(比較元・比較先のファイル名 / コピー元のファイル名)</summary>
    Public Enum CYRIBEX_DIFFERENCE_LOG_STYLE As Integer
        STYLE_SOURCE_DESTINATION_FILE_NAME = 0
        STYLE_COPY_FILE_NAME = 1
    End Enum

    ''' <summary>コピーモードの上書き(コンボの並び)</summary>
    Public Enum CYRIBEX_COPY_OVERWRITE_STYLE As Integer
        ''' <summary>
        ''' This enum starts at 0 and has no -1 member, unlike CYRIBEX_COPY_OBJECT_STYLE. A combo
        ''' with no selection therefore has no named value here.
        ''' </summary>
        STYLE_CHECK = 0
        STYLE_OVERWRITE = 1
        STYLE_NOTOVERWRITE = 2
        STYLE_NEWTIMESTAMP = 3
        STYLE_OLDTIMESTAMP = 4
        STYLE_SIZE_LARGE = 5
        STYLE_SIZE_SMALL = 6
    End Enum

    ''' <summary>コピー対象(コンボの並び。-1 はコンボ未選択)</summary>
    Public Enum CYRIBEX_COPY_OBJECT_STYLE As Integer
        STYLE_NONE = -1
        STYLE_ALL = 0
        STYLE_DESTINATION_FOUND = 1
        STYLE_DESTINATION_NOT_FOUND = 2
        STYLE_LIST = 3
    End Enum

    ''' <summary>コピーリストの扱い(リスト内をコピー / リスト以外をコピー)</summary>
    Public Enum CYRIBEX_COPY_TARGET_STYLE As Integer
        STYLE_LIST_COPY = 0
        STYLE_LIST_NOTCOPY = 1
    End Enum

    ''' <summary>ミラー情報ファイルの作成先</summary>
    Public Enum CYRIBEX_MIRROR_CREATE_INFO_FILE As Integer
        CREATE_MIRROR_FOLDER = 0
        CREATE_SELECT_FOLDER = 1
    End Enum

    ''' <summary>ミラー先のみのファイルを残す期間(コンボの並び)</summary>
    Public Enum CYRIBEX_MIRROR_LEAVE_TERM_STYLE As Integer
        ''' <summary>
        ''' STYLE_NOT_TERM is 0, which matches the default Int_LeaveTermNo of 0 in
        ''' CYRIBEXPgInfo_Mirror.
        ''' </summary>
        STYLE_NOT_TERM = 0
        STYLE_DAY = 1
        STYLE_WEEKDAY = 2
        STYLE_MONTH = 3
    End Enum

#End Region

#Region "PG情報"

    ''' <summary>
    ''' PG情報(設定ファイルのルート)。No / No2 は CYRIBEXCryptCode の鍵番号で、保存のたびに No が
    ''' 新しくなる。No2 は呼び出し側で設定しないため、この既定値のまま保存・読込される。
    ''' </summary>
    Public Class CYRIBEXPgInfo
        ''' <summary>
        ''' No stays 0 until a save sets it. No2 keeps 5237 and, together with No, is written into
        ''' every ciphertext that CYRIBEXCryptCode produces from these settings.
        ''' </summary>
        Public No As Integer = 0
        Public No2 As Integer = 5237
        Public Int_CopyMode As CYRIBEX_DIFFERENCE_COPY_MODE = CYRIBEX_DIFFERENCE_COPY_MODE.MODE_DIFFERENCE
        ''' <summary>
        ''' The sections are built in initializers, so New CYRIBEXPgInfo() already has all four.
        ''' XmlSerializer also uses the parameterless constructor, so a section missing from the
        ''' file keeps these default objects instead of becoming Nothing.
        ''' </summary>
        Public Cls_DIFF As New CYRIBEXPgInfo_Difference()
        Public Cls_Copy As New CYRIBEXPgInfo_Copy()
        Public Cls_Mirror As New CYRIBEXPgInfo_Mirror()
        Public Cls_Option As New CYRIBEXPgInfo_Option()
    End Class

    ''' <summary>差分モード</summary>
    Public Class CYRIBEXPgInfo_Difference
        ''' <summary>
        ''' Difference and copy modes each own their own condition and extension objects, so
        ''' changing one mode's filters leaves the other's unchanged.
        ''' </summary>
        Public Cls_Condition As New CYRIBEXPgInfo_Condition()
        Public Cls_ExName As New CYRIBEXPgInfo_ExName()
        ' Form1 が起動時に参照を保持するため、Nothing にしないこと
        Public Cls_SourceFolders As New CYRIBEXPgInfo_FolderInfo()
        ''' <summary>
        ''' This is created like Cls_SourceFolders. Its arrays start as Nothing until folders are
        ''' added.
        ''' </summary>
        Public Cls_CopySourceFolders As New CYRIBEXPgInfo_FolderInfo()

        '比較
        Public Int_CompareStyle As CYRIBEX_DIFFERENCE_COMPARE_STYLE = CYRIBEX_DIFFERENCE_COMPARE_STYLE.STYLE_DIFFER
        ''' <summary>
        ''' This setting takes effect together with Int_CompareStyle, one of whose members,
        ''' STYLE_DIFFER, is named for differing files.
        ''' </summary>
        Public Int_CompareStyle2 As CYRIBEX_DIFFERENCE_COMPARE_STYLE2 = CYRIBEX_DIFFERENCE_COMPARE_STYLE2.STYLE_DIFFER_AL_LFILE
        Public Int_CompareWay As CYRIBEX_DIFFERENCE_COMPARE_WAY = CYRIBEX_DIFFERENCE_COMPARE_WAY.COMP_QUICK
        'クイック比較は比較内容が 1 つ以上必要(Dialog_DIFF_Option の OK)なため、日付とサイズで比較する
        Public Bln_CW_TimeStamp As Boolean = True
        ''' <summary>
        ''' This option is off by default. Only Bln_CW_TimeStamp and Bln_CW_FileSize start True.
        ''' </summary>
        Public Bln_CW_TimeStamp_Not2Second As Boolean = False
        Public Bln_CW_FileSize As Boolean = True
        Public Bln_CW_FileAttributes As Boolean = False
        ''' <summary>
        ''' The binary compare starts False, so the default quick compare relies only on timestamp
        ''' and size.
        ''' </summary>
        Public Bln_CW_BINARY As Boolean = False
        Public Int_CW_FA_CheckStyle As CYRIBEX_DIFFERENCE_FILE_ATTRIBUTES_CHECK_STYLE = CYRIBEX_DIFFERENCE_FILE_ATTRIBUTES_CHECK_STYLE.CHECK_ALL
        Public Bln_CW_FA_ReadOnly As Boolean = False
        Public Bln_CW_FA_Hidden As Boolean = False
        Public Bln_CW_FA_Compressed As Boolean = False
        Public Bln_CW_FA_Archive As Boolean = False

        '取得方法
        Public Int_GetWay As CYRIBEX_DIFFERENCE_GET_WAY = CYRIBEX_DIFFERENCE_GET_WAY.GET_NEW_TIME_STAMP

        'コピー
        Public Int_Copy_CopyDestinationStyle As CYRIBEX_DIFFERENCE_COPY_DESTINATION_STYLE = CYRIBEX_DIFFERENCE_COPY_DESTINATION_STYLE.STYLE_AUTO_CREATE_DAY_FOLDER
        Public Bln_Copy_CopyResultSetSource As Boolean = False
        Public Int_Copy_EqualFileNameStyle As CYRIBEX_DIFFERENCE_COPY_EQUAL_FILENAME_STYLE = CYRIBEX_DIFFERENCE_COPY_EQUAL_FILENAME_STYLE.STYLE_CHECK
        ''' <summary>
        ''' This is False by default. Nothing in these settings deletes anything at the copy
        ''' destination unless it is switched on.
        ''' </summary>
        Public Bln_Copy_BeforeDeleteAll As Boolean = False
        Public Int_Copy_CreateFolderStyle As CYRIBEX_DIFFERENCE_COPY_CREATE_FOLDER_STYLE = CYRIBEX_DIFFERENCE_COPY_CREATE_FOLDER_STYLE.STYLE_NOT_FILE_NOT_CREATE_FOLDER
        Public Bln_Copy_FileCompare As Boolean = False
        ' 0 では同時コピーの枠が作られず処理が戻らないため、1 以上
        Public Int_SimultaneousCopyFileCount As Integer = 1

        'ログ
        Public Int_Log_Style As CYRIBEX_DIFFERENCE_LOG_STYLE = CYRIBEX_DIFFERENCE_LOG_STYLE.STYLE_SOURCE_DESTINATION_FILE_NAME
        Public Bln_Log_DestinationCopyFileName As Boolean = False
        Public Bln_Log_NotFile_WriteFolderInfo As Boolean = False
        ' Encoding は直列化できないため、コードページ(Int_LogEncodeing)で保存する
        <XmlIgnore()> Public Enc_LogEncodeing As Encoding = Encoding.Default
        ''' <summary>
        ''' The code page number is what gets saved. After a load, Enc_LogEncodeing still holds its
        ''' initializer, Encoding.Default, whatever this number says.
        ''' </summary>
        Public Int_LogEncodeing As Integer = Encoding.Default.CodePage

        '比較元
        Public Int_SourceStyle As CYRIBEX_DIFFERENCE_FOLDER_STYLE = CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER
        Public Str_SourceFolder1 As String = Nothing
        ''' <summary>
        ''' Each Str_Account_ field holds UnionAccount output, which is Nothing when there is no
        ''' user name and no password. The field may still be in CYRIBEXCryptCode form after a save,
        ''' and DivisionAccount accepts both forms.
        ''' </summary>
        Public Str_Account_SourceFolder1 As String = Nothing

        '比較先
        Public Str_DestinationFolder As String = Nothing
        Public Str_Account_DestinationFolder As String = Nothing
        Public Bln_DestinationSubFolder As Boolean = False

        'コピー先
        Public Int_CopyFolderAnyStyle As CYRIBEX_DIFFERENCE_COPY_FOLDER_STYLE = CYRIBEX_DIFFERENCE_COPY_FOLDER_STYLE.STYLE_ONE_FOLDER
        ''' <summary>
        ''' This uses the folder-style enum (one or any folders), not
        ''' CYRIBEX_DIFFERENCE_COPY_FOLDER_STYLE as the field above does.
        ''' </summary>
        Public Int_EqualCopyStyle As CYRIBEX_DIFFERENCE_FOLDER_STYLE = CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER
        Public Str_CopyFolder1 As String = Nothing
        Public Str_Account_CopyFolder1 As String = Nothing
        Public Str_DevideCopyFolder1 As String = Nothing
        Public Str_Account_DevideCopyFolder1 As String = Nothing
        Public Str_DevideCopyFolder2 As String = Nothing
        Public Str_Account_DevideCopyFolder2 As String = Nothing

        'ログファイル
        Public Str_LogFile As String = Nothing
        ''' <summary>
        ''' Both log-file flags default to False, and Str_LogFile starts as Nothing.
        ''' </summary>
        Public Bln_CreateLogFileOnly As Boolean = False
        Public Bln_AutoCreateLogFileName As Boolean = False
    End Class

    ''' <summary>コピーモード。One = 1 コピー元から複数コピー先、Any = 複数コピー元から 1 コピー先</summary>
    Public Class CYRIBEXPgInfo_Copy
        Public Cls_Condition As New CYRIBEXPgInfo_Condition()
        Public Cls_ExName As New CYRIBEXPgInfo_ExName()
        Public Cls_CopySourceFolders As New CYRIBEXPgInfo_FolderInfo()
        Public Cls_CopySourceOne_DestinationFolders As New CYRIBEXPgInfo_FolderInfo()

        Public Bln_FolderTimeCoincided As Boolean = False
        Public Bln_Copy_FileCompare As Boolean = False
        ''' <summary>
        ''' The default is 1, as in difference and mirror modes; the same rule of at least 1 appears
        ''' on the difference-mode field.
        ''' </summary>
        Public Int_SimultaneousCopyFileCount As Integer = 1
        <XmlIgnore()> Public Enc_ListEncodeing As Encoding = Encoding.Default
        ''' <summary>
        ''' As with the log encoding, only this code page survives serialization. Enc_ListEncodeing
        ''' is XmlIgnore and reloads as Encoding.Default.
        ''' </summary>
        Public Int_ListEncodeing As Integer = Encoding.Default.CodePage

        ''' <summary>
        ''' The default, STYLE_ONE_FOLDER, makes the single-source fields below the active group on
        ''' a fresh start.
        ''' </summary>
        Public Int_CopySourceStyle As CYRIBEX_DIFFERENCE_FOLDER_STYLE = CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER

        '単一フォルダから複数フォルダに
        Public Str_CopySourceFolder1 As String = Nothing
        Public Str_Account_CopySourceFolder1 As String = Nothing
        Public Bln_CopySourceSubFolder1 As Boolean = False
        Public Int_CopySourceOverWriteStyle As CYRIBEX_COPY_OVERWRITE_STYLE = CYRIBEX_COPY_OVERWRITE_STYLE.STYLE_CHECK
        ''' <summary>
        ''' The default is STYLE_ALL (0) rather than STYLE_NONE (-1).
        ''' </summary>
        Public Int_CopySourceOne_CopyObject As CYRIBEX_COPY_OBJECT_STYLE = CYRIBEX_COPY_OBJECT_STYLE.STYLE_ALL
        Public Str_CopySourceOne_CopyList As String = Nothing
        Public Int_CopySourceOne_TargetStyle As CYRIBEX_COPY_TARGET_STYLE = CYRIBEX_COPY_TARGET_STYLE.STYLE_LIST_COPY
        Public Bln_CopySourceOne_NotCreateFolder As Boolean = False
        Public Bln_CopySourceOne_NotFileCreateFolder As Boolean = False
        Public Bln_CopySourceOne_CreateLastFolder As Boolean = False

        '任意フォルダからフォルダに
        Public Bln_CopySourceFoldersSub As Boolean = False
        Public Int_CopySourceAny_CopyObject As CYRIBEX_COPY_OBJECT_STYLE = CYRIBEX_COPY_OBJECT_STYLE.STYLE_ALL
        Public Str_CopySourceAny_CopyList As String = Nothing
        Public Int_CopySourceAny_TargetStyle As CYRIBEX_COPY_TARGET_STYLE = CYRIBEX_COPY_TARGET_STYLE.STYLE_LIST_COPY
        Public Str_CopySourceAny_DestinationFolder As String = Nothing
        Public Str_Account_CopySourceAny_DestinationFolder As String = Nothing
        Public Int_CopySourceAnyOverWriteStyle As CYRIBEX_COPY_OVERWRITE_STYLE = CYRIBEX_COPY_OVERWRITE_STYLE.STYLE_CHECK
        Public Bln_CopySourceAny_NotCreateFolder As Boolean = False
        Public Bln_CopySourceAny_NotFileCreateFolder As Boolean = False
        Public Bln_CopySourceAny_CreateLastFolder As Boolean = False
    End Class

    ''' <summary>ミラーモード</summary>
    Public Class CYRIBEXPgInfo_Mirror
        Public Str_SourceFolder As String = Nothing
        Public Str_Account_SourceFolder As String = Nothing
        Public Bln_SourceSubFolder As Boolean = False
        Public Str_DestinationFolder As String = Nothing
        Public Str_Account_DestinationFolder As String = Nothing

        ''' <summary>
        ''' The default, CREATE_MIRROR_FOLDER, leaves Str_CreateInfoFileFolder unused at Nothing.
        ''' </summary>
        Public Int_CreateInfoFile As CYRIBEX_MIRROR_CREATE_INFO_FILE = CYRIBEX_MIRROR_CREATE_INFO_FILE.CREATE_MIRROR_FOLDER
        Public Str_CreateInfoFileFolder As String = Nothing
        ' ReadProgramIni と同じ既定のファイル名(設定ファイルがない起動でも使えるように)
        Public Str_KanriFileName As String = "MFICF"
        ''' <summary>
        ''' Like Str_KanriFileName, this default exists so that a start without a settings file
        ''' still has a name.
        ''' </summary>
        Public Str_InfoFileName As String = "DCopyMirrorFolderInfo"
        Public Bln_Copy_FileCompare As Boolean = False
        Public Int_SimultaneousCopyFileCount As Integer = 1

        Public Bln_CheckBeforeCopyInfo As Boolean = False
        Public Bln_DeleteLeaveFolderFile As Boolean = False
        Public Int_LeaveTermStyle As CYRIBEX_MIRROR_LEAVE_TERM_STYLE = CYRIBEX_MIRROR_LEAVE_TERM_STYLE.STYLE_NOT_TERM
        ''' <summary>
        ''' A count of 0 goes with the default STYLE_NOT_TERM.
        ''' </summary>
        Public Int_LeaveTermNo As Integer = 0
    End Class

    ''' <summary>オプション</summary>
    Public Class CYRIBEXPgInfo_Option
        Public Bln_ErrorMsgCreateLog As Boolean = False
        ' ReadProgramIni と同じ既定(マイドキュメント\DCopyErrorLog.log)
        Public Str_ErrorMsgFileName As String = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal), "DCopyErrorLog.log")
        Public Bln_NotDispErrorMsg As Boolean = False
        Public Bln_UsedMAXPATH As Boolean = False
        Public Bln_RootFolder_MyComputer As Boolean = False
        <XmlIgnore()> Public Enc_ErrLogEncodeing As Encoding = Encoding.Default
        ''' <summary>
        ''' Only the code page is saved. Enc_ErrLogEncodeing reloads as Encoding.Default.
        ''' </summary>
        Public Int_ErrLogEncodeing As Integer = Encoding.Default.CodePage
    End Class

    ''' <summary>取得条件(ファイルサイズ・タイムスタンプ)</summary>
    Public Class CYRIBEXPgInfo_Condition
        Public Bln_FileSize As Boolean = False
        ''' <summary>
        ''' The default is SIZE_MIN (0), not SIZE_NONE, so a new condition has a real selection even
        ''' while Bln_FileSize is False.
        ''' </summary>
        Public Int_FileSizeStyle As CYRIBEX_DIFFERENCE_CONDITION_FILE_SIZE = CYRIBEX_DIFFERENCE_CONDITION_FILE_SIZE.SIZE_MIN
        Public Int_FileSize As Integer = 1                  'KB
        Public Bln_FileTimeStamp As Boolean = False
        Public Int_FileTimeStampStyle As CYRIBEX_DIFFERENCE_CONDITION_FILE_TIMESTAMP = CYRIBEX_DIFFERENCE_CONDITION_FILE_TIMESTAMP.TIME_CREATE
        Public Int_FileTimeStamp_PastStyle As CYRIBEX_DIFFERENCE_CONDITION_FILE_TIMESTAMP_PAST = CYRIBEX_DIFFERENCE_CONDITION_FILE_TIMESTAMP_PAST.STYLE_MONTH
        ' NumericUpDown(1～9999)へそのまま入れるため 1 以上
        Public Int_FileTimeStamp_Past_Month As Integer = 1
        ''' <summary>
        ''' The day count follows the same rule of at least 1 as the month count above.
        ''' </summary>
        Public Int_FileTimeStamp_Past_Day As Integer = 1
        Public Bln_FileTimeStamp_Past_StartDay As Boolean = False
        ''' <summary>
        ''' Nothing here is 0001/01/01 0:00:00, which CYRIBEXDate.IsNothingDate reports as unset.
        ''' The end date below starts the same way.
        ''' </summary>
        Public Date_FileTimeStamp_Past_StartDay As Date = Nothing
        Public Bln_FileTimeStamp_Past_EndDay As Boolean = False
        Public Date_FileTimeStamp_Past_EndDay As Date = Nothing
    End Class

    ''' <summary>拡張子指定。Str_Get_ExName はドットなしのカンマ区切り(例 "txt,doc")</summary>
    Public Class CYRIBEXPgInfo_ExName
        Public Int_Get_ExName_Style As CYRIBEX_DIFFERENCE_GET_EXNAME_STYLE = CYRIBEX_DIFFERENCE_GET_EXNAME_STYLE.STYLE_ALL
        ''' <summary>
        ''' Nothing means no extensions are listed. The same holds after an empty list is saved.
        ''' </summary>
        Public Str_Get_ExName As String = Nothing
    End Class

    ''' <summary>
    ''' 複数フォルダー。3 つの配列は同じインデックスで 1 フォルダー。空の一覧は全て Nothing
    ''' (長さ 0 の配列にはしない)。Str_Account_Folders は UnionAccount の結果で、Nothing の要素もある。
    ''' </summary>
    Public Class CYRIBEXPgInfo_FolderInfo
        ''' <summary>
        ''' Example: two folders give three arrays of length 2, and either account element may be
        ''' Nothing. Code must check the arrays for Nothing before reading Length.
        ''' </summary>
        Public Str_Folders As String() = Nothing
        Public Str_Account_Folders As String() = Nothing
        Public Bln_Folders As Boolean() = Nothing
    End Class

    ''' <summary>アカウント設定画面の一覧 1 行分(ListViewItem.Tag。保存しない)</summary>
    Public Class CYRIBEXPgInfo_AccountInfo
        ''' <summary>
        ''' This class is not part of CYRIBEXPgInfo, so the plain user name and password it holds
        ''' are never written by the serializer.
        ''' </summary>
        Public Bln_Account As Boolean = False
        Public Str_UserName As String = Nothing
        Public Str_Password As String = Nothing
        Public Str_Folder As String = Nothing
    End Class

#End Region

#Region "アカウント文字列"

    ' アカウント文字列 = 見出し & "|" & ユーザー名 & "|" & パスワード & "|" & フォルダー
    ' 各項目は UTF-8 の Base64(Nothing / 空は空文字)。Base64 に "|" と空白は現れないため、
    ' どんな文字も分割でき、全体を Trim しても変わらない。
    Private Const CstStr_AccountHead As String = "ACNT1"

    ''' <summary>
    ''' ユーザー名・パスワード・フォルダーを 1 つのアカウント文字列にする。
    ''' ユーザー名・パスワードが共に空の場合は Nothing(アカウントなし)。
    ''' </summary>
    Public Sub UnionAccount(ByRef StrRef_Account As String, _
                            ByVal StrVal_UserName As String, _
                            ByVal StrVal_Password As String, _
                            ByVal StrVal_Folder As String)
        ' Only the case where both fields are empty yields Nothing. A password alone, or a user
        ' name alone, still builds a string.
        If String.IsNullOrEmpty(StrVal_UserName) AndAlso String.IsNullOrEmpty(StrVal_Password) Then
            StrRef_Account = Nothing
        Else
            ' Example: "ab", "" and Nothing give "ACNT1|YWI=||". Empty items stay as "", so the
            ' string always has four parts.
            StrRef_Account = CstStr_AccountHead & "|" & ToAccountItem(StrVal_UserName) & _
                             "|" & ToAccountItem(StrVal_Password) & "|" & ToAccountItem(StrVal_Folder)
        End If
    End Sub

    ''' <summary>
    ''' アカウント文字列をユーザー名・パスワード・フォルダーに分ける。空の項目は Nothing。
    ''' Nothing・空・形式違いの文字列では 3 つとも Nothing(例外にしない)。
    ''' 保存後に暗号化されたまま残った文字列(CYRIBEXCryptCode の形式)は、復号してから分ける。
    ''' </summary>
    Public Sub DivisionAccount(ByVal StrVal_Account As String, _
                               ByRef StrRef_UserName As String, _
                               ByRef StrRef_Password As String, _
                               ByRef StrRef_Folder As String)
        ' The outputs are cleared first, so every early exit and every caught exception leaves all
        ' three as Nothing.
        StrRef_UserName = Nothing
        StrRef_Password = Nothing
        StrRef_Folder = Nothing
        Try
            If String.IsNullOrEmpty(StrVal_Account) Then Exit Sub

            ' WriteProgramIni は実行中の PG情報を暗号化したまま残すため
            Using Cls_Crypt As New CYRIBEXCryptCode()
                ' Plain account strings lack CstStr_Mark and pass through unchanged. Ciphertext
                ' that fails to decrypt also comes back unchanged and then fails the header test
                ' below.
                StrVal_Account = Cls_Crypt.GetCompoundData(StrVal_Account.Trim)
            End Using

            Dim StrArr_Item As String() = StrVal_Account.Split("|"c)
            ' "ACNT1|YWI=||" splits into "ACNT1", "YWI=", "" and "". Any other count, or a
            ' different first part, means the string is not an account string.
            If StrArr_Item.Length <> 4 OrElse StrArr_Item(0) <> CstStr_AccountHead Then Exit Sub

            ' Decoding into locals first means a FormatException in any item leaves all three
            ' outputs as Nothing rather than only some of them filled.
            Dim StrTmp_UserName As String = FromAccountItem(StrArr_Item(1))
            Dim StrTmp_Password As String = FromAccountItem(StrArr_Item(2))
            Dim StrTmp_Folder As String = FromAccountItem(StrArr_Item(3))

            StrRef_UserName = StrTmp_UserName
            StrRef_Password = StrTmp_Password
            StrRef_Folder = StrTmp_Folder
        Catch ex As Exception
            ' 形式違い(Base64 でない等)はアカウントなし
        End Try
    End Sub

    ''' <summary>
    ''' Nothing and "" both become "", so both read back as Nothing through FromAccountItem.
    ''' </summary>
    Private Shared Function ToAccountItem(ByVal StrVal As String) As String
        If String.IsNullOrEmpty(StrVal) Then Return ""
        Return Convert.ToBase64String(Encoding.UTF8.GetBytes(StrVal))
    End Function

    Private Shared Function FromAccountItem(ByVal StrVal As String) As String
        If String.IsNullOrEmpty(StrVal) Then Return Nothing
        ' FromBase64String throws on malformed text, and DivisionAccount catches this. For
        ' example, "YWI=" decodes to "ab".
        Return Encoding.UTF8.GetString(Convert.FromBase64String(StrVal))
    End Function

#End Region

End Class
