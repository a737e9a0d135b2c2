' Prepares and runs the comparison copy on the form: it connects the network shares named in the
' saved settings, checks that the comparison settings are complete, and then drives the copy as a
' fixed sequence of steps. NetConnect fills StrCls_NotConnectNetworkFolder with the shares that
' failed to connect. IsNotConnectFolder reads that list so that later steps skip folders under
' those shares. DifferenceCopy opens the log, resets the shared counters and lists, and calls the
' step methods in order, stopping at the first failing step or when IsStop reports a stop request.
Imports Microsoft.Win32
Imports System.DateTime
Imports System.IO
Imports DCopy9.Cls_Main

Partial Public Class Form1
    Inherits Form

#Region "Cls_FromMsg As  Frm_CopyMsgプロパティ"
#End Region

#Region "Cls_CYRIBEXFile As CYRIBEXFileプロパティ"
#End Region

#Region "Cls_LogFile As CYRIBEXFile.CYRIBEXTextFile ログファイル操作クラス変数 プロパティ"
#End Region

#Region "Cls_Mirror As Cls_Mirrorプロパティ"
#End Region

#Region "Dim Cls_SourceFirstFolder As ArrayList比較元出力順に格納 プロパティ"
#End Region

#Region "Dim IntCls_EqualFileCount As Integer処理時、同等ファイルがありましたの為に カウントインクリメント プロパティ"
#End Region

#Region "Dim StrCls_DateTimeFolder As String 日付のフォルダーを作成する場合、フォルダー名を格納 プロパティ"
#End Region

#Region "Dim Cls_NetWork As CYRIBEXNetWork = Nothing プロパティ"
#End Region

#Region "Dim StrCls_NotConnectNetworkFolder() As String プロパティ"
#End Region

#Region "Dim Cls_AllCopyList As ArrayList すべてのコピーされたコピー元と先のパスリスト 日付の再設定の為 プロパティ"
#End Region

#Region "Dim IntCls_ProgressMsgCount As Int64 プログレスバー値 プロパティ"
#End Region

#Region "Function NetConnect() フォームLoadで使用するフォルダーのネットワークドライブの接続"
    ''' <summary>
    ''' Gathers a folder-info object for every folder the current copy mode uses that has account
    ''' text. It then tries a connection for each entry whose account names the same network path as
    ''' the folder. ClsPub_PgInfo.Int_CopyMode decides which settings group supplies the folders:
    ''' difference, copy or mirror. A mode not listed adds nothing, so no connection is tried.
    ''' </summary>
    Private Function NetConnect() As Boolean
        Dim BlnP_Ret As Boolean = False
        Dim ArrList_ConnectNetDrive As ArrayList = Nothing
        Try
            If ArrList_ConnectNetDrive Is Nothing Then ArrList_ConnectNetDrive = New ArrayList
            ArrList_ConnectNetDrive.Clear()

            'ネットワークの接続を試みる
            If Cls_NetWork Is Nothing Then Cls_NetWork = New CYRIBEXNetWork
            ' Reset on each call so the list holds only failures from this run. IsNotConnectFolder
            ' treats Nothing as meaning no folder is cut off.
            StrCls_NotConnectNetworkFolder = Nothing

            Select Case ClsPub_PgInfo.Int_CopyMode
                Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_DIFFERENCE '比較元、比較先 比較コピー
                    With ClsPub_PgInfo.Cls_DIFF

                        '------------------------------------------------------比較元クラスの作成-------------------------------------------------------------
                        Select Case .Int_SourceStyle
                            Case CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER '比較元 1フォルダー
                                ' A single folder is added only when its account text is set. The
                                ' folder path itself is not checked here, so an entry with an
                                ' empty folder is still added and is then skipped by the
                                ' empty-folder test in the connect loop.
                                If String.IsNullOrEmpty(.Str_Account_SourceFolder1) = False Then
                                    Dim ClsL_Folder As Cls_Main.CYRIBEXPgInfo_FolderInfo = Nothing
                                    'ファルダークラス作成
                                    GetPgInfo_FolderInfo(.Str_SourceFolder1, .Str_Account_SourceFolder1, ClsL_Folder)
                                    ArrList_ConnectNetDrive.Add(ClsL_Folder)
                                End If

                            Case CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ANY_FOLDER '比較元 任意のフォルダー
                                ' A folder list already holds Str_Folders and Str_Account_Folders
                                ' arrays read by the same index, so the settings object is added
                                ' as is. Single folders, unlike lists, are first wrapped by
                                ' GetPgInfo_FolderInfo.
                                If .Cls_SourceFolders IsNot Nothing Then
                                    ArrList_ConnectNetDrive.Add(.Cls_SourceFolders)
                                End If
                        End Select
                        '比較先フォルダー
                        If String.IsNullOrEmpty(.Str_Account_DestinationFolder) = False Then
                            Dim ClsL_Folder As Cls_Main.CYRIBEXPgInfo_FolderInfo = Nothing
                            GetPgInfo_FolderInfo(.Str_DestinationFolder, .Str_Account_DestinationFolder, ClsL_Folder)
                            ArrList_ConnectNetDrive.Add(ClsL_Folder)
                        End If
                        '------------------------------------------------------比較元先クラスの作成-------------------------------------------------------------
                        Select Case .Int_CopyFolderAnyStyle
                            Case CYRIBEX_DIFFERENCE_COPY_FOLDER_STYLE.STYLE_ONE_FOLDER '比較元、比較先にコピー 1フォルダー
                                ' In the one-folder copy style, Int_EqualCopyStyle picks whether
                                ' the copy folder is a single path or a selection list. The divide
                                ' style below instead adds up to two separate copy folders,
                                ' DevideCopyFolder1 and DevideCopyFolder2.
                                Select Case .Int_EqualCopyStyle
                                    Case CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER '比較元、比較先にコピー 1フォルダー
                                        If String.IsNullOrEmpty(.Str_Account_CopyFolder1) = False Then
                                            Dim ClsL_Folder As Cls_Main.CYRIBEXPgInfo_FolderInfo = Nothing
                                            'ファルダークラス作成
                                            GetPgInfo_FolderInfo(.Str_CopyFolder1, .Str_Account_CopyFolder1, ClsL_Folder)
                                            ArrList_ConnectNetDrive.Add(ClsL_Folder)
                                        End If

                                    Case CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ANY_FOLDER '比較元、比較先にコピー 任意のフォルダー
                                        ' Only the list object is added here; whether each of its
                                        ' folders gets connected is decided entry by entry in the
                                        ' loop below.
                                        If .Cls_CopySourceFolders IsNot Nothing Then '比較元、比較先にコピー 先頭フォルダー
                                            ArrList_ConnectNetDrive.Add(.Cls_CopySourceFolders)
                                        End If
                                End Select

                            Case CYRIBEX_DIFFERENCE_COPY_FOLDER_STYLE.STYLE_DIVIDE_FOLDER '比較元、比較先を分けてコピー
                                '比較元もう1台比較先フォルダー  
                                If String.IsNullOrEmpty(.Str_Account_DevideCopyFolder1) = False Then
                                    Dim ClsL_Folder1 As Cls_Main.CYRIBEXPgInfo_FolderInfo = Nothing
                                    'ファルダークラス作成
                                    GetPgInfo_FolderInfo(.Str_DevideCopyFolder1, .Str_Account_DevideCopyFolder1, ClsL_Folder1)
                                    ArrList_ConnectNetDrive.Add(ClsL_Folder1)
                                End If

                                '比較先用写し先フォルダー
                                If String.IsNullOrEmpty(.Str_Account_DevideCopyFolder2) = False Then
                                    Dim ClsL_Folder2 As Cls_Main.CYRIBEXPgInfo_FolderInfo = Nothing
                                    'ファルダークラス作成
                                    GetPgInfo_FolderInfo(.Str_DevideCopyFolder2, .Str_Account_DevideCopyFolder2, ClsL_Folder2)
                                    ArrList_ConnectNetDrive.Add(ClsL_Folder2)
                                End If
                        End Select

                    End With

                Case CYRIBEX_DIFFERENCE_COPY_MODE.MODE_COPY 'コピー
                    With ClsPub_PgInfo.Cls_Copy

                        '------------------------------------------------------コピー元クラスの作成-------------------------------------------------------------
                        Select Case .Int_CopySourceStyle
                            ' In one-source copy mode both the source folder and its destination
                            ' list are gathered. The destination list is added whenever it exists,
                            ' with no account check at this point.
                            Case CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER 'コピー元から、先複数コピー 元1フォルダー
                                If String.IsNullOrEmpty(.Str_Account_CopySourceFolder1) = False Then
                                    Dim ClsL_Folder As Cls_Main.CYRIBEXPgInfo_FolderInfo = Nothing
                                    'ファルダークラス作成
                                    GetPgInfo_FolderInfo(.Str_CopySourceFolder1, .Str_Account_CopySourceFolder1, ClsL_Folder)
                                    ArrList_ConnectNetDrive.Add(ClsL_Folder)
                                End If

                                'コピー先フォルダー
                                If .Cls_CopySourceOne_DestinationFolders IsNot Nothing Then ArrList_ConnectNetDrive.Add(.Cls_CopySourceOne_DestinationFolders)

                            ' In any-folder copy mode the shapes swap: the source is a selection
                            ' list and the destination is a single folder wrapped by
                            ' GetPgInfo_FolderInfo.
                            Case CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ANY_FOLDER 'コピー元から、先1つコピー 元、先任意フォルダー
                                If .Cls_CopySourceFolders IsNot Nothing Then ArrList_ConnectNetDrive.Add(.Cls_CopySourceFolders)

                                If String.IsNullOrEmpty(.Str_Account_CopySourceAny_DestinationFolder) = False Then
                                    Dim ClsL_Folder As Cls_Main.CYRIBEXPgInfo_FolderInfo = Nothing
                                    'ファルダークラス作成
                                    GetPgInfo_FolderInfo(.Str_CopySourceAny_DestinationFolder, .Str_Account_CopySourceAny_DestinationFolder, ClsL_Folder)
                                    ArrList_ConnectNetDrive.Add(ClsL_Folder)
                                End If

                        End Select

                    End With
                ' Mirror mode has one source and one destination folder, each added only when its
                ' account text is set.
                Case CYRIBEX_DIFFERENCE_COPY_MODE.MODE_MIRROR 'ミラーリング
                    With ClsPub_PgInfo.Cls_Mirror
                        'ミラーモード比較元フォルダー 
                        If String.IsNullOrEmpty(.Str_Account_SourceFolder) = False Then
                            Dim ClsL_Folder1 As Cls_Main.CYRIBEXPgInfo_FolderInfo = Nothing
                            'ファルダークラス作成
                            GetPgInfo_FolderInfo(.Str_SourceFolder, .Str_Account_SourceFolder, ClsL_Folder1)
                            ArrList_ConnectNetDrive.Add(ClsL_Folder1)
                        End If
                        'ミラーモード比較先フォルダー 
                        If String.IsNullOrEmpty(.Str_Account_DestinationFolder) = False Then
                            Dim ClsL_Folder2 As Cls_Main.CYRIBEXPgInfo_FolderInfo = Nothing
                            'ファルダークラス作成
                            GetPgInfo_FolderInfo(.Str_DestinationFolder, .Str_Account_DestinationFolder, ClsL_Folder2)
                            ArrList_ConnectNetDrive.Add(ClsL_Folder2)
                        End If
                    End With
            End Select

            'ネットワークの接続開始
            If ArrList_ConnectNetDrive.Count > 0 Then
                Try
                    'ネットワークの接続の先頭、末尾に￥を入れている理由が、e:\と入力してもd:\とチェックしたい場合があるから
                    'また、￥を入れないと、e:\とd:\e:\temp\などe:\の部分フォルダーが判定されるから

                    For IntL_ArrIndex As Integer = 0 To ArrList_ConnectNetDrive.Count - 1 'ネットワークの接続開始
                        Dim ClsL_FolderInfo As Cls_Main.CYRIBEXPgInfo_FolderInfo
                        ' Every item in ArrList_ConnectNetDrive must be a
                        ' CYRIBEXPgInfo_FolderInfo. Any other type makes the CType throw, and the
                        ' inner Try then ends the loop, so no share after that item is attempted.
                        ClsL_FolderInfo = CType(ArrList_ConnectNetDrive.Item(IntL_ArrIndex), Cls_Main.CYRIBEXPgInfo_FolderInfo)

                        ' Str_Folders is indexed by the same position as Str_Account_Folders, so
                        ' it must be at least as long as the account array. A shorter Str_Folders
                        ' throws, and the inner Catch then ends all remaining connections.
                        If ClsL_FolderInfo.Str_Account_Folders Is Nothing = False Then
                            For IntL_FolderIndex As Integer = 0 To ClsL_FolderInfo.Str_Account_Folders.Length - 1
                                Dim StrP_UserName As String = Nothing
                                Dim StrP_Pass As String = Nothing
                                Dim StrP_Net As String = Nothing

                                'ユーザー名、パスワードの分割と印刷ドライブの取得
                                Dim ClsL_Main As New Cls_Main
                                ' The three variables are read right after this call, so
                                ' DivisionAccount is expected to fill the user name, password and
                                ' network path from one account string. A new Cls_Main is made for
                                ' each entry.
                                ClsL_Main.DivisionAccount(ClsL_FolderInfo.Str_Account_Folders(IntL_FolderIndex), StrP_UserName, StrP_Pass, StrP_Net)
                                If String.IsNullOrEmpty(StrP_Net) = False Then
                                    If String.IsNullOrEmpty(ClsL_FolderInfo.Str_Folders(IntL_FolderIndex)) = False Then
                                        ' A connection is tried only when the account's network
                                        ' path equals the folder path, compared without case
                                        ' through ToUpper. For example, account path "X:\DATA"
                                        ' matches folder "x:\data", but folder "X:\DATA\SUB" does
                                        ' not match, so an account must name the exact folder.
                                        If StrP_Net.ToUpper = ClsL_FolderInfo.Str_Folders(IntL_FolderIndex).ToUpper Then
                                            '未接続変数が有り
                                            If String.IsNullOrEmpty(StrP_UserName) = False Then
                                                If String.IsNullOrEmpty(StrP_Net) = False Then
                                                    ' An empty password is allowed here; only the user
                                                    ' name and the network path must be present.
                                                    If Cls_NetWork.NetAddConect(StrP_UserName, StrP_Pass, StrP_Net, Nothing, Me.Handle) = False Then

                                                        Dim StrL_ErrMsg As String
                                                        Dim IntL_NotConnectNetworkFolderIndex As Integer

                                                        ' The failed path is stored upper-cased with a
                                                        ' trailing separator so IsNotConnectFolder can match
                                                        ' by prefix. "X:\DATA" becomes "X:\DATA\", which
                                                        ' covers "X:\DATA\SUB" but not "X:\DATA2". The
                                                        ' returned index is written to at once, so
                                                        ' PreserveAddIndex is expected to leave the array
                                                        ' with that slot ready.
                                                        IntL_NotConnectNetworkFolderIndex = PreserveAddIndex(StrCls_NotConnectNetworkFolder)
                                                        StrCls_NotConnectNetworkFolder(IntL_NotConnectNetworkFolderIndex) = StrP_Net.ToUpper & Path.DirectorySeparatorChar

                                                        StrL_ErrMsg = "ネットワークの接続ができませんでした。" & vbCrLf
                                                        StrL_ErrMsg &= vbTab & "接続先：" & StrP_Net & vbCrLf
                                                        StrL_ErrMsg &= vbTab & "ユーザー名：" & StrP_UserName
                                                        ' Each failure is recorded through SetErrMsg and the
                                                        ' loop goes on to the next entry, so one unreachable
                                                        ' share does not stop the others from being tried.
                                                        SetErrMsg(StrL_ErrMsg, True)
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If

                            Next IntL_FolderIndex
                        End If

                    Next IntL_ArrIndex
                Catch ex As Exception
                End Try
            End If

        Catch ex As Exception

        End Try
        Return BlnP_Ret
    End Function

#End Region

#Region "Function GetPgInfo_FolderInfo(  フォルダー及びネットワークの認証時に必要な情報をクラスに分割"
    ''' <summary>
    ''' Wraps one folder path and its account text into a folder-info object with one-element
    ''' arrays, so NetConnect can treat single folders and folder lists with the same loop.
    ''' BlnVal_Folder becomes the entry's selection flag and defaults to selected. Any object
    ''' already in ClsRef_FolderInfo is replaced rather than changed.
    ''' </summary>
    Private Function GetPgInfo_FolderInfo(ByVal StrVal_Folder As String, _
                                          ByVal StrVal_AccountInfo As String, _
                                          ByRef ClsRef_FolderInfo As Cls_Main.CYRIBEXPgInfo_FolderInfo, _
                                          Optional ByVal BlnVal_Folder As Boolean = True) As Boolean
        Dim BlnP_Ret As Boolean = False
        Try
            ClsRef_FolderInfo = New Cls_Main.CYRIBEXPgInfo_FolderInfo
            ' Each array gets exactly one slot, and index 0 lines up across all three, which is
            ' the layout NetConnect reads by position.
            ReDim ClsRef_FolderInfo.Bln_Folders(0)
            ReDim ClsRef_FolderInfo.Str_Folders(0)
            ReDim ClsRef_FolderInfo.Str_Account_Folders(0)
            ClsRef_FolderInfo.Bln_Folders(0) = BlnVal_Folder
            ClsRef_FolderInfo.Str_Folders(0) = StrVal_Folder
            ClsRef_FolderInfo.Str_Account_Folders(0) = StrVal_AccountInfo

        Catch ex As Exception

        End Try
        Return BlnP_Ret
    End Function

#End Region

#Region "Function IsNotConnectFolder(  フォルダーがネットワークに接続していない場合True"
    ''' <summary>
    ''' Reports whether StrVal_Folder lies inside a share that NetConnect failed to connect. The
    ''' folder is upper-cased and given a trailing separator before the prefix test, matching how
    ''' failures are stored. With "X:\DATA\" recorded, "x:\data" becomes "X:\DATA\" and matches,
    ''' while "X:\DATABASE" becomes "X:\DATABASE\" and does not. With no recorded failure the list
    ''' is Nothing and the result is False. A Nothing folder throws inside the Try and also gives
    ''' False.
    ''' </summary>
    Private Function IsNotConnectFolder(ByVal StrVal_Folder As String) As Boolean
        Dim BlnP_Ret As Boolean = False
        Try
            If StrCls_NotConnectNetworkFolder Is Nothing = False Then
                Dim StrL_Folder As String

                StrL_Folder = StrVal_Folder.ToUpper & Path.DirectorySeparatorChar
                For IntL_NotConnectNetworkFolderIndex As Integer = 0 To StrCls_NotConnectNetworkFolder.Length - 1
                    If StrL_Folder.StartsWith(StrCls_NotConnectNetworkFolder(IntL_NotConnectNetworkFolderIndex)) Then
                        BlnP_Ret = True
                        Exit For
                    End If
                Next IntL_NotConnectNetworkFolderIndex

            End If
        Catch ex As Exception

        End Try
        Return BlnP_Ret
    End Function

#End Region

#Region "Function SetFileTime_AllCopyFile() 全コピーされたファイルの日付の再設定"
    ''' <summary>
    ''' Walks Cls_AllCopyList after copying and passes each entry's source path and destination
    ''' paths to CopyFileTime. Before each item, the progress count is set to the item's 1-based
    ''' position, so with 3 entries the bar reads 1, 2, 3. A stop request is checked before each
    ''' item, so entries already handled keep their result and the rest are skipped. Every list item
    ''' must be the copy-info type; any other type throws, and the Catch ends the walk.
    ''' </summary>
    Private Function SetFileTime_AllCopyFile() As Boolean
        Dim BlnP_Ret As Boolean = False
        Try
            If Cls_AllCopyList Is Nothing = False Then
                If Cls_AllCopyList.Count <> 0 Then

                    For IntL_AllCopyListIndex As Integer = 0 To Cls_AllCopyList.Count - 1
                        IntCls_ProgressMsgCount = IntL_AllCopyListIndex + 1
                        Cls_FromMsg.ProgressCount = IntCls_ProgressMsgCount
                        '中止の場合、ループから抜ける
                        If IsStop() = True Then Exit For

                        Dim ClsL_CopyInfo As CYRIBEX_COPY_FILE_INFO = CType(Cls_AllCopyList.Item(IntL_AllCopyListIndex), CYRIBEX_COPY_FILE_INFO)
                        Cls_CYRIBEXFile.CopyFileTime(ClsL_CopyInfo.Str_SourceFile, ClsL_CopyInfo.Str_DestinationFiles)
                        ClsL_CopyInfo = Nothing
                    Next IntL_AllCopyListIndex
                End If
            End If
        Catch ex As Exception

        End Try
        Return BlnP_Ret
    End Function

#End Region

#Region "Function IsDifferenceCopyStart() As Boolean 比較コピーを実行する為に足らないコントロールをチェック"
    ''' <summary>
    ''' Checks, in order, that the source folders, the destination folder, the copy folders and the
    ''' log file name needed by the comparison copy are set. It returns True only when every check
    ''' passes. On the first missing item it records the error, shows a message box only when
    ''' IsErrMsgDisp allows, and jumps to LBL_Exit with the result still False. Only presence is
    ''' checked; whether the folders exist is left to the copy steps.
    ''' </summary>
    Private Function IsDifferenceCopyStart() As Boolean
        Dim BlnP_Ret As Boolean = False
        Try
            Dim BlnL_IsOne As Boolean = False
            Dim BlnL_Ret As Boolean = True

            With ClsPub_PgInfo.Cls_DIFF
                '比較元のフォルダーが見つかっているか
                Select Case .Int_SourceStyle
                    Case CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER
                        If String.IsNullOrEmpty(.Str_SourceFolder1) = True Then
                            BlnL_Ret = False
                        End If

                    ' A folder list needs the list itself, its Str_Folders array and at least one
                    ' True entry in Bln_Folders. A list whose flags are all False fails just like
                    ' an empty one.
                    Case CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ANY_FOLDER
                        If .Cls_SourceFolders Is Nothing Then
                            BlnL_Ret = False
                        ElseIf .Cls_SourceFolders.Str_Folders Is Nothing Then
                            BlnL_Ret = False
                        Else
                            BlnL_IsOne = False
                            For IntL_Index As Integer = 0 To .Cls_SourceFolders.Bln_Folders.Length - 1
                                If .Cls_SourceFolders.Bln_Folders(IntL_Index) = True Then
                                    BlnL_IsOne = True
                                    Exit For
                                End If
                            Next
                            If BlnL_IsOne = False Then BlnL_Ret = False
                        End If

                End Select
                '比較元のフォルダーのチェック
                If BlnL_Ret = False Then
                    ' SetErrMsg runs before the display check, so the error is recorded whether or
                    ' not the message box appears.
                    SetErrMsg("比較元フォルダーが見つかりません。", True)
                    If IsErrMsgDisp() = True Then
                        CYRIBEXMsgBox("比較元フォルダーを入力してください。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, Nothing)
                    End If
                    GoTo LBL_Exit
                End If

                '比較先のフォルダーが見つかったか
                If String.IsNullOrEmpty(.Str_DestinationFolder) = False Then
                Else
                    BlnL_Ret = False
                End If

                '比較先のフォルダーのチェック
                If BlnL_Ret = False Then
                    SetErrMsg("比較先フォルダーが見つかりません。", True)
                    If IsErrMsgDisp() = True Then
                        CYRIBEXMsgBox("比較先フォルダーを入力してください。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, Nothing)
                    End If
                    GoTo LBL_Exit
                End If

                'ログのみ保存
                If .Bln_CreateLogFileOnly = False Then
                    'コピーフォルダーが見つかったか
                    Select Case .Int_CopyFolderAnyStyle
                        ' Copy folders are required only when files will actually be copied; with
                        ' log-only output this whole block is skipped. An Int_CopyFolderAnyStyle
                        ' other than the two listed styles passes without any check.
                        Case CYRIBEX_DIFFERENCE_COPY_FOLDER_STYLE.STYLE_ONE_FOLDER 'コピー先フォルダーを1つにする
                            Select Case .Int_EqualCopyStyle
                                Case CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER '比較元、比較先にコピー 1フォルダー
                                    If String.IsNullOrEmpty(.Str_CopyFolder1) = False Then
                                    Else
                                        BlnL_Ret = False
                                    End If

                                Case CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ANY_FOLDER '比較元、比較先にコピー 任意のフォルダー
                                    If .Cls_CopySourceFolders Is Nothing Then
                                        BlnL_Ret = False
                                    ElseIf .Cls_CopySourceFolders.Str_Folders Is Nothing Then
                                        BlnL_Ret = False
                                    Else
                                        BlnL_IsOne = False
                                        For IntL_Index As Integer = 0 To .Cls_CopySourceFolders.Bln_Folders.Length - 1
                                            If .Cls_CopySourceFolders.Bln_Folders(IntL_Index) = True Then
                                                BlnL_IsOne = True
                                                Exit For
                                            End If
                                        Next
                                        If BlnL_IsOne = False Then BlnL_Ret = False
                                    End If
                            End Select
                            'コピー先フォルダーのチェック
                            If BlnL_Ret = False Then
                                SetErrMsg("コピー先フォルダーが見つかりません。", True)
                                If IsErrMsgDisp() = True Then
                                    CYRIBEXMsgBox("コピー先フォルダーを入力してください。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, Nothing)
                                End If
                                GoTo LBL_Exit
                            End If

                        ' In divide style both copy folders are required, and each missing one
                        ' gets its own message.
                        Case CYRIBEX_DIFFERENCE_COPY_FOLDER_STYLE.STYLE_DIVIDE_FOLDER '比較元、比較先を分けてコピー
                            '比較元もう1台比較先フォルダー  
                            If String.IsNullOrEmpty(.Str_DevideCopyFolder1) = False Then
                            Else
                                SetErrMsg("比較元のコピー先フォルダーが見つかりません。", True)
                                If IsErrMsgDisp() = True Then
                                    CYRIBEXMsgBox("比較元のコピー先フォルダーを入力してください。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, Nothing)
                                End If
                                GoTo LBL_Exit
                            End If

                            '比較先用写し先フォルダー
                            If String.IsNullOrEmpty(.Str_DevideCopyFolder2) = False Then
                            Else
                                SetErrMsg("比較先のコピー先フォルダーが見つかりません。", True)
                                If IsErrMsgDisp() = True Then
                                    CYRIBEXMsgBox("比較先のコピー先フォルダーを入力してください。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, Nothing)
                                End If
                                GoTo LBL_Exit
                            End If

                    End Select
                End If

                ' With log-only output a log file is needed, unless Bln_AutoCreateLogFileName lets
                ' the name be built later. An empty Str_LogFile with automatic naming therefore
                ' still passes.
                If .Bln_CreateLogFileOnly = True Then 'ログのみファイルを作成
                    If String.IsNullOrEmpty(.Str_LogFile) = True AndAlso .Bln_AutoCreateLogFileName = False Then
                        SetErrMsg("ログファイルが指定されていません。", True)
                        If IsErrMsgDisp() = True Then
                            CYRIBEXMsgBox("ログファイルが指定されていません。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, Nothing)
                        End If
                        GoTo LBL_Exit
                    End If
                End If
            End With
            ' Reached only when no check jumped to LBL_Exit.
            BlnP_Ret = True

' The label sits inside the Try, so each GoTo skips the True assignment and returns False. An
' exception also returns False.
LBL_Exit:
        Catch ex As Exception

        End Try
        Return BlnP_Ret
    End Function

#End Region

#Region "Function DifferenceCopy() As Boolean 比較コピーの実行"
    ''' <summary>
    ''' Runs the comparison copy as numbered steps in IntL_Stype, one step per loop pass, from the
    ''' destination check through listing, matching, copying and the final folder step. Any step
    ''' that returns False ends the loop with the result False, and so does a stop request after any
    ''' step. True is returned only when the counter passes the last step. The log file is closed
    ''' before starting and again in Finally, so an earlier log is not left open and this run's log
    ''' is closed on every exit path.
    ''' </summary>
    Private Function DifferenceCopy() As Boolean
        Dim BlnP_Ret As Boolean = False
        Dim BlnL_Ret As Boolean = True
        ' Handed from step 1 to step 2. Step 1 ends the run when GetSourceFolder returns Nothing,
        ' so step 2 gets Nothing only if that check is changed.
        Dim StrA_SourceFolders() As String = Nothing 'Nothing この場合  rootフォルダーから選択実行の場合示している
        Try
            'ログファイルがある場合閉じる
            Dispose_LogFile()
            '日付のフォルダーが必要な場合作成する
            Dim StrL_LogFile As String = GetLogFileName(StrCls_DateTimeFolder)
            ' An empty log name is allowed for a normal copy, which then runs with no log file.
            ' With log-only output there is nothing else to produce, so the run stops with a
            ' message.
            If String.IsNullOrEmpty(StrL_LogFile) Then
                If ClsPub_PgInfo.Cls_DIFF.Bln_CreateLogFileOnly = False Then
                Else
                    If IsErrMsgDisp() = True Then CYRIBEXMsgBox("ログファイル名が指定されていません。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, Nothing)
                    GoTo LBL_exit
                End If
            Else
                ' The log writer is opened with the encoding from the settings and CR LF line
                ' ends. It stays in Cls_LogFile for the WriteLogFile calls in steps 3 and 7 until
                ' Dispose_LogFile closes it.
                Cls_LogFile = New CYRIBEXFile.CYRIBEXTextFile
                Cls_LogFile.Open_SWFile(StrL_LogFile, ClsPub_PgInfo.Cls_DIFF.Enc_LogEncodeing, vbCrLf)
            End If

            ' The equal-file counter and the ordered list of top source folders are reset here
            ' because the step methods add to them during the run.
            IntCls_EqualFileCount = 0
            If Cls_SourceFirstFolder Is Nothing Then Cls_SourceFirstFolder = New ArrayList
            Cls_SourceFirstFolder.Clear()

            Dim IntL_Stype As Integer = 0

            ' Each pass runs exactly one step and then increments IntL_Stype. A new step therefore
            ' needs its own Case, with the numbers after it shifted up.
            Do
                ' The progress count is reset to 0 and the bar is shown at the start of every
                ' step, so each step's progress starts from zero.
                IntCls_ProgressMsgCount = 0
                Cls_FromMsg.ProgressCount = IntCls_ProgressMsgCount
                Cls_FromMsg.ProgressVisible = True


                Select Case IntL_Stype

                    ' Step 0 can end the run on the destination settings before any folder is
                    ' read.
                    Case 0
                        'コピー先フォルダーの設定確認
                        SetFormMsg("コピー先フォルダーの確認...", CYRIBEX_PG_FromMsg_Style.FFMsg)
                        If IsOk_DifferenceDestinationFolder() = False Then Exit Do
                    Case 1
                        '比較元フォルダーの抽出 選択/全て
                        SetFormMsg("比較元フォルダーの確認...", CYRIBEX_PG_FromMsg_Style.FFMsg)
                        ' GetSourceFolder also fills Cls_SourceFirstFolder. A Nothing result means
                        ' no source folder exists or is reachable.
                        StrA_SourceFolders = GetSourceFolder()
                        If StrA_SourceFolders Is Nothing Then Exit Do
                    Case 2
                        '比較元ファイル、フォルダー一覧取得
                        SetFormMsg("比較元ファイル、フォルダーの抽出...", CYRIBEX_PG_FromMsg_Style.FFMsg)
                        If GetSourceFile(StrA_SourceFolders) = False Then Exit Do
                    Case 3
                        '比較元ファイル、フォルダー一覧取得完了
                        WriteLogFile(CYRIBEX_PG_LOG_WRITE_STYLE.STYLE_START_INFO, Nothing)

                        SetFormMsg("比較先フォルダーの取得...", CYRIBEX_PG_FromMsg_Style.FFMsg)
                        ' The destination is checked against the failed-share list first. A
                        ' destination on an unconnected share stops the run here without any
                        ' further listing.
                        If IsNotConnectFolder(ClsPub_PgInfo.Cls_DIFF.Str_DestinationFolder) = True Then Exit Do
                        If GetDestinationFolderList(ClsPub_PgInfo.Cls_DIFF.Str_DestinationFolder, ClsPub_PgInfo.Cls_DIFF.Bln_DestinationSubFolder) = False Then Exit Do
                    Case 4
                        '比較先フォルダーリスト作成
                        SetFormMsg("比較先ファイルの取得...", CYRIBEX_PG_FromMsg_Style.FFMsg)
                        If GetDestinationFileList() = False Then Exit Do
                    Case 5
                        '比較元、比較先ファイルの整理
                        SetFormMsg("比較元、比較先の整理...", CYRIBEX_PG_FromMsg_Style.FFMsg)
                        If CheckSoruceDestinationList() = False Then Exit Do
                    Case 6
                        'コピー先フォルダーの選択
                        SetFormMsg("比較＆コピーリストの取得...", CYRIBEX_PG_FromMsg_Style.FFMsg)
                        If ComparerAndGetCopyList() = False Then Exit Do
                    Case 7
                        'ファイルのコピー
                        WriteLogFile(CYRIBEX_PG_LOG_WRITE_STYLE.STYLE_ITEM_EXPLANATION_INFO, Nothing)

                        SetFormMsg("ファイルのコピー中...", CYRIBEX_PG_FromMsg_Style.FFMsg)
                        If DifferenceFileCopy() = False Then Exit Do
                    ' Step 8 has no failure exit. With log-only output no file was copied, so file
                    ' times are left alone.
                    Case 8
                        'ログファイル作成のみの場合、コピーした日付の変更をしないから
                        Select Case ClsPub_PgInfo.Cls_DIFF.Bln_CreateLogFileOnly
                            Case False
                                SetFormMsg("ファイル日付の再設定中...", CYRIBEX_PG_FromMsg_Style.FFMsg)
                                '全コピー数の再設定
                                SetFileTime_AllCopyFile()
                            Case True
                        End Select
                    Case 9
                        SetFormMsg("フォルダーの調整中...", CYRIBEX_PG_FromMsg_Style.FFMsg)
                        If DeifferenceFolderArrangement() = False Then Exit Do
                    ' Any value past the last step means every step finished, which is the only
                    ' way the result becomes True.
                    Case Else
                        BlnP_Ret = True
                        Exit Do
                End Select
                ' A stop request is checked here only between steps, so a running step finishes
                ' unless it checks IsStop itself, as SetFileTime_AllCopyFile does.
                If IsStop() = True Then Exit Do
                IntL_Stype += 1
            Loop

' The GoTo from the log-name check lands here with the result False, and Finally still closes the
' log.
LBL_exit:
        Catch ex As Exception

        Finally
            Dispose_LogFile() 'ログファイルがある場合閉じる
        End Try
        Return BlnP_Ret
    End Function

    ''' <summary>
    ''' Builds the array of source folder paths for the comparison. It also fills
    ''' Cls_SourceFirstFolder with one entry per top source folder, tagged by Int_No: 0 for the
    ''' single source folder, 1 for folders picked from the list, and 2 for subfolders found under
    ''' the copy folder. Folders on shares that NetConnect failed to connect are left out. The
    ''' returned array holds only paths that IsFolder confirms, in the order they were gathered, and
    ''' is Nothing when none remain.
    ''' </summary>
    Private Function GetSourceFolder() As String()
        Dim StrAP_Folder() As String = Nothing
        Dim ArrListL_OneCheckFolders As ArrayList = Nothing '同じフォルダーを除外
        Dim ArrListL_SubFolders As ArrayList = Nothing
        Try
            ' ArrListL_OneCheckFolders collects candidate paths in order. ArrListL_SubFolders
            ' holds subfolder paths so they can be sorted before they are appended to the
            ' candidates.
            ArrListL_OneCheckFolders = New ArrayList
            ArrListL_SubFolders = New ArrayList

            Using CYRIBEXFileL As New CYRIBEXFile
                '該当フォルダー一覧取得
                Select Case ClsPub_PgInfo.Cls_DIFF.Int_SourceStyle
                    Case CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER
                        'ルートを含むか
                        If String.IsNullOrEmpty(ClsPub_PgInfo.Cls_DIFF.Str_SourceFolder1) = False Then
                            ' A source on an unconnected share is skipped without an error. If no
                            ' subfolders are added later, the result is Nothing and the caller
                            ' stops at step 1.
                            If IsNotConnectFolder(ClsPub_PgInfo.Cls_DIFF.Str_SourceFolder1) = False Then
                                '比較元フォルダー最上位フォルダーを作成 Nothing無し
                                Dim ClsL_SourceFirstFolder As CYRIBEX_FileFolder_Item_Info
                                ClsL_SourceFirstFolder = New CYRIBEX_FileFolder_Item_Info
                                ClsL_SourceFirstFolder.Int_SourceStyle = CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE
                                ClsL_SourceFirstFolder.SourcePath = ClsPub_PgInfo.Cls_DIFF.Str_SourceFolder1
                                ClsL_SourceFirstFolder.Int_No = 0
                                Cls_SourceFirstFolder.Add(ClsL_SourceFirstFolder)

                                ArrListL_OneCheckFolders.Add(ClsPub_PgInfo.Cls_DIFF.Str_SourceFolder1)
                            End If
                        End If
                    Case CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ANY_FOLDER
                        If ClsPub_PgInfo.Cls_DIFF.Cls_SourceFolders Is Nothing = False Then
                            If ClsPub_PgInfo.Cls_DIFF.Cls_SourceFolders.Str_Folders Is Nothing = False Then
                                For IntL_Folder As Integer = 0 To ClsPub_PgInfo.Cls_DIFF.Cls_SourceFolders.Str_Folders.Length - 1
                                    ' Only entries whose Bln_Folders flag is set are used.
                                    ' Bln_Folders must be at least as long as Str_Folders;
                                    ' otherwise the indexing throws, the Catch runs and the
                                    ' function returns Nothing.
                                    If ClsPub_PgInfo.Cls_DIFF.Cls_SourceFolders.Bln_Folders(IntL_Folder) = True Then
                                        If IsNotConnectFolder(ClsPub_PgInfo.Cls_DIFF.Cls_SourceFolders.Str_Folders(IntL_Folder)) = False Then
                                            '比較元フォルダー最上位フォルダーを作成 Nothing無し
                                            Dim ClsL_SourceFirstFolder As CYRIBEX_FileFolder_Item_Info
                                            ClsL_SourceFirstFolder = New CYRIBEX_FileFolder_Item_Info
                                            ClsL_SourceFirstFolder.Int_SourceStyle = CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE
                                            ClsL_SourceFirstFolder.SourcePath = ClsPub_PgInfo.Cls_DIFF.Cls_SourceFolders.Str_Folders(IntL_Folder)
                                            ClsL_SourceFirstFolder.Int_No = 1
                                            Cls_SourceFirstFolder.Add(ClsL_SourceFirstFolder)

                                            ArrListL_OneCheckFolders.Add(ClsPub_PgInfo.Cls_DIFF.Cls_SourceFolders.Str_Folders(IntL_Folder))
                                            If BlnPub_SampleProgram = False Or DatePub_RegkeyDate <> DatePub_OkProgramDate AndAlso ArrListL_OneCheckFolders.Count >= 2 Then Exit For
                                        End If
                                    End If

                                Next IntL_Folder
                            End If
                        End If
                End Select
                '比較元のフォルダーのコピー先にコピーチェックの場合の処理
                'また、１フォルダーしか選択できないので、すべてを実行した場合は、Nothihgを返しているので、コピーの可能性は無し
                If IsStop() = False Then
                    ' When Bln_Copy_CopyResultSetSource is set, Int_CopyFolderAnyStyle is 0 and
                    ' Int_Copy_CopyDestinationStyle is 0, the subfolders of the copy folder are
                    ' added as source folders as well.
                    If ClsPub_PgInfo.Cls_DIFF.Bln_Copy_CopyResultSetSource = True Then

                        'コピー先のフォルダーが比較元フォルダー 1フォルダー
                        'Str_CopyFolder1からコピー先指定を判断
                        If ClsPub_PgInfo.Cls_DIFF.Int_CopyFolderAnyStyle = 0 Then '該当のフォルダー

                            'コピー先指定は、すべて同じフォルダーの場合のコピー先のチェックの場合、
                            'STYLE_SOURCE 比較元フォルダー 任意のフォルダー
                            'STYLE_DESTINATION 比較先フォルダー 1フォルダー
                            If ClsPub_PgInfo.Cls_DIFF.Int_Copy_CopyDestinationStyle = 0 Then

                                Dim StrL_CopyFolder As String = Nothing

                                'コピー先指定は、すべて同じフォルダーの場合のコピー先
                                '比較元にコピー先フォルダーと、比較先にコピー先フォルダーの場合
                                Select Case ClsPub_PgInfo.Cls_DIFF.Int_EqualCopyStyle
                                    Case CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER '比較元にコピー 1フォルダー
                                        If String.IsNullOrEmpty(ClsPub_PgInfo.Cls_DIFF.Str_CopyFolder1) = False Then StrL_CopyFolder = ClsPub_PgInfo.Cls_DIFF.Str_CopyFolder1
                                    Case CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ANY_FOLDER '比較元にコピー 任意のフォルダー
                                        If ClsPub_PgInfo.Cls_DIFF.Cls_CopySourceFolders Is Nothing = False Then
                                            If ClsPub_PgInfo.Cls_DIFF.Cls_CopySourceFolders.Str_Folders Is Nothing = False Then
                                                ' From a copy-folder list only the first path is
                                                ' taken, whatever its Bln_Folders flag. An empty
                                                ' Str_Folders array throws here, and the function
                                                ' returns Nothing.
                                                StrL_CopyFolder = ClsPub_PgInfo.Cls_DIFF.Cls_CopySourceFolders.Str_Folders(0)
                                            End If
                                        End If
                                End Select

                                If String.IsNullOrEmpty(StrL_CopyFolder) = False Then
                                    If IsNotConnectFolder(StrL_CopyFolder) = False Then
                                        ' The copy folder must already exist; otherwise no
                                        ' subfolders are added and only the earlier candidates go
                                        ' on.
                                        If CYRIBEXFileL.IsFolder(StrL_CopyFolder) = True Then

                                            Using CYRIBEXFileL2 As New CYRIBEXFile
                                                CYRIBEXFileL2.GetFolderList_SubFolderClassNoCheck = True
                                                CYRIBEXFileL2.GetFolderList_SubFolderClassNo = 0

                                                If CYRIBEXFileL2.GetFolderList(StrL_CopyFolder, _
                                                                          False, _
                                                                          CType(0, IO.FileAttributes), _
                                                                          CType(0, IO.FileAttributes), _
                                                                          True, _
                                                                          Nothing, _
                                                                          Nothing, _
                                                                          Nothing, _
                                                                          True, _
                                                                          False, _
                                                                          New CYRIBEXFile.FileListEventHandler(AddressOf OneSearchFile_Events)) = False Then
                                                Else
                                                    ' The found folders are read from Cls_FolderInfo
                                                    ' only after GetFolderList returns True. A False
                                                    ' result adds no subfolders.
                                                    If CYRIBEXFileL2.Cls_FolderInfo Is Nothing = False Then
                                                        '比較元フォルダーのフォルダー一覧取得 
                                                        For IntL_FolderIndex As Integer = 0 To CYRIBEXFileL2.Cls_FolderInfo.Count - 1
                                                            Dim ClsL_FolderInfo As CYRIBEXFile.CYRIBEXFileInfo = CType(CYRIBEXFileL2.Cls_FolderInfo.Item(IntL_FolderIndex), CYRIBEXFile.CYRIBEXFileInfo)

                                                            ArrListL_SubFolders.Add(ClsL_FolderInfo.FullPath)
                                                            '比較元フォルダー最上位フォルダーを作成 Nothing無し
                                                            Dim ClsL_SourceFirstFolder As CYRIBEX_FileFolder_Item_Info
                                                            ClsL_SourceFirstFolder = New CYRIBEX_FileFolder_Item_Info
                                                            ClsL_SourceFirstFolder.Int_SourceStyle = CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE
                                                            ClsL_SourceFirstFolder.SourcePath = ClsL_FolderInfo.FullPath
                                                            ' Subfolders enter Cls_SourceFirstFolder in listing
                                                            ' order, while the path list is sorted below, so the
                                                            ' two orders can differ.
                                                            ClsL_SourceFirstFolder.Int_No = 2
                                                            Cls_SourceFirstFolder.Add(ClsL_SourceFirstFolder)
                                                            ' DoEvents lets the form keep handling messages
                                                            ' while many subfolders are recorded.
                                                            Application.DoEvents()
                                                        Next IntL_FolderIndex
                                                    End If
                                                End If
                                            End Using
                                            ' ArrayList.Sort uses the default comparer, so the
                                            ' subfolders join the candidates in sorted string
                                            ' order, after the folders gathered earlier.
                                            ArrListL_SubFolders.Sort()
                                            For IntL_FolderIndex As Integer = 0 To ArrListL_SubFolders.Count - 1
                                                ArrListL_OneCheckFolders.Add(ArrListL_SubFolders.Item(IntL_FolderIndex))
                                                If IsStop() = True Then Exit For
                                            Next IntL_FolderIndex

                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                '全てのフォルダー選択及びフォルダーが無い場合、ArrayListは0
                If ArrListL_OneCheckFolders.Count <> 0 Then
                    For IntL_FolderIndex As Integer = 0 To ArrListL_OneCheckFolders.Count - 1
                        ' Candidates that are not existing folders are dropped here, so a
                        ' configured but missing source folder does not reach the later steps.
                        ' PreserveAddIndex grows the result by one slot for each path that is
                        ' kept.
                        If CYRIBEXFileL.IsFolder(ArrListL_OneCheckFolders.Item(IntL_FolderIndex)) = True Then
                            Dim IntL_FolderArrIndex As Integer
                            IntL_FolderArrIndex = PreserveAddIndex(StrAP_Folder)
                            StrAP_Folder(IntL_FolderArrIndex) = CType(ArrListL_OneCheckFolders.Item(IntL_FolderIndex), String)
                        End If
                        ' A stop request returns only the paths kept so far; DifferenceCopy then
                        ' stops on its own IsStop check after this step.
                        If IsStop() = True Then Exit For
                    Next
                End If
            End Using
        Catch ex As Exception

        Finally
            ' The temporary lists are cleared in Finally, so they are released on every exit,
            ' including after an exception.
            If ArrListL_OneCheckFolders Is Nothing = False Then
                ArrListL_OneCheckFolders.Clear()
                ArrListL_OneCheckFolders = Nothing
            End If
            If ArrListL_SubFolders Is Nothing = False Then
                ArrListL_SubFolders.Clear()
                ArrListL_SubFolders = Nothing
            End If
        End Try
        Return StrAP_Folder
    End Function

#End Region

End Class
