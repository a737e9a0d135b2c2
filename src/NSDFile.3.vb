' Lists the subfolders under a path and hands them to the caller through events, and starts a
' background count of files and folders. GetFolderListSub walks one folder with the Win32
' FindFirstFileW/FindNextFileW calls and recurses into qualifying subfolders. Each accepted folder
' goes into Cls_FolderInfo or Cls_SFolderInfo, depending on IntCls_GetFolderList_SortStyle.
' GetFolderListSubCallBack finishes an asynchronous run: it raises the end event, detaches the
' handlers and clears the running marker. GetFileFolderCount checks its arguments, attaches the
' caller's handlers, then runs GetFileFolderCountSub through a delegate's BeginInvoke. Each
' Add/Remove helper keeps the attached delegate in a field so that exactly that delegate can be
' detached once the run ends.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO

Imports System.Runtime.InteropServices
Imports System.Security.AccessControl

Partial Public Class CYRIBEXFile
    Implements IDisposable

#Region "getFilesList変数"

#End Region

#Region "追加・削除"
    ''' <summary>
    ''' Attaches the caller's per-folder handler for a listing run and stores it in a field so
    ''' RemoveHandler_Event_GetFolderListOneAdd can later detach the same delegate; a Nothing
    ''' argument leaves both the field and the event untouched.
    ''' </summary>
    Private Sub AddHandler_Event_GetFolderListOneAdd(ByVal Ev As FileListEventHandler)
        Try
            If Ev IsNot Nothing Then
                Me.IntCls_Instance_Event_GetFolderListOneAdd = Ev
                AddHandler Event_GetFolderListOneAdd, Me.IntCls_Instance_Event_GetFolderListOneAdd
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same pattern for the end-of-listing handler, which GetFolderListSubCallBack raises once and
    ''' then detaches.
    ''' </summary>
    Private Sub AddHandler_Event_GetFolderListEnd(ByVal Ev As FileListEventHandler)
        Try
            If Ev IsNot Nothing Then
                Me.IntCls_Instance_Event_GetFolderListEnd = Ev
                AddHandler Event_GetFolderListEnd, Me.IntCls_Instance_Event_GetFolderListEnd
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same pattern for the handler raised for every raw directory entry, before any filtering.
    ''' </summary>
    Private Sub AddHandler_Event_OneSearchFile(ByVal Ev As FileListEventHandler)
        Try
            If Ev IsNot Nothing Then
                Me.IntCls_Instance_Event_OneSearchFile = Ev
                AddHandler Event_OneSearchFile, Me.IntCls_Instance_Event_OneSearchFile
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Detaches the stored delegate and clears the field, so repeated calls and calls with nothing
    ''' attached do nothing.
    ''' </summary>
    Private Sub RemoveHandler_Event_GetFolderListOneAdd()
        Try
            If Me.IntCls_Instance_Event_GetFolderListOneAdd IsNot Nothing Then
                RemoveHandler Event_GetFolderListOneAdd, Me.IntCls_Instance_Event_GetFolderListOneAdd
                Me.IntCls_Instance_Event_GetFolderListOneAdd = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Called from GetFolderListSubCallBack after the end event has been raised, so a later run
    ''' starts with no leftover subscriber.
    ''' </summary>
    Private Sub RemoveHandler_Event_GetFolderListEnd()
        Try
            If Me.IntCls_Instance_Event_GetFolderListEnd IsNot Nothing Then
                RemoveHandler Event_GetFolderListEnd, Me.IntCls_Instance_Event_GetFolderListEnd
                Me.IntCls_Instance_Event_GetFolderListEnd = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Clears the per-entry subscription in the same way; any exception during removal is
    ''' swallowed.
    ''' </summary>
    Private Sub RemoveHandler_Event_OneSearchFile()
        Try
            If Me.IntCls_Instance_Event_OneSearchFile IsNot Nothing Then
                RemoveHandler Event_OneSearchFile, Me.IntCls_Instance_Event_OneSearchFile
                Me.IntCls_Instance_Event_OneSearchFile = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

    '----- getフォルダー一覧 -----

    Private Function GetFolderListSub(ByVal ClsVal_FolderGetInfo As FILE_GET_INFO, ByVal StrVal_Path As String, ByVal StrVal_RootPath As String) As Boolean
        ' Receives each entry found by FindFirstFileW/FindNextFileW; it is reused for every entry
        ' in the loop.
        Dim GetFolderStructure As FindDataW = Nothing   'ファイル情報
        Dim Bln_AllReturn As Boolean = False
        ' A handle of -1 is the Win32 invalid-handle value; the code uses it as the "no open
        ' search" marker that the Finally block checks.
        Dim HFileFind As IntPtr = New IntPtr(-1)  'ファイルハンドル
        ' The function's result: set True when this folder was handled without a stop request, or
        ' when the path is not a usable folder; it stays False only if nothing set it.
        Dim Bln_False As Boolean = False
        Dim StrLib_BaseString As String
        Dim StrLib_CopyFullPath As String
        Dim StrLib_CopyTargetFolder As String
        Dim StrLib_SearchPatternFull As String
        Dim Cls_ArgsF As CYRIBEXFileFolderListEventArgs = Nothing

        Try
            StrLib_BaseString = StrVal_Path
            GetFolderStructure = New FindDataW
            StrLib_SearchPatternFull = GetAPIFilePath(StrLib_BaseString, False)
            Dim BlnLocal_JudgeDrive As Boolean = False

            'フォルダー存在チェック
            Try
                ' Makes at most two attempts to confirm the path is a directory. If the first
                ' FindFirstFileW fails, separator plus "*.*" is appended and the probe runs again,
                ' which lets a bare drive name be probed through its contents.
                For L_Count1 As Integer = 0 To 1
                    '**ファイルハンドル取得**
                    HFileFind = FindDataLib.FindFirstFileW(StrLib_SearchPatternFull, GetFolderStructure)
                    ' The probe handle is closed at once, because the real listing opens its own
                    ' search further down.
                    If (HFileFind <> New IntPtr(-1)) Then
                        '**ファイル・フォルダー有り**
                        FindClose(HFileFind)
                        HFileFind = New IntPtr(-1)
                        ' Only the directory attribute bit is tested; if a match exists but is not
                        ' a directory, the loop runs the same pattern a second time and then gives
                        ' up.
                        If (GetFolderStructure.fileAttributes And FileAttributes.Directory) <> 0 Then
                            BlnLocal_JudgeDrive = True
                            Exit For
                        End If
                    Else
                        '*ドライブである可能性がある場合は最後に\を追加し再度検索・判定*
                        StrLib_SearchPatternFull = StrLib_SearchPatternFull & System.IO.Path.DirectorySeparatorChar & "*.*"
                    End If
                Next
            Catch ex As Exception
            End Try
            ' When the probe finds no directory, the function returns True without raising any
            ' event, so a caller recursing into it just moves on.
            If BlnLocal_JudgeDrive = False Then
                Bln_False = True
            Else
                'コピー元フルパスにフルパスに追加する最後の\を追加
                StrLib_CopyFullPath = AddLastDirectorySeparatorChar(StrLib_BaseString)
                'コピー元のフルパスに最後の\と*を追加
                StrLib_CopyTargetFolder = AddLastDirectorySeparatorChar(GetAPIFilePath(StrLib_BaseString, False))
                '**ファイルハンドル取得**
                StrLib_SearchPatternFull = StrLib_CopyTargetFolder & "*.*"
                ' The search pattern is built from the API form of the path, while reported paths
                ' (StrLib_CopyFullPath) use the path as given, with a trailing separator added.
                HFileFind = FindDataLib.FindFirstFileW(StrLib_SearchPatternFull, GetFolderStructure)             '検索開始
                If (HFileFind <> New IntPtr(-1)) Then
                    'ファイル・フォルダー有り
                    Dim StrLib_SearchPatternFolder As String = Nothing
                    Dim StrLib_SearchPatternPath As String = Nothing

                    ' Continue Do inside this Do...Loop Until still evaluates FindNextFileW, so
                    ' skipping an entry always advances to the next one; the loop ends when
                    ' FindNextFileW returns 0.
                    Do
                        '子フォルダーのフルパス
                        StrLib_SearchPatternFolder = StrLib_CopyTargetFolder & GetFolderStructure.fileName
                        StrLib_SearchPatternPath = StrLib_CopyFullPath & GetFolderStructure.fileName

                        ' Event_OneSearchFile fires for every entry returned, including ".", ".."
                        ' and plain files, before any attribute filtering.
                        Cls_ArgsF = New CYRIBEXFileFolderListEventArgs(Cls_FolderInfo, StrLib_SearchPatternPath)
                        Cls_ArgsF.SenderObject = ClsVal_FolderGetInfo.Obj_Sender
                        RaiseEvent Event_OneSearchFile(Me, Cls_ArgsF)
                        ' A stop request here sets the class-wide BlnCls_StopGetFolderList, so
                        ' every enclosing recursion level sees it and stops descending further.
                        If Cls_ArgsF.SearchStop = True Then
                            Bln_AllReturn = True
                            BlnCls_StopGetFolderList = True 'ファイルリスト検索停止
                            Exit Do
                        End If

                        ' "." and ".." are skipped, and non-directory entries fall through every
                        ' branch, so only real subfolders are ever added to the result.
                        Select Case GetFolderStructure.fileName
                            Case "."
                                'Do Nothing
                            Case ".."
                                'Do Nothing
                            Case Else
                                ' An Int_Attributes of 0 accepts any folder; otherwise at least
                                ' one bit must match. For example, a mask of Hidden Or System (6)
                                ' against Directory Or Hidden (&H12) gives 2, so the folder
                                ' passes. Int_NotAttributes rejects on any matching bit, unless
                                ' the folder's API-form path equals StrVal_RootPath.
                                If (GetFolderStructure.fileAttributes And FileAttributes.Directory) <> 0 Then
                                    'フォルダーの場合*****************************************************************************************
                                    If ClsVal_FolderGetInfo.Int_Attributes = 0 OrElse _
                                        (GetFolderStructure.fileAttributes And ClsVal_FolderGetInfo.Int_Attributes) <> 0 Then
                                        '読み込み対象にあれば
                                        If (GetFolderStructure.fileAttributes And ClsVal_FolderGetInfo.Int_NotAttributes) = 0 OrElse StrVal_RootPath = StrLib_SearchPatternFolder Then
                                            '読み込まない対象にあればNo　対象は必ずアクセスする
                                            If ClsVal_FolderGetInfo.Bln_AccessFolder Then
                                                'フォルダーにアクセスできる？
                                                Try
                                                    ' If the folder cannot be opened, the backup,
                                                    ' restore, security and take-ownership privileges
                                                    ' are enabled on the process token and access is
                                                    ' tried once more. A second failure, or any
                                                    ' exception, skips the entry.
                                                    If IsAccessFolder(StrLib_SearchPatternFolder) = False Then
                                                        '**********
                                                        Using Cls_ProcessPrivilege As New CYRIBEXProcess
                                                            Cls_ProcessPrivilege.AdjustToken(CYRIBEXProcess.CYRIBEX_SE_NO.SE_BACKUP_NAME, 0)
                                                            Cls_ProcessPrivilege.AdjustToken(CYRIBEXProcess.CYRIBEX_SE_NO.SE_RESTORE_NAME, 0)
                                                            'ReadACL権取得
                                                            Cls_ProcessPrivilege.AdjustToken(CYRIBEXProcess.CYRIBEX_SE_NO.SE_SECURITY_NAME, 0)

                                                            'オーナー権権取得
                                                            Cls_ProcessPrivilege.AdjustToken(CYRIBEXProcess.CYRIBEX_SE_NO.SE_TAKE_OWNERSHIP_NAME, 0)
                                                            If IsAccessFolder(StrLib_SearchPatternFolder) = False Then
                                                                Continue Do
                                                            End If
                                                        End Using
                                                        '**********
                                                    End If
                                                Catch ex As UnauthorizedAccessException
                                                    '取得できない場合は次
                                                    Continue Do
                                                Catch ex As Exception
                                                    Continue Do
                                                End Try
                                            End If
                                            ' Paths of 248 characters or more are skipped
                                            ' entirely, including their subfolders, unless
                                            ' BlnCls_UseMAXPATH is True.
                                            If Me.BlnCls_UseMAXPATH = True OrElse StrLib_SearchPatternPath.Length < 248 Then
                                                Dim Cls_Arg As CYRIBEXFileFolderListEventArgs = Nothing
                                                ' Builds the result record from the find data: name,
                                                ' full path, three times converted from their
                                                ' low/high halves in local style, and a size
                                                ' combined from nFileSizeLow and nFileSizeHigh.
                                                Dim Cls_Info As New CYRIBEXFileInfo
                                                With Cls_Info
                                                    CopyFindDataw(GetFolderStructure, .Cls_FindData)
                                                    .Str_FullPath = StrLib_SearchPatternPath                    'フルパス
                                                    .Str_Name = .Cls_FindData.fileName                        'ファイル名
                                                    .CreationTime = GetFileTime(CYRIBEX_FILE_TIME_STYLE.STYLE_LOCAL, GetFolderStructure.creationTime_lowDateTime, GetFolderStructure.creationTime_highDateTime)
                                                    '.LastWriteTimeに保持している更新日時をセット
                                                    .LastWriteTime = GetFileTime(CYRIBEX_FILE_TIME_STYLE.STYLE_LOCAL, GetFolderStructure.lastWriteTime_lowDateTime, GetFolderStructure.lastWriteTime_highDateTime)
                                                    '.LastAccessTimeに保持しているアクセス日時をセット
                                                    .LastAccessTime = GetFileTime(CYRIBEX_FILE_TIME_STYLE.STYLE_LOCAL, GetFolderStructure.lastAccessTime_lowDateTime, GetFolderStructure.lastAccessTime_highDateTime)
                                                    '.nFileSizeHighに保持しているファイルサイズ(上位)と.nFileSizeLowに保持しているファイルサイズ(下位)から容量を計算
                                                    .Length = GetFileSize(GetFolderStructure.nFileSizeLow, GetFolderStructure.nFileSizeHigh)
                                                End With

                                                ' UnKnown and LastSort append to Cls_FolderInfo in
                                                ' enumeration order, while SortOn adds the record to
                                                ' Cls_SFolderInfo as both key and value. The event
                                                ' args wrap whichever collection received the item.
                                                Select Case IntCls_GetFolderList_SortStyle
                                                    Case CYRIBEX_FolderList_Sort_Style.UnKnown, CYRIBEX_FolderList_Sort_Style.LastSort
                                                        Cls_FolderInfo.Add(Cls_Info)
                                                        Cls_Arg = New CYRIBEXFileFolderListEventArgs(Cls_FolderInfo, Cls_Info.Str_FullPath)
                                                    Case CYRIBEX_FolderList_Sort_Style.SortOn
                                                        Cls_SFolderInfo.Add(Cls_Info, Cls_Info)
                                                        Cls_Arg = New CYRIBEXFileFolderListEventArgs(Cls_SFolderInfo, Cls_Info.Str_FullPath)
                                                End Select
                                                Cls_Arg.SenderObject = ClsVal_FolderGetInfo.Obj_Sender
                                                RaiseEvent Event_GetFolderListOneAdd(Me, Cls_Arg)
                                                ' A stop from the per-folder handler only sets the
                                                ' local Bln_AllReturn. That prevents descending from
                                                ' this folder and any later sibling, but it does not
                                                ' end the enumeration, and enclosing levels carry
                                                ' on.
                                                If Cls_Arg.SearchStop = True Then
                                                    Bln_AllReturn = True
                                                End If
                                                Cls_Arg = Nothing
                                                If Bln_AllReturn = False AndAlso BlnCls_StopGetFolderList = False Then
                                                    '検索中止でなければ
                                                    If ClsVal_FolderGetInfo.Bln_SubFolder = True OrElse 0 < ClsVal_FolderGetInfo.Int_SubFolderCheckCount Then
                                                        Dim BoolLibVal_Next As Boolean = True
                                                        ' When Bln_ClassNoCheck is set, each descent from
                                                        ' this call decrements Int_ClassNo first. For
                                                        ' example, starting at 1, the first qualifying
                                                        ' subfolder brings it to 0 and is searched, while
                                                        ' the next brings it to -1 and is not.
                                                        If ClsVal_FolderGetInfo.Bln_ClassNoCheck = True Then
                                                            ClsVal_FolderGetInfo.Int_ClassNo -= 1
                                                            If ClsVal_FolderGetInfo.Int_ClassNo < 0 Then BoolLibVal_Next = False
                                                        End If
                                                        If BoolLibVal_Next = True Then
                                                            ClsVal_FolderGetInfo.Int_SubFolderCheckCount -= 1
                                                            '子フォルダーまで検索するならば、サブフォルダーも検索する。
                                                            '順番に検索する
                                                            Try
                                                                Try
                                                                    ' The recursive call passes the same root path, so
                                                                    ' the root exemption from Int_NotAttributes is kept
                                                                    ' at every depth.
                                                                    If GetFolderListSub(ClsVal_FolderGetInfo, StrLib_SearchPatternPath, StrVal_RootPath) = False Then
                                                                        ' Both Continue Do branches skip the Bln_False =
                                                                        ' True below, so a failed or stopped child search
                                                                        ' leaves this level's result as it was.
                                                                        Continue Do
                                                                    Else
                                                                        If BlnCls_StopGetFolderList = True Then
                                                                            Continue Do
                                                                        End If
                                                                    End If
                                                                Catch ex As Exception
                                                                End Try
                                                            Catch ex As Exception
                                                            End Try
                                                        End If
                                                    End If
                                                    'サブフォルダー検索終了
                                                    Bln_False = True
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                        End Select
                    Loop Until FindDataLib.FindNextFileW(HFileFind, GetFolderStructure) = 0
                    ' After the last entry, the folder counts as finished unless a stop was
                    ' requested somewhere in the traversal.
                    If BlnCls_StopGetFolderList = False Then Bln_False = True
                Else
                    'フォルダーがみつからない場合は段階終了
                    If BlnCls_StopGetFolderList = False Then Bln_False = True
                End If
            End If
        Catch ex As Exception
        Finally
            ' Closes the search handle on every exit path, including Exit Do and swallowed
            ' exceptions, then resets it to the invalid marker.
            If HFileFind <> New IntPtr(-1) Then
                '終了時はハンドルを開放
                FindClose(HFileFind)
                HFileFind = New IntPtr(-1)
            End If

        End Try

        Return Bln_False
    End Function

    ''' <summary>
    ''' Runs as the AsyncCallback of the listing delegate, on a worker thread rather than the
    ''' caller's. AsyncState carries the delegate itself so that EndInvoke can be called on it.
    ''' </summary>
    Private Sub GetFolderListSubCallBack(ByVal Ar As IAsyncResult)
        Dim Cls_ArgsF As CYRIBEXFileFolderListEventArgs = Nothing

        Try
            Try
                '終了待機
                DirectCast(Ar.AsyncState, GetFolderListAll).EndInvoke(Ar)
            Catch ex As Exception

            End Try
            Cls_ArgsF = Nothing

            ' The end event carries the same collection the per-folder events used, chosen by the
            ' same sort style, and a Nothing path to mark completion.
            Select Case IntCls_GetFolderList_SortStyle
                Case CYRIBEX_FolderList_Sort_Style.UnKnown, CYRIBEX_FolderList_Sort_Style.LastSort
                    Cls_ArgsF = New CYRIBEXFileFolderListEventArgs(Cls_FolderInfo, Nothing)
                Case CYRIBEX_FolderList_Sort_Style.SortOn
                    Cls_ArgsF = New CYRIBEXFileFolderListEventArgs(Cls_SFolderInfo, Nothing)
            End Select

            RaiseEvent Event_GetFolderListEnd(Me, Cls_ArgsF)
            Cls_ArgsF = Nothing

            ' Handlers are detached only after the end event, so subscribers receive it and the
            ' next run does not inherit them.
            Call RemoveHandler_Event_GetFolderListOneAdd()
            Call RemoveHandler_Event_GetFolderListEnd()
            Call RemoveHandler_Event_OneSearchFile()

        Catch ex As Exception
        Finally
            ' Runs even when raising the event throws, so the listing can be started again
            ' afterwards.
            IntCls_GetFolderListRun = 0
        End Try

    End Sub


    '------- getフォルダー一覧
    '------- フォルダー数カウント

#Region "getFileFolderCount変数"

#End Region
    ''' <summary>
    ''' 現在 GetFileFolderCount の稼働状態を示す値を返します。
    ''' </summary>
    ''' <value></value>
    ''' <returns>
    ''' GetFileFolderCount の稼働状態を示す値を返します。
    ''' </returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsGetFileFolderCountRunning() As CYRIBEX_File_Run_Style
        Get
            ' Set to Running by GetFileFolderCount before the background work begins.
            Return IntCls_GetFileFolderCountRun
        End Get
    End Property
    ''' <summary>
    ''' キャンセルが要求されているかどうかを示す値を取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns>
    ''' キャンセルが要求されている かどうかを示す値を取得/設定します。
    ''' </returns>
    ''' <remarks></remarks>
    Public Property StopGetFileFolderCount() As Boolean
        Get
            ' Cancellation flag shared with the background count; GetFileFolderCount resets it to
            ' False when starting, so it must be set after the call returns to take effect.
            Return BlnCls_StopGetFileFolderCount
        End Get
        Set(ByVal BoolLocalVal_StopGetFile As Boolean)
            BlnCls_StopGetFileFolderCount = BoolLocalVal_StopGetFile
        End Set
    End Property
    ''' <summary>
    ''' 複数検索条件の区切り文字を設定・取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns>
    ''' 複数検索条件の区切り文字を取得します。
    ''' </returns>
    ''' <remarks></remarks>
    Public Property SearchPatterndelimiter_FileFolderCount() As String
        Get
            ' Stored in its own field, separate from the delimiter field used by other operations.
            Return StrCls_SearchPatterndelimiter_FileFolderCount
        End Get
        Set(ByVal StrVal_SearchPatterndelimiter As String)
            StrCls_SearchPatterndelimiter_FileFolderCount = StrVal_SearchPatterndelimiter
        End Set
    End Property
    ''' <summary>
    ''' フォルダーのファイル数とフォルダー数をカウントします。
    ''' </summary>
    ''' <param name="StrVal_Path">検索するフォルダー名。ワイルドカードは指定できません。</param>
    ''' <param name="StrVal_SearchPattern">検索対象の名前（例えば "*.txt"）。サポートされているワイルドカードは文字列の末尾にある * ＋ ピリオド（「.」）のみです。</param>
    ''' <param name="BlnVal_SubFolder">True = サブフォルダーを再帰的に検索する。False = 現在のフォルダーのみ検索する。</param>
    ''' <param name="IntVal_Attributes">検索対象にする属性をFileAttributes列挙体にて指定します。</param>
    ''' <param name="IntVal_NotAttributes">検索対象外の属性をFileAttributes列挙体にて指定します。</param>
    ''' <param name="IntVal_NotCheckFolderAttributes">カウントしないフォルダーの属性をFileAttributes列挙体にて指定します。</param>
    ''' <param name="EventVal_GetFileFolderCountOneAdd"></param>
    ''' <param name="EventVal_GetFileFolderCountOneFolderEnd"></param>
    ''' <param name="EventVal_GetFileFolderCountEnd"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' FileAttributes列挙体
    ''' ArchiveReadOnlyHidden  アーカイブ、読み取り専用、隠しファイル
    ''' SystemTemporary  システムファイル、一時ファイル
    ''' Normal  その他属性
    ''' Search属性  動作
    ''' 0  該当なしのファイル
    ''' 該当あり  AND条件にてフィルタリングする。
    ''' NotSearch属性  動作
    ''' 0  該当ありのファイル
    ''' 該当あり  AND条件にてフィルタリングする。ただし、スルー検索でない場合フォルダーは除く。
    ''' NotCheckFolderSearch属性  動作
    ''' 0  該当なしのフォルダー
    ''' 該当あり  AND条件にてフィルタリングする。
    ''' </remarks>
    Public Function GetFileFolderCount(ByVal StrVal_Path As String, _
                                       ByVal StrVal_SearchPattern As String, _
                                       ByVal BlnVal_SubFolder As Boolean, _
                                       ByVal IntVal_Attributes As FileAttributes, _
                                       ByVal IntVal_NotAttributes As FileAttributes, _
                                       ByVal IntVal_NotCheckFolderAttributes As FileAttributes, _
                                       ByVal EventVal_GetFileFolderCountOneAdd As FileFolderCountEventHandler, _
                                       ByVal EventVal_GetFileFolderCountOneFolderEnd As FileFolderCountEventHandler, _
                                       ByVal EventVal_GetFileFolderCountEnd As FileFolderCountEventHandler) As Boolean

        ' True only once BeginInvoke has been issued; it decides both the return value and whether
        ' the Finally block resets the running state.
        Dim BoolLocalVal_Start As Boolean = False
        ' The state becomes Running and the counters are zeroed before any validation, so a
        ' rejected call is briefly visible as running.
        IntCls_GetFileFolderCountRun = CYRIBEX_File_Run_Style.Running
        BlnCls_StopGetFileFolderCount = False
        IntCls_GetFileFolderCount_FileCount = 0
        IntCls_GetFileFolderCount_FolderCount = 0
        Try
            '実行パス取得
            Dim StrLocalVal_RunFolderName As String = GetRunFolderName(StrVal_Path)
            ' A path that is not an existing folder returns False without attaching any handler.
            If IsFolder(StrLocalVal_RunFolderName) Then
                Dim ClsLocalVal_GetInfo As New FILE_GET_INFO
                Dim StrLocalVal_FileName As String = StrVal_SearchPattern

                'ファイル名がある場合は配列化
                If String.IsNullOrEmpty(StrLocalVal_FileName) = False Then
                    ' Empty pieces are dropped. For example, "*.txt;;*.log" with a ";" delimiter
                    ' yields two patterns, which gives style 2; a single pattern gives style 1. If
                    ' every piece is empty, no pattern or style is set.
                    Dim AryLocalStr_SearchPattern2() As String = StrLocalVal_FileName.Split(Me.StrCls_SearchPatterndelimiter)
                    Dim AryLocalStr_SearchPattern() As String = Nothing 'ファイル名
                    Dim IntLocal_Count As Integer = 0

                    For Each Str_Pattern As String In AryLocalStr_SearchPattern2
                        'ファイル名がある場合は配列化
                        If String.IsNullOrEmpty(Str_Pattern) = False Then
                            ReDim Preserve AryLocalStr_SearchPattern(IntLocal_Count)
                            AryLocalStr_SearchPattern(IntLocal_Count) = Str_Pattern
                            IntLocal_Count += 1
                        End If
                    Next
                    If IntLocal_Count <> 0 Then
                        ClsLocalVal_GetInfo.Str_SearchPattern = AryLocalStr_SearchPattern
                        If IntLocal_Count = 1 Then
                            ClsLocalVal_GetInfo.Int_SearchPatternStyle = 1
                        Else
                            ClsLocalVal_GetInfo.Int_SearchPatternStyle = 2
                        End If

                        For Each Str_Pattern As String In ClsLocalVal_GetInfo.Str_SearchPattern
                            ' A pattern that contains ".." followed by either separator, ends with
                            ' "..", or fails either name check ends the Try. The run is then not
                            ' started and the function returns False.
                            If Str_Pattern.IndexOf(".." & System.IO.Path.DirectorySeparatorChar) <> -1 OrElse Str_Pattern.IndexOf(".." & System.IO.Path.AltDirectorySeparatorChar) <> -1 OrElse _
                                Str_Pattern.EndsWith("..") OrElse IsUseOkFileName(Str_Pattern, True) = False OrElse _
                                IsUseOkPathName(Str_Pattern, False) = False Then
                                Exit Try
                            End If
                        Next
                    End If
                End If
                ClsLocalVal_GetInfo.Bln_SubFolder = BlnVal_SubFolder
                ClsLocalVal_GetInfo.Int_Attributes = IntVal_Attributes
                ClsLocalVal_GetInfo.Int_NotAttributes = IntVal_NotAttributes
                ClsLocalVal_GetInfo.Int_NotCheckFolderAttributes = IntVal_NotCheckFolderAttributes

                ' Handlers are attached before BeginInvoke so that events raised early on the
                ' worker thread reach them.
                Call AddHandler_Event_GetFileFolderCountOneAdd(EventVal_GetFileFolderCountOneAdd)
                Call AddHandler_Event_GetFileFolderCountOneFolderEnd(EventVal_GetFileFolderCountOneFolderEnd)
                Call AddHandler_Event_GetFileFolderCountEnd(EventVal_GetFileFolderCountEnd)

                'フォルダーのファイル数とフォルダー数をカウント
                Dim DelLocal_GetFileFolderCount As New GetFileListAll(AddressOf GetFileFolderCountSub)
                ' Passing the delegate as the async state lets GetFileFolderCountSubCallBack call
                ' EndInvoke on it.
                DelLocal_GetFileFolderCount.BeginInvoke(ClsLocalVal_GetInfo, StrVal_Path, New AsyncCallback(AddressOf GetFileFolderCountSubCallBack), DelLocal_GetFileFolderCount)
                BoolLocalVal_Start = True
            End If

        Catch ex As Exception
        Finally
            ' A started count is set back to NotRunning by GetFileFolderCountSubCallBack.
            If BoolLocalVal_Start = False Then
                IntCls_GetFileFolderCountRun = CYRIBEX_File_Run_Style.NotRunning
            End If
        End Try

        ' The return value only says whether the background count was started; results arrive
        ' through the attached events.
        Return BoolLocalVal_Start
    End Function

#Region "追加・削除"
    ''' <summary>
    ''' Stores and attaches the caller's per-item count handler; a Nothing argument is ignored.
    ''' </summary>
    Private Sub AddHandler_Event_GetFileFolderCountOneAdd(ByVal Ev As FileFolderCountEventHandler)
        Try
            If Ev IsNot Nothing Then
                Me.IntCls_Instance_Event_GetFileFolderCountOneAdd = Ev
                AddHandler Event_GetFileFolderCountOneAdd, Me.IntCls_Instance_Event_GetFileFolderCountOneAdd
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same pattern for the handler raised when one folder's count is finished.
    ''' </summary>
    Private Sub AddHandler_Event_GetFileFolderCountOneFolderEnd(ByVal Ev As FileFolderCountEventHandler)
        Try
            If Ev IsNot Nothing Then
                Me.IntCls_Instance_Event_GetFileFolderCountOneFolderEnd = Ev
                AddHandler Event_GetFileFolderCountOneFolderEnd, Me.IntCls_Instance_Event_GetFileFolderCountOneFolderEnd
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same pattern for the handler raised when the whole count ends.
    ''' </summary>
    Private Sub AddHandler_Event_GetFileFolderCountEnd(ByVal Ev As FileFolderCountEventHandler)
        Try
            If Ev IsNot Nothing Then
                Me.IntCls_Instance_Event_GetFileFolderCountEnd = Ev
                AddHandler Event_GetFileFolderCountEnd, Me.IntCls_Instance_Event_GetFileFolderCountEnd
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Detaches exactly the stored delegate and clears the field; with nothing stored this does
    ''' nothing.
    ''' </summary>
    Private Sub RemoveHandler_Event_GetFileFolderCountOneAdd()
        Try
            If Me.IntCls_Instance_Event_GetFileFolderCountOneAdd IsNot Nothing Then
                RemoveHandler Event_GetFileFolderCountOneAdd, Me.IntCls_Instance_Event_GetFileFolderCountOneAdd
                Me.IntCls_Instance_Event_GetFileFolderCountOneAdd = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same detach-and-clear pattern for the per-folder-end handler.
    ''' </summary>
    Private Sub RemoveHandler_Event_GetFileFolderCountOneFolderEnd()
        Try
            If Me.IntCls_Instance_Event_GetFileFolderCountOneFolderEnd IsNot Nothing Then
                RemoveHandler Event_GetFileFolderCountOneFolderEnd, Me.IntCls_Instance_Event_GetFileFolderCountOneFolderEnd
                Me.IntCls_Instance_Event_GetFileFolderCountOneFolderEnd = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same detach-and-clear pattern for the end handler; exceptions during removal are swallowed.
    ''' </summary>
    Private Sub RemoveHandler_Event_GetFileFolderCountEnd()
        Try
            If Me.IntCls_Instance_Event_GetFileFolderCountEnd IsNot Nothing Then
                RemoveHandler Event_GetFileFolderCountEnd, Me.IntCls_Instance_Event_GetFileFolderCountEnd
                Me.IntCls_Instance_Event_GetFileFolderCountEnd = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

    '------- フォルダー数カウント
End Class
