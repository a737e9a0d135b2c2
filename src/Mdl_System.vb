Imports System

''' <summary>
''' Start-up and program-wide values: names, version, command line, the About box's run
''' information and the folder that holds PgInfo.xml.
''' </summary>
Module Mdl_System

    'システム名称（SFrm_About: BlnPub_SystemVersion = True の場合のタイトル）
    Public StrPub_SystemName As String = Nothing

    'プログラム名称（SFrm_About の表示名）
    Public StrPub_PgName As String = Nothing

    'カスタマイズ表示名称（SFrm_About の表示名に括弧付きで追加）
    Public StrPub_CustomizationDispName As String = Nothing

    'メッセージ表示用のアプリケーションタイトル（Mdl_Msg.GetMyAppTitle）
    Public StrPub_MsgAppTitleName As String = Nothing

    'ホームページアドレス（My.Settings.CYRIBEX_WebAddress）
    Public StrPub_CYRIBEX_WebAddress As String = Nothing

    'システムバージョンを表示するか
    Public BlnPub_SystemVersion As Boolean = False

    'システムバージョン（プログラムのアセンブリバージョン）
    Public IntPub_SystemVersion_MajorNo As Integer = 0
    Public IntPub_SystemVersion_MinorNo As Integer = 0
    Public IntPub_SystemVersion_RevisionNo As Integer = 0

    'コマンドライン
    Public StrPub_PgCommandLineValue As String() = Nothing                 'コマンドライン文字列配列
    Public IntPub_PgCommandLineValueCount As Integer = 0                   'コマンドライン数
    Public IntPub_PgLoaderCheckValue_Minus1 As Integer = 0                 'ローダーチェック値
    Public IntPub_PgLoaderSetNoValue_01 As Integer = 0                     'コマンドライン引数番号 1
    Public IntPub_PgLoaderSetNoValue_02 As Integer = 0                     'コマンドライン引数番号 2
    Public IntPub_PgLoaderSetNoValue_03 As Integer = 0                     'コマンドライン引数番号 3
    Public IntPub_PgLoaderSetNoValue_04 As Integer = 0                     'コマンドライン引数番号 4

    'プログラムシリアル番号（登録キーが無いため 0 のまま）
    Public IntPub_ProgramSerialNo As Integer = 0
    Public IntPub_ProgramSerialNoDummy As Integer = 0

    ''' <summary>
    ''' 実行情報（SFrm_About のライセンス表示）。登録キーが無いため初期値のまま
    ''' </summary>
    Public Class CYRIBEX_PG_RUN_INFO
        Public Str_PgName As String = Nothing                              'プログラムメニュー名
        Public Str_CustomizeName As String = Nothing                       'カスタマイズ名
        Public Int32_UsedLicenseNo As Int32 = 0                            '使用ライセンス番号
        Public Int32_Priority01 As Int32 = 0
        Public Int32_Priority02 As Int32 = 0
        Public Int32_Priority03 As Int32 = 0
        Public Int32_Priority04 As Int32 = 0
        Public Bln_EndDay As Boolean = False                               '有効期限あり
        Public Date_EndDay As Date = Nothing                               '有効期限
    End Class

    '実行情報
    Public ClsPub_PG_RUN_INFO As CYRIBEX_PG_RUN_INFO = New CYRIBEX_PG_RUN_INFO

    ''' <summary>
    ''' ログ出力用のプログラム名を設定
    ''' </summary>
    Public Sub SetSystemLProgramName(ByVal StrVal_ProgramName As String)
        StrPub_PgName = StrVal_ProgramName
    End Sub

    ''' <summary>
    ''' システム初期処理。システム名、システムバージョン表示、バージョン番号、ホームページアドレスを設定
    ''' </summary>
    ''' <param name="StrVal_SystemName">システム名称</param>
    ''' <param name="BlnVal_SystemVersion">True: バージョン情報にシステムバージョンを表示</param>
    Public Sub System_Initialize(ByVal StrVal_SystemName As String, ByVal BlnVal_SystemVersion As Boolean)

        StrPub_SystemName = StrVal_SystemName
        BlnPub_SystemVersion = BlnVal_SystemVersion

        ' Each step has its own Try, so a settings failure still leaves the version numbers set.
        Try
            ' The About box shows these as three parts, x.y.z; the third part is the version's
            ' Build number, the same part its program version shows.
            With System.Reflection.Assembly.GetExecutingAssembly.GetName.Version
                IntPub_SystemVersion_MajorNo = .Major
                IntPub_SystemVersion_MinorNo = .Minor
                IntPub_SystemVersion_RevisionNo = .Build
            End With
        Catch ex As Exception
        End Try

        Try
            StrPub_CYRIBEX_WebAddress = My.Settings.CYRIBEX_WebAddress
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' メッセージ表示用のアプリケーションタイトル設定
    ''' </summary>
    Public Sub SetMsgAppTitleName(ByVal StrVal_TitleName As String)
        StrPub_MsgAppTitleName = StrVal_TitleName
    End Sub

    ''' <summary>
    ''' デバッガーが接続されているか
    ''' </summary>
    Public Function Fnc_IsRunDebug() As Boolean
        Return System.Diagnostics.Debugger.IsAttached
    End Function

    ''' <summary>
    ''' プログラム情報ファイルを置く共通データフォルダーを返す（末尾に区切り文字付き）
    ''' ApplicationData\ZENVAVEX\差分ファイルコピーツール9\（Get_MyDataFolder）
    ''' </summary>
    ''' <param name="BlnVal_CreateFolder">True: フォルダーが無い場合は作成する</param>
    ''' <param name="StrVal_AppName">この PG では Nothing（未使用）</param>
    ''' <param name="StrVal_ProgramName">この PG では Nothing（未使用）</param>
    ''' <param name="BlnVal_CommonAllUsers">この PG では False（未使用）</param>
    ''' <param name="StrVal_AddFolder">追加フォルダー名（Nothing: 追加なし）</param>
    ''' <returns>取得できない場合は Nothing</returns>
    Public Function GetPgCommonDataFolder(ByVal BlnVal_CreateFolder As Boolean, _
                                          ByVal StrVal_AppName As String, _
                                          ByVal StrVal_ProgramName As String, _
                                          ByVal BlnVal_CommonAllUsers As Boolean, _
                                          ByVal StrVal_AddFolder As String) As String

        Dim StrRtn_Folder As String = Nothing

        Try
            StrRtn_Folder = Get_MyDataFolder(StrVal_AddFolder)

            ' A folder that cannot be created is still returned; reading or writing the file in
            ' it then fails inside the callers' own Try.
            If (BlnVal_CreateFolder = True) AndAlso (String.IsNullOrEmpty(StrRtn_Folder) = False) Then
                If (System.IO.Directory.Exists(StrRtn_Folder) = False) Then
                    System.IO.Directory.CreateDirectory(StrRtn_Folder)
                End If
            End If

        Catch ex As Exception
        End Try

        Return StrRtn_Folder

    End Function

    ''' <summary>
    ''' アプリケーション名、プログラム名、プログラムINIファイル名を取得する
    ''' （Get_MyDataFolder のフォルダー構成: ApplicationData\アプリケーション名\プログラム名\）
    ''' </summary>
    Public Sub Fnc_GetAppAndProgramFloderName(ByRef StrRef_AppName As String, _
                                              ByRef StrRef_ProgramName As String, _
                                              ByRef StrRef_ProgramIniName As String)
        Try
            With New System.IO.DirectoryInfo(Get_MyDataFolder())
                StrRef_ProgramName = .Name
                StrRef_AppName = .Parent.Name
            End With

            StrRef_ProgramIniName = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name

        Catch ex As Exception
        End Try
    End Sub

End Module
