' Builds the in-memory picture of a mirror job's destination and pairs it with the source folders
' before comparison. Mirror_GetDestinationAndSocureInfo runs the destination step on a background
' delegate. That step either parses a saved mirror information file or scans with a CYRIBEXMirror
' work object, and the form stays responsive through DoEvents until both it and the source-side
' call have ended. The results go into the shared fields Cls_MirrorInfo and
' Cls_MirrorInfoFolderList. The file reader produces a flat list of folders tagged with level
' numbers, and Mirror_GetDestinationAndSocureInfo_ReadFile_SetList nests each folder under its
' parent. Mirror_GetDestinationAndSocureInfo_Sub then pairs destination folders with source
' folders by their path below the root. Each loop polls IsStop so a stop request ends the work
' early.
Imports System.IO
Imports System.IO.Path

''' <summary>
''' メインフォーム
''' </summary>
Partial Public Class Form1
    Inherits Form

#Region "【 DELEGATE DECLARE 】"


#End Region 'Delegate 宣言

#Region "【 MEMBER LIST 】"

#End Region 'メンバリスト

#Region "【 MEMBER DECLARE 】"

#End Region 'メンバの宣言

#Region "【 FORM CONSTRUCTION INITIALIZATION AND TERMINATION 】"

#End Region 'コンストラクタ / 初期化 / 終端

#Region "【 FORM PROPERTIES 】"

#End Region 'プロパティ

#Region "【 PUBLIC METHODS MODULE 】"

#End Region 'パブリックメソッドモジュール

#Region "【 PRIVATE METH モジュール 】"

    ''' <summary>
    ''' ミラー情報作成処理での、ミラー元、ミラー先の情報取得で１ファイル分の処理が完了する場合に呼ばれるイベントメソッド
    ''' </summary>
    ''' <param name="sender">呼出元</param>
    ''' <param name="e">イベントパラメータークラスのインターフェース</param>
    Private Sub SetOneFolderFileInfoEventHandler(sender As Object, ByRef e As CYRIBEXMirror.CYRIBEXMirrorEventArgs)
        ' Any exception in the count or display update is caught and dropped, so it never reaches
        ' the object that raised the event.
        Try
            ' On the scan path this count starts from the zero set in
            ' Mirror_GetDestinationAndSocureInfo. Once the scan ends without a stop, the count is
            ' copied into IntCls_Mirror_TotalFileCount.
            Me.IntCls_Mirror_FileCount += 1
            Me.SetFormMsg(Me.IntCls_Mirror_FileCount.ToString(), CYRIBEX_PG_FromMsg_Style.FileCount)
            ' e is passed ByRef, so setting MirrorStop here is how a stop request on the form is
            ' handed back to the code that raised the event.
            If Me.IsStop Then

                e.MirrorStop = True
            End If
        Catch ClsEx As Exception

        End Try
    End Sub

    ''' <summary>
    ''' ミラー先とミラー元の情報取得
    ''' </summary>
    ''' <returns>boolean</returns>
    Private Function Mirror_GetDestinationAndSocureInfo() As Boolean
        ' Returns True only when the destination step and the follow-up matching step both
        ' complete with no stop request; a stop or any exception leaves it False. ClsWork is
        ' created only on the scan path and is disposed in Finally on every path.
        Dim BlnRet As Boolean = False, ClsWork As CYRIBEXMirror = Nothing
        Try
            Dim StrMirrorInfoTmp As String = Nothing
            ' Earlier results are released first, so after a stop on the scan path the shared
            ' fields stay Nothing rather than keeping a previous run's data.
            If Cls_MirrorInfo IsNot Nothing Then

                Cls_MirrorInfo.Dispose()
                Cls_MirrorInfo = Nothing
            End If

            If Cls_MirrorInfoFolderList IsNot Nothing Then

                Cls_MirrorInfoFolderList.Clear()
                Cls_MirrorInfoFolderList = Nothing
            End If

            ' ミラー情報ファイル名称を設定
            StrMirrorInfoTmp = Me.Mirror_Copy_GetInfoFileName(True)

            Dim BlnFileRun As Boolean = False

            ' ミラー情報ファイルがミラー先に存在し、ファイルコンペアが設定されている場合
            If Me.Cls_CYRIBEXFile.IsFile(StrMirrorInfoTmp) AndAlso ClsPub_PgInfo.Cls_Mirror.Bln_CheckBeforeCopyInfo Then

                ' ミラー情報を取得するデリゲートとCallBack関数を設定
                Cls_Mirror_GetDestinationInfoReadFileDelegate = AddressOf Me.Mirror_GetDestinationInfo_ReadFile
                ' BeginInvoke runs the delegate on a thread-pool thread and returns at once; the
                ' IAsyncResult kept in the shared field is what IsInvokeEnd polls below.
                Cls_MirrorDestinationIAsyncResult = DirectCast(Cls_Mirror_GetDestinationInfoReadFileDelegate.BeginInvoke(StrMirrorInfoTmp, Nothing, Nothing),
                                                           IAsyncResult)
                BlnFileRun = True
            Else
                ' The counters are zeroed only on the scan path, so the file-count event handler
                ' counts this scan from zero.
                ClsWork = New CYRIBEXMirror()
                Me.IntCls_Mirror_FolderCount = 0
                Me.IntCls_Mirror_FileCount = 0
                Me.SetFormMsg("ミラー先の検索...", CYRIBEX_PG_FromMsg_Style.FFMsg)

                ' ミラー情報を取得するデリゲートとCallBack関数を設定
                Cls_Mirror_GetDestinationInfoGetFileDelegate = AddressOf Me.Mirror_GetDestinationInfo_GetFile
                ' The work object is handed to the scanning delegate, and the same instance is
                ' passed to IsInvokeEnd below and read after the wait.
                Cls_MirrorDestinationIAsyncResult = DirectCast(Cls_Mirror_GetDestinationInfoGetFileDelegate.BeginInvoke(
                                                            ClsWork, Nothing, Nothing), IAsyncResult)
            End If

            ' The loop first waits for the source-side call tracked by Cls_MirrorIAsyncResult and
            ' tests the destination call only after that one has ended. It therefore exits only
            ' when both have completed, and DoEvents keeps the form responsive while the UI thread
            ' waits.
            Dim BlnEnd As Boolean
            Do
                System.Windows.Forms.Application.DoEvents()
                BlnEnd = Me.IsInvokeEnd(Cls_MirrorIAsyncResult, Cls_Mirror_GetSourceInfoDelegate, Nothing)

                If BlnEnd Then
                    If BlnFileRun Then
                        BlnEnd = Me.IsInvokeEnd(Cls_MirrorDestinationIAsyncResult,
                                                Cls_Mirror_GetDestinationInfoReadFileDelegate, Nothing)
                    Else
                        'ミラー情報ファイルが存在しないかミラー先にない場合
                        BlnEnd = Me.IsInvokeEnd(Cls_MirrorDestinationIAsyncResult,
                                                Cls_Mirror_GetDestinationInfoGetFileDelegate, ClsWork)
                    End If
                End If
            Loop While Not BlnEnd

            ' After a stop nothing is taken over from ClsWork and the matching step is not
            ' started.
            If Not Me.IsStop Then
                If Not BlnFileRun Then
                    ' On the scan path the total is the number of files counted by the event
                    ' handler. The mirror information and folder list are taken from the work
                    ' object here, before Finally disposes it.
                    Me.IntCls_Mirror_TotalFileCount = Me.IntCls_Mirror_FileCount
                    Cls_MirrorInfo = ClsWork.MirrorInfo
                    Cls_MirrorInfoFolderList = ClsWork.FolderList
                End If

                ' ファイルカウント数が総数より大きい場合の調整
                If IntCls_Mirror_TotalFileCount < IntCls_Mirror_FileCountBk Then
                    ' The total is never left below IntCls_Mirror_FileCountBk; for example, a
                    ' total of 80 with IntCls_Mirror_FileCountBk at 95 becomes 95.
                    Me.IntCls_Mirror_TotalFileCount = Me.IntCls_Mirror_FileCountBk
                End If

                ' ミラー処理にある不備を行う
                Cls_Mirror_GetDestinationAndSocureInfoSubDelegate = AddressOf Me.Mirror_GetDestinationAndSocureInfo_Sub
                ' The matching step also runs through a delegate on a background thread and is
                ' awaited with the same DoEvents polling.
                Cls_MirrorIAsyncResultSub = DirectCast(Cls_Mirror_GetDestinationAndSocureInfoSubDelegate.BeginInvoke(Nothing, Nothing), IAsyncResult)

                Do
                    System.Windows.Forms.Application.DoEvents()
                Loop While Not Me.IsInvokeEnd(Cls_MirrorIAsyncResultSub, Cls_Mirror_GetDestinationAndSocureInfoSubDelegate, Nothing)

                ' A stop raised during the matching step still makes the result False, even though
                ' the destination information has already been stored.
                If Not Me.IsStop Then
                    BlnRet = True
                End If
            End If

        Catch ClsEx As Exception
        Finally

            If ClsWork IsNot Nothing Then
                ClsWork.Dispose()
                ClsWork = Nothing
            End If
        End Try

        Return BlnRet
    End Function

    ''' <summary>
    ''' ミラー先とミラー元の情報取得の追加のサブ処理
    ''' </summary>
    ''' <returns></returns>
    Private Function Mirror_GetDestinationAndSocureInfo_Sub() As Boolean
        ' Returns True whenever no exception occurs, including for an empty folder list or a stop
        ' request, so the caller checks IsStop itself.
        Dim BlnRet As Boolean = False
        Try
            Dim BlnFirst As Boolean = True

            ' フォルダー情報がある場合
            ' ミラー処理でソース中にあり先の中にない場合をチェック
            If Cls_MirrorInfoFolderList IsNot Nothing AndAlso 0 <> Cls_MirrorInfoFolderList.Count Then

                ' ミラー先候補の情報を取得
                If Not Me.IsStop Then

                    '' ミラー元に一階層目を持つ場合
                    Dim StrCmpFromTmp As String = Me.Cls_CYRIBEXFile.AddLastDirectorySeparatorChar(Cls_Mirror.MirrorInfo.Str_RootFolder.ToUpper)

                    '' ミラー先に一階層目を持つ場合
                    Dim StrCmpDestinationTmp As String = Me.Cls_CYRIBEXFile.AddLastDirectorySeparatorChar(ClsPub_PgInfo.Cls_Mirror.Str_DestinationFolder)

                    Dim ClsInfo As New CYRIBEX_MIRROR_CHECKANDSETFILEINFO()

                    ' When the list comes from the info file reader, entry 0 is the first folder
                    ' line, the level-0 root. Its key No, the upper-case full path, replaces the
                    ' configured destination folder as the destination prefix.
                    Dim ClsItemSort As CYRIBEXSort.Item_StringSort = CType(Cls_MirrorInfoFolderList(0), CYRIBEXSort.Item_StringSort)
                    Dim ClsItemFrom As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM = Nothing

                    ' The two roots are compared first, the source root's files against the
                    ' destination root's files. The root entry is then removed so the loops below
                    ' see only sub-folders.
                    If BlnFirst Then
                        BlnFirst = False
                        ''ミラー元の第一階層 （BaseFolder）
                        ClsItemFrom = CType(CType(ClsItemSort.Data, CYRIBEXMirror.CYRIBEX_MIRROR_FOLDER_INFO).Obj_Object,
                                            CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM)
                        StrCmpDestinationTmp = Me.Cls_CYRIBEXFile.AddLastDirectorySeparatorChar(ClsItemSort.No)

                        Me.Mirror_GetDestinationAndSocureInfo_CheckAndSetFileInfo(ClsInfo, StrCmpFromTmp, Cls_Mirror.MirrorInfo.Cls_FileInfo,
                                                                              StrCmpDestinationTmp, ClsItemFrom.Cls_FileInfo)
                        Cls_MirrorInfoFolderList.RemoveAt(0)
                    End If

                    ' CtrlTextExecファイルからのミラーフォルダをサーチ
                    ClsInfo.Int_Loop1Max = Cls_Mirror.FolderList.Count

                    For Idx As Integer = 0 To Cls_Mirror.FolderList.Count - 1
                        ClsInfo.Int_Loop1 = Idx + 1

                        If Me.IsStop Then
                            Exit For
                        End If
                        ' ミラー元の第一階層（BaseFolder）
                        Dim ClsItemSortTmp As CYRIBEXSort.Item_StringSort = CType(Cls_Mirror.FolderList(Idx),
                                                                              CYRIBEXSort.Item_StringSort)
                        ' Both sides are reduced with CheckAndCutRootFolder against their own root
                        ' prefix, and a pair is compared only when the two results are equal
                        ' strings.
                        Dim StrCmpFromTmpChild As String = Me.Cls_CYRIBEXFile.CheckAndCutRootFolder(ClsItemSortTmp.No,
                                                                                            StrCmpFromTmp)

                        ' The inner limit is read again for each source folder because every match
                        ' shrinks the list.
                        ClsInfo.Int_Loop2Max = Cls_MirrorInfoFolderList.Count

                        For Idx2 As Integer = 0 To Cls_MirrorInfoFolderList.Count - 1
                            ClsItemSort = CType(Cls_MirrorInfoFolderList(Idx2), CYRIBEXSort.Item_StringSort)
                            Dim StrCmpDestinationTmpChild As String = Me.Cls_CYRIBEXFile.CheckAndCutRootFolder(ClsItemSort.No,
                                                                                                StrCmpDestinationTmp)
                            ' Only the first equal destination entry is used. Removing it keeps a
                            ' later source folder from pairing with the same destination folder,
                            ' and the Exit For right after the removal keeps the loop from reading
                            ' past the shortened list.
                            If StrCmpFromTmpChild = StrCmpDestinationTmpChild Then
                                Dim ClsItemFromNext As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM = CType(
                                    CType(ClsItemSortTmp.Data, CYRIBEXMirror.CYRIBEX_MIRROR_FOLDER_INFO).Obj_Object,
                                    CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM)
                                Dim ClsItemDstNext As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM = CType(
                                    CType(ClsItemSort.Data, CYRIBEXMirror.CYRIBEX_MIRROR_FOLDER_INFO).Obj_Object,
                                    CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM)

                                ClsInfo.Int_Loop2 = Idx2 + 1

                                ' The two root prefixes stay the same for every pair; only the two
                                ' file arrays change from call to call.
                                Me.Mirror_GetDestinationAndSocureInfo_CheckAndSetFileInfo(ClsInfo, StrCmpFromTmp, ClsItemFromNext.Cls_FileInfo,
                                                                                      StrCmpDestinationTmp,
                                                                                      ClsItemDstNext.Cls_FileInfo)
                                Cls_MirrorInfoFolderList.RemoveAt(Idx2)
                                Exit For
                            End If
                        Next
                    Next
                End If
            End If
            BlnRet = True
        Catch ClsEx As Exception
        End Try
        Return BlnRet
    End Function
    ''' <summary>
    ''' ミラー先の情報をミラー情報ファイルから情報取得
    ''' </summary>
    ''' <param name="StrVal_FileName">ミラー情報ファイル名称</param>
    ''' <returns>boolean</returns>
    Private Function Mirror_GetDestinationAndSocureInfo_ReadFile(ByVal StrVal_FileName As String) As Boolean
        ' Returns True after a complete parse, and also for an empty file, where no line is parsed
        ' and Cls_MirrorInfo is not assigned. A stop during parsing or any exception returns
        ' False.
        Dim BlnRet As Boolean = False
        Try
            Dim StrlwkDstReadData() As String = Nothing
            Me.SetFormMsg("ミラー情報の読込...", CYRIBEX_PG_FromMsg_Style.FFMsg)
            Me.SetFormMsg("読込数：", CYRIBEX_PG_FromMsg_Style.Lbl_Folder_01)
            Me.SetFormMsg("0", CYRIBEX_PG_FromMsg_Style.FolderCount)
            Me.SetFormMsg(Nothing, CYRIBEX_PG_FromMsg_Style.Lbl_File_01)
            Me.SetFormMsg(Nothing, CYRIBEX_PG_FromMsg_Style.Lbl_FileCount_01)

            ' FileShare.ReadWrite lets the file be opened while another handle has it open for
            ' reading or writing.
            Using ClsRead As New FileStream(StrVal_FileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Dim LngBlockSizeTmpLoopTmp As Int64 = 65536, Bytewk() As Byte, LngReadCountTmp As Int32
                Dim LngLenTmp As Int64 = ClsRead.Length

                ' ミラー情報サイズが0以外
                If 0 <> LngLenTmp Then
                    ' The whole file goes into one buffer sized to its length; the block size
                    ' chosen below is only the amount requested per Read call.
                    ReDim Bytewk(CType(LngLenTmp - 1, Integer))

                    ' Lengths from 65537 to 131072 match no case and keep the initial 65536. For a
                    ' 100000-byte file the first Read asks for 65536 bytes. The remaining 34464 is
                    ' below the block size, so the next Read asks for exactly 34464, and the loop
                    ' stops at 100000.
                    Select Case LngLenTmp

                        Case Is > 2097152 ' 2MB以上
                            LngBlockSizeTmpLoopTmp = 2097152

                        Case Is > 1048576 ' 1MB以上
                            LngBlockSizeTmpLoopTmp = 1048576

                        Case Is > 524288 ' 512KB以上
                            LngBlockSizeTmpLoopTmp = 524288

                        Case Is > 262144 ' 256KB以上
                            LngBlockSizeTmpLoopTmp = 262144

                        Case Is > 131072 ' 128KB以上
                            LngBlockSizeTmpLoopTmp = 131072

                        ' A file of 64 KB or less is requested in a single Read of its own length.
                        Case Is <= 65536 ' 64KB以下
                            If LngBlockSizeTmpLoopTmp > CType(ClsRead.Length, Int64) Then
                                LngBlockSizeTmpLoopTmp = CType(ClsRead.Length, Int64)
                            End If
                    End Select

                    Dim LngCnt As Int64 = 0
                    Do While LngCnt < LngLenTmp
                        ' Read may return fewer bytes than requested, so the offset advances by
                        ' the count actually read rather than by the block size.
                        LngReadCountTmp = ClsRead.Read(Bytewk, CType(LngCnt, Integer), CType(LngBlockSizeTmpLoopTmp, Integer))

                        ' A stop ends the read early. The partly filled buffer is still decoded,
                        ' and the parse loop then leaves at its first stop check.
                        If Me.IsStop Then
                            Exit Do
                        End If

                        LngCnt += LngReadCountTmp

                        ' Shrinking the request to the bytes left keeps offset plus count inside
                        ' the buffer on the last read.
                        If LngLenTmp - LngCnt < LngBlockSizeTmpLoopTmp Then
                            LngBlockSizeTmpLoopTmp = LngLenTmp - LngCnt
                        End If
                    Loop

                    ' Lines are split only on CR LF and empty entries are kept, so a trailing line
                    ' break yields a final empty string that goes to
                    ' Mirror_Copy_ConvertOneLineReadData like any other line.
                    Dim DividerStrings() As String = New String() {ControlChars.CrLf}
                    Dim StrEncMirrorInfoFilewk As String = Me.Cls_EncMirrorInfoFile.GetString(Bytewk)
                    StrlwkDstReadData = StrEncMirrorInfoFilewk.Split(DividerStrings, StringSplitOptions.None)

                End If 'LngLenTmp <> 0
            End Using

            ' The labels switch from the single read counter to separate folder and file counters
            ' for the parsing phase.
            Me.SetFormMsg("ミラー情報の読込...", CYRIBEX_PG_FromMsg_Style.FFMsg)
            Me.SetFormMsg("フォルダー数：", CYRIBEX_PG_FromMsg_Style.Lbl_Folder_01)
            Me.SetFormMsg("ファイル数：", CYRIBEX_PG_FromMsg_Style.Lbl_File_01)
            Me.SetFormMsg("0", CYRIBEX_PG_FromMsg_Style.FolderCount)
            Me.SetFormMsg("0", CYRIBEX_PG_FromMsg_Style.FileCount)
            System.Windows.Forms.Application.DoEvents()

            ' The total is rebuilt from the file lines counted below, not carried over from
            ' earlier counts.
            Me.IntCls_Mirror_TotalFileCount = 0

            ' 読込情報プロパティ設定
            If StrlwkDstReadData IsNot Nothing Then

                ' StrMirrorCurrentFolder and StrMirrorDestinationCurrentFolder track the current
                ' folder on each side, and the two Ancestor names are those folders with a
                ' trailing separator used to prefix file names. ClsStatusTmp holds every folder
                ' item in read order, with IntStatusIndex at the last one, and ArryListTmp
                ' collects the folder items as a flat list for nesting.
                Dim IntLoop4lndwk As Integer = 0, StrThisOrAncestorName As String = Nothing, StrMirrorCurrentFolder As String = Nothing,
                    StrAncestorName As String = Nothing,
                    StrMirrorRootFolder As String = ClsPub_PgInfo.Cls_Mirror.Str_DestinationFolder,
                    StrCmpWkDst As String = Me.Cls_CYRIBEXFile.AddLastDirectorySeparatorChar(
                        ClsPub_PgInfo.Cls_Mirror.Str_DestinationFolder).ToUpper,
                    StrMirrorDestinationCurrentFolder As String = Nothing, StrDestinationAncestorName As String = Nothing,
                    ClsStatusTmp() As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM = Nothing, IntStatusIndex As Integer = 0,
                    IntECIWKL As Integer = 0, ArryListTmp As New ArrayList

                ' ミラー情報フォルダーリストを作成していない場合
                If Cls_MirrorInfoFolderList Is Nothing Then

                    ' An existing folder list is appended to rather than replaced.
                    Cls_MirrorInfoFolderList = New ArrayList
                End If

                ' ***************************************************************************
                ' ミラー情報の読込
                ' ***************************************************************************
                Dim IntFolderCountWk As Integer = 0, IntFileCountWk As Integer = 0
                ' ミラー情報繰返し処理 ***************************************************
                For IntLoop1lndwk As Integer = 0 To StrlwkDstReadData.Length - 1

                    ' 中断要求がある場合
                    If Me.IsStop Then
                        ' Exit Try skips the nesting and the assignment to Cls_MirrorInfo, so the
                        ' method returns False with nothing stored.
                        Exit Try
                    End If

                    Dim ClsInfoListWk As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM = Nothing

                    ' ミラー情報カンマ区切りからオブジェクト情報を取得
                    If Mirror_Copy_ConvertOneLineReadData(StrlwkDstReadData(IntLoop1lndwk), ClsInfoListWk, IntLoop4lndwk) Then

                        ' オブジェクト情報が存在する場合
                        If ClsInfoListWk IsNot Nothing Then

                            ' フォルダーかファイルかで分岐処理
                            Select Case ClsInfoListWk.Int_FileOrFolder

                                Case CYRIBEXMirror.CYRIBEX_MIRROR_FILEFOLDER_STYLE.STYLE_FILE

                                    ' ファイルの場合
                                    IntFileCountWk += 1
                                    Me.IntCls_Mirror_TotalFileCount += 1
                                    Me.SetFormMsg(IntFileCountWk.ToString(), CYRIBEX_PG_FromMsg_Style.FileCount)

                                    ' フォルダー名はルートフォルダーで始まるかチェック（両方とも大文字で比較）
                                    If ClsInfoListWk.Str_Name.ToUpper.StartsWith(StrCmpWkDst.ToUpper) Then
                                        ' 先頭から一致する場合はシステム用情報を除去しない
                                        ' オブジェクトのフルパスを設定
                                        ClsInfoListWk.Str_FullPath = ClsInfoListWk.Str_Name
                                        ' オブジェクトのミラー用先のフルパスを設定
                                        ClsInfoListWk.Str_DestinationPath = ClsInfoListWk.Str_Name
                                    Else
                                        ' 第一階層名を除去している場合は、現在のフォルダーにStr_Nameを連結してフルパスにする
                                        ' オブジェクトのフルパスを設定
                                        ClsInfoListWk.Str_FullPath = StrAncestorName & ClsInfoListWk.Str_Name
                                        ' オブジェクトのミラー用先のフルパスを設定
                                        ClsInfoListWk.Str_DestinationPath = StrDestinationAncestorName &
                                                                            ClsInfoListWk.Str_Name
                                    End If

                                    IntECIWKL = 0

                                    ' The file is appended to the Cls_FileInfo array of the last
                                    ' folder read, which grows by one element per file, so each
                                    ' file line belongs to the folder line before it.
                                    If ClsStatusTmp(IntStatusIndex).Cls_FileInfo IsNot Nothing Then
                                        IntECIWKL = ClsStatusTmp(IntStatusIndex).Cls_FileInfo.Length
                                    End If

                                    ' 配列を拡大
                                    ReDim Preserve ClsStatusTmp(IntStatusIndex).Cls_FileInfo(IntECIWKL)
                                    ClsStatusTmp(IntStatusIndex).Cls_FileInfo(IntECIWKL) = ClsInfoListWk
                                    ' Continue For skips the ArryListTmp.Add below, so only folder
                                    ' items enter the flat list used for nesting.
                                    Continue For

                                Case CYRIBEXMirror.CYRIBEX_MIRROR_FILEFOLDER_STYLE.STYLE_FOLDER

                                    ' フォルダーの場合
                                    IntFolderCountWk += 1
                                    Me.SetFormMsg(IntFolderCountWk.ToString(), CYRIBEX_PG_FromMsg_Style.FolderCount)

                                    ' 階層ごとに別処理 ===
                                    Select Case IntLoop4lndwk
                                            ' 第一階層のフォルダーそのもの場合 ===
                                        Case 0

                                            StrMirrorCurrentFolder = ClsInfoListWk.Str_Name
                                            StrThisOrAncestorName = CType(StrMirrorCurrentFolder.Clone, String)
                                            ' The destination side starts from the configured
                                            ' Str_DestinationFolder rather than from the name read
                                            ' from the file.
                                            StrMirrorDestinationCurrentFolder = StrMirrorRootFolder
                                            ' 第二階層（BaseFolder）直下のフォルダー情報の場合 ===
                                        Case 1

                                            StrMirrorCurrentFolder = Me.Cls_CYRIBEXFile.AddLastDirectorySeparatorChar(
                                                StrThisOrAncestorName)
                                            StrMirrorCurrentFolder &= ClsInfoListWk.Str_Name

                                            StrMirrorDestinationCurrentFolder = Me.Cls_CYRIBEXFile.AddLastDirectorySeparatorChar(
                                                StrMirrorRootFolder)
                                            StrMirrorDestinationCurrentFolder &= ClsInfoListWk.Str_Name
                                            ' 任意の階層の場合 ===
                                        Case Else

                                            ' 現在のフォルダー情報を設定
                                            StrMirrorCurrentFolder = Me.Mirror_GetDestinationAndSocureInfo_SetFolderName(
                                                StrThisOrAncestorName, ClsInfoListWk.Str_Name, IntLoop4lndwk,
                                                StrMirrorCurrentFolder)

                                            ' 現在のミラー先のフォルダー情報を設定
                                            StrMirrorDestinationCurrentFolder = Me.Mirror_GetDestinationAndSocureInfo_SetFolderName(
                                                StrMirrorRootFolder, ClsInfoListWk.Str_Name, IntLoop4lndwk,
                                                StrMirrorDestinationCurrentFolder)
                                    End Select

                                    ' 階層番号を設定
                                    ClsInfoListWk.Obj_Object = IntLoop4lndwk
                                    ' オブジェクトのフルパスを設定
                                    ClsInfoListWk.Str_FullPath = StrMirrorCurrentFolder
                                    ' オブジェクトのミラー用先のフルパスを設定 ===
                                    ClsInfoListWk.Str_DestinationPath = StrMirrorDestinationCurrentFolder
                                    ' 現在のフォルダー情報を設定 ===
                                    StrAncestorName = Me.Cls_CYRIBEXFile.AddLastDirectorySeparatorChar(
                                        CType(StrMirrorCurrentFolder.Clone, String))
                                    ' 現在のミラー先のフォルダー情報を設定 ===
                                    StrDestinationAncestorName = Me.Cls_CYRIBEXFile.AddLastDirectorySeparatorChar(
                                        CType(StrMirrorDestinationCurrentFolder.Clone, String))

                                    ' 内部に存在する分が格納できるようにサイズを拡大 ===
                                    IntStatusIndex = 0
                                    ' IntStatusIndex becomes the index of this new folder, so each
                                    ' following file line is attached to it until the next folder
                                    ' line.
                                    If ClsStatusTmp IsNot Nothing Then
                                        IntStatusIndex = ClsStatusTmp.Length
                                    End If

                                    ' 配列を拡大
                                    ReDim Preserve ClsStatusTmp(IntStatusIndex)
                                    ClsStatusTmp(IntStatusIndex) = ClsInfoListWk

                                    ' The list entry wraps the item in a
                                    ' CYRIBEX_MIRROR_FOLDER_INFO keyed by the upper-case full
                                    ' path, the shape from which
                                    ' Mirror_GetDestinationAndSocureInfo_Sub reads Data,
                                    ' Obj_Object and No.
                                    Dim ClsCMIWk As New CYRIBEXMirror.CYRIBEX_MIRROR_FOLDER_INFO
                                    ClsCMIWk.Str_SourcePath = ClsInfoListWk.Str_FullPath
                                    ClsCMIWk.Str_DestinationPath = Nothing
                                    ClsCMIWk.Obj_Object = ClsInfoListWk
                                    Dim ClsItemWk As New CYRIBEXSort.Item_StringSort(ClsInfoListWk.Str_FullPath.ToUpper,
                                                                                 ClsCMIWk)

                                    Cls_MirrorInfoFolderList.Add(ClsItemWk)

                            End Select 'StrFileFolder
                            ' Each folder item enters the flat list in file order with its level
                            ' boxed in Obj_Object, which
                            ' Mirror_GetDestinationAndSocureInfo_ReadFile_SetList reads back with
                            ' CType.
                            ArryListTmp.Add(ClsInfoListWk)
                        End If 'ClsInfo
                    End If 'Mirror_Copy_ConvertOneLineReadData(StrlwkDstReadData(IntLoop1lndwk), ClsInfoListWk, IntLoop4lndwk)
                Next

                Me.SetFormMsg("ミラー情報のフォルダー階層下情報の構築...", CYRIBEX_PG_FromMsg_Style.FFMsg)
                Me.SetFormMsg("0", CYRIBEX_PG_FromMsg_Style.FolderCount)
                Me.SetFormMsg("0", CYRIBEX_PG_FromMsg_Style.FileCount)


                ' ========== ここから
                Dim IntPrevCount As Integer
                IntPrevCount = ArryListTmp.Count

                ' Each pass moves child folders into their parent's Cls_UnderInfo and removes them
                ' from the list, and passes repeat until one removes nothing. With levels 0,1,2,1
                ' for A,B,C,D, the list ends holding only A, with A holding B and D and B holding
                ' C.
                Do
                    ' フォルダー情報のフォルダーの下にあるフォルダー情報を持たせる
                    Mirror_GetDestinationAndSocureInfo_ReadFile_SetList(ArryListTmp, 0)

                    If ArryListTmp.Count = IntPrevCount Then Exit Do

                    IntPrevCount = ArryListTmp.Count
                Loop

                Dim NewCYRIBEXMirror_INFO As New CYRIBEXMirror.CYRIBEX_MIRROR_INFO

                ' Only element 0, the level-0 root after nesting, fills the result. Its file and
                ' sub-folder arrays are copied with Array.Clone, a shallow copy that shares the
                ' item objects.
                For IntLoop1lndwk As Integer = 0 To ArryListTmp.Count - 1

                    If IntLoop1lndwk = 0 Then

                        ' 第一階層
                        Dim TmpMI_ITEM As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM = DirectCast(ArryListTmp(IntLoop1lndwk), CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM)

                        NewCYRIBEXMirror_INFO.Str_RootFolder = TmpMI_ITEM.Str_FullPath

                        If TmpMI_ITEM.Cls_FileInfo IsNot Nothing Then

                            NewCYRIBEXMirror_INFO.Cls_FileInfo = DirectCast(TmpMI_ITEM.Cls_FileInfo.Clone(), CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM())
                        End If

                        If TmpMI_ITEM.Cls_UnderInfo IsNot Nothing Then

                            NewCYRIBEXMirror_INFO.Cls_FolderInfo = DirectCast(TmpMI_ITEM.Cls_UnderInfo.Clone(), CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM())
                        End If
                    End If

                Next

                ' 中断要求がある場合
                If Me.IsStop Then

                    ' A stop at this point discards the built tree and returns False.
                    Exit Try
                End If

                Cls_MirrorInfo = NewCYRIBEXMirror_INFO
                ' ========== ここまで
            End If

            BlnRet = True
        Catch ClsEx As Exception
        End Try

        Return BlnRet
    End Function

    Private Sub TestDebugPrint(ClsItem As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM)
        Try
            If ClsItem.Cls_UnderInfo IsNot Nothing Then

                For Idx2 As Integer = 0 To ClsItem.Cls_UnderInfo.Length - 1
                Next
            End If
        Catch ClsEx As Exception

        End Try
    End Sub

    ''' <summary>
    ''' ミラー元、ミラー先のフォルダーリスト情報にフォルダーの下にフォルダーがある場合は処理するまとめ処理
    ''' </summary>
    ''' <param name="ClsRef_List">階層を分解したフォルダーリスト</param>
    ''' <param name="IntVal_StdIndex">探索済みインデックス番号</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Private Function Mirror_GetDestinationAndSocureInfo_ReadFile_SetList(ByRef ClsRef_List As ArrayList, IntVal_StdIndex As Integer) As Boolean
        ' Nests items of a flat list whose Obj_Object holds each item's level, starting at
        ' IntVal_StdIndex, and recurses into the children it takes. Indices taken are removed only
        ' after the recursion, from the highest down, so each RemoveAt leaves the positions still
        ' to be removed unchanged. Returns True unless an exception occurs.
        Dim BlnRet As Boolean = False
        ' ミラー情報読込の同一レベルの下位オブジェクト調整用カウントを設定
        Dim ClsInt_DeleteArray As New ArrayList

        Try
            ' フォルダーの下にフォルダーがある場合
            If IntVal_StdIndex < ClsRef_List.Count - 1 Then

                Dim ClsItemWk1 As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM =
                                    DirectCast(ClsRef_List(IntVal_StdIndex), CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM)
                Dim ClsItemWk2 As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM =
                                    DirectCast(ClsRef_List(IntVal_StdIndex + 1), CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM)

                ' 基準の一つ下の階層の場合
                If CType(ClsItemWk1.Obj_Object, Integer) + 1 = CType(ClsItemWk2.Obj_Object, Integer) Then
                    Dim IntArrayCountWk As Integer = 0
                    ' 第一階層のオブジェクト配列があるかチェック
                    If ClsItemWk1.Cls_UnderInfo IsNot Nothing Then

                        IntArrayCountWk = CType(ClsItemWk1.Cls_UnderInfo.Length, Integer)
                    End If

                    ' 配列数を拡大して一つ追加
                    ReDim Preserve ClsItemWk1.Cls_UnderInfo(IntArrayCountWk)
                    ClsItemWk1.Cls_UnderInfo(IntArrayCountWk) = ClsItemWk2
                    ClsInt_DeleteArray.Add(IntVal_StdIndex + 1)

                    ' インデックスを次へ
                    ' 探索インデックスを1つ上げる
                    Dim IntNextIndex As Integer = 1
                    ' 基準カウントの次がある場合
                    If 1 < CType(ClsItemWk2.Obj_Object, Integer) Then

                        ' 上記配列の最大カウントを起点に同レベル以下でない場合を取得
                        For IntLoop As Integer = IntVal_StdIndex + 2 To ClsRef_List.Count - 1

                            ' 次の比較設定
                            Dim ClsItemWk2_Next As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM =
                                             DirectCast(ClsRef_List(IntLoop), CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM)

                            ' 同一階層でない場合
                            If CType(ClsItemWk2.Obj_Object, Integer) <> CType(ClsItemWk2_Next.Obj_Object, Integer) Then

                                Exit For
                            End If

                            ' 第二階層下にすべて追加 ===
                            ' 第一階層のオブジェクト配列があるかチェック
                            IntArrayCountWk = CType(ClsItemWk1.Cls_UnderInfo.Length, Integer)
                            ' 配列数を拡大して一つ追加
                            ReDim Preserve ClsItemWk1.Cls_UnderInfo(IntArrayCountWk)
                            ClsItemWk1.Cls_UnderInfo(IntArrayCountWk) = ClsItemWk2_Next
                            ClsInt_DeleteArray.Add(IntLoop)

                            ' インデックスを次へ
                            IntNextIndex += 1
                        Next
                    End If

                    ' The recursion starts at the last child taken, so that child can collect its
                    ' own children before this level's removals shift the list.
                    Me.Mirror_GetDestinationAndSocureInfo_ReadFile_SetList(ClsRef_List, IntVal_StdIndex + IntNextIndex)

                    ' 削除インデックスを昇順にソート
                    ClsInt_DeleteArray.Sort()
                    ' 配列蓄積が終わったので該当オブジェクトが存在する場合は削除
                    For IntDeleteLoop1 As Integer = ClsInt_DeleteArray.Count - 1 To 0 Step -1

                        ClsRef_List.RemoveAt(CType(ClsInt_DeleteArray(IntDeleteLoop1), Integer))
                    Next

                    ' 次のフォルダー情報が存在する場合
                    If ClsRef_List.Count - 1 >= IntVal_StdIndex + 1 Then

                        Dim ClsItemWk3 As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM = DirectCast(ClsRef_List(IntVal_StdIndex + 1), CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM)

                        ' 現在のオブジェクトが第一階層以外であり、次のオブジェクトが一つ下の階層の場合
                        If 0 <> CType(ClsItemWk1.Obj_Object, Integer) AndAlso
                            (CType(ClsItemWk1.Obj_Object, Integer) + 1 = CType(ClsItemWk3.Obj_Object, Integer)) Then

                            ' 現在のフォルダーの位置から再処理
                            Mirror_GetDestinationAndSocureInfo_ReadFile_SetList(ClsRef_List, IntVal_StdIndex)
                        End If
                    End If
                End If
            End If

            BlnRet = True
        Catch ClsEx As Exception
        Finally

            ClsInt_DeleteArray.Clear()
        End Try
        Return BlnRet
    End Function

    ''' <summary>
    ''' フォルダーの下にフォルダーがある場合は処理するまとめ処理
    ''' </summary>
    ''' <param name="ClsRef_List">階層を分解したフォルダーリスト</param>
    ''' <param name="IntVal_BeforeIndex">前</param>
    ''' <param name="IntVal_AfterIndex">後</param>
    ''' <returns>boolean</returns>
    Private Function Mirror_GetDestinationAndSocureInfo_ReadFile_SetList(ByRef ClsRef_List As ArrayList,
                                                                           IntVal_BeforeIndex As Integer, IntVal_AfterIndex As Integer) _
                                                                           As Boolean
        ' Attaches the item at IntVal_AfterIndex to the item at IntVal_BeforeIndex when it is
        ' exactly one level deeper and removes it from the list, then retries with the pair just
        ' before. Nothing changes for any other level difference. Returns True unless an exception
        ' occurs.
        Dim BlnRet As Boolean = False

        Try

            Dim ClsItemWk2 As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM = DirectCast(ClsRef_List(IntVal_AfterIndex), CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM),
                ClsItemWk1 As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM = DirectCast(ClsRef_List(IntVal_BeforeIndex), CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM)

            ' 基準が前の数と一致している場合
            If CType(ClsItemWk2.Obj_Object, Integer) = CType(ClsItemWk1.Obj_Object, Integer) + 1 Then

                Dim IntArrayCountWk As Integer = 0
                ' 第一階層のオブジェクト配列があるかチェック
                If ClsItemWk1.Cls_UnderInfo IsNot Nothing Then

                    IntArrayCountWk = ClsItemWk1.Cls_UnderInfo.Length
                End If

                ' 配列数を拡大して一つ追加
                ReDim Preserve ClsItemWk1.Cls_UnderInfo(IntArrayCountWk)
                ClsItemWk1.Cls_UnderInfo(IntArrayCountWk) = ClsItemWk2

                ClsRef_List.RemoveAt(IntVal_AfterIndex)

                ' カウンターが0では無い場合
                If IntVal_BeforeIndex <> 0 Then

                    ' 同じ作業中の上階層_ があるかチェック
                    Mirror_GetDestinationAndSocureInfo_ReadFile_SetList(ClsRef_List, IntVal_BeforeIndex - 1, IntVal_BeforeIndex)
                End If
            End If
            BlnRet = True
        Catch ClsEx As Exception
        End Try
        Return BlnRet
    End Function

    Private Function Mirror_GetDestinationAndSocureInfo_SetFolderName(ByVal StrVal_RootFolder As String, ByVal StrVal_OneFolder As String,
                                                                      ByVal IntVal_ClassNo As Integer, ByVal StrVal_NowFolder As String) _
                                                                      As String
        ' Rebuilds a folder path for level 2 or deeper by keeping the first IntVal_ClassNo minus 1
        ' segments of StrVal_NowFolder below the root and appending StrVal_OneFolder. With root
        ' C:\SRC, current C:\SRC\A\B, level 2 and name D, the result is C:\SRC\A\D. If there are
        ' too few segments, the exception is caught and the path built so far is returned.
        Dim StrRet As String = Nothing

        Try
            ' フォルダー設定
            Dim StrCutFolder As String = StrVal_NowFolder.Substring(StrVal_RootFolder.Length)

            ' Only the root's length is cut off, without checking its text. The leading separator
            ' left behind is dropped so the split does not produce an empty first segment.
            If Not String.IsNullOrEmpty(StrCutFolder) AndAlso StrCutFolder.StartsWith(DirectorySeparatorChar) Then
                StrCutFolder = StrCutFolder.Substring(1)
            End If

            Dim StrSpliteTmp() As String = StrCutFolder.Split(DirectorySeparatorChar)

            StrRet = StrVal_RootFolder

            ' Level n keeps n minus 1 segments, so a level-2 folder sits directly under the first
            ' segment below the root.
            For Idx As Integer = 0 To IntVal_ClassNo - 2
                StrRet = Me.Cls_CYRIBEXFile.AddLastDirectorySeparatorChar(StrRet)

                StrRet &= StrSpliteTmp(Idx)
            Next

            StrRet = Me.Cls_CYRIBEXFile.AddLastDirectorySeparatorChar(StrRet)
            StrRet &= StrVal_OneFolder
        Catch ClsEx As Exception
        End Try

        Return StrRet
    End Function

    ''' <summary>
    ''' 文字列分割処理
    ''' </summary>
    ''' <param name="StrVal_Source">分割元文字列</param>
    ''' <param name="StrVal_Division">分割区切り文字列</param>
    ''' <param name="BlnVal_DivisionCut">区切り文字を分解後に除去するかのフラグ</param>
    ''' <returns>分割文字列配列(ArrayList)</returns>
    ''' <remarks></remarks>
    Private Function CYRIBEXSplit(ByVal StrVal_Source As String, ByVal StrVal_Division As String, ByVal BlnVal_DivisionCut As Boolean) _
            As ArrayList
        ' Returns Nothing when either string is null or empty. Otherwise it holds one entry per
        ' piece, each keeping its trailing divider when BlnVal_DivisionCut is False. Splitting
        ' x;;y on a semicolon gives x, an empty string and y when cutting, and x;, ; and y; when
        ' not.
        Dim ArrListRet As ArrayList = Nothing
        Try
            If Not String.IsNullOrEmpty(StrVal_Source) AndAlso Not String.IsNullOrEmpty(StrVal_Division) Then

                Dim IntIndexWk As Integer
                ' The divider is appended so the last piece also ends in one and is found by
                ' IndexOf, which means no text at the end is lost.
                Dim StrWorkSrc As String = StrVal_Source & StrVal_Division
                ' 終端に分割文字列が設定されているので文字列に戻す
                If ArrListRet Is Nothing Then
                    ArrListRet = New ArrayList()
                End If

                Dim IntLngWk As Integer = 0
                Dim IntSttLngWk As Integer, IntBaseLngWk As Integer = StrVal_Division.Length
                IntSttLngWk = IntBaseLngWk
                ' 除去する場合は0
                If BlnVal_DivisionCut Then
                    IntSttLngWk = 0
                End If
                Do
                    ' インデックスを求める
                    IntIndexWk = StrWorkSrc.IndexOf(StrVal_Division)
                    ' -1の場合は終端まで比較
                    If -1 = IntIndexWk Then
                        Exit Do
                    End If

                    ' IntSttLngWk adds the divider's length to the piece when dividers are kept
                    ' and adds nothing when they are cut.
                    ArrListRet.Add(StrWorkSrc.Substring(0, IntIndexWk + IntSttLngWk))

                    IntLngWk += (IntIndexWk + IntBaseLngWk)
                    ' Dropping the piece and its divider from the front moves the search on, and
                    ' the loop ends once the remainder is empty and IndexOf returns -1.
                    StrWorkSrc = StrWorkSrc.Substring((IntIndexWk + IntBaseLngWk))
                Loop
            End If
        Catch ClsEx As Exception
        End Try

        Return ArrListRet
    End Function


#End Region 'プライベートメソッド

#Region "【 MIRROR IMPLEMENTATION : FILE LIST AND FILTER ERROR AND BROKEN LINK SEARCH 】"



#End Region 'Mirror Implementation : File List and Filter Error and Broken Link Search

#Region "【 MIRROR IMPLEMENTATION : COMPARISON 】"




#End Region 'Mirror Implementation : Comparison

#Region "【 MIRROR IMPLEMENTATION : COPY 】"




#End Region  'Mirror Implementation : Copy


End Class
