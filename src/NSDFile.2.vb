' Walks a folder tree with the Win32 FindFirstFileW and FindNextFileW calls, collects file and
' folder entries into the class's shared collections, raises progress events, and starts
' folder-list searches either on the caller's thread or in the background. GetFileListSub reads
' one folder's own entry, then filters and stores each file in it, then records the folder. It
' hands the sub-folders it noted to GetFileListSubFolders, which calls GetFileListSub again for
' each one, so the walk is depth-first. The stop flags, run state and result collections are class
' fields shared by every level of that recursion and by the background callback. The GetFolderList
' overloads fill in defaults and funnel into the last one, which resets the folder collections,
' copies settings into a FILE_GET_INFO, attaches handlers and runs GetFolderListSub directly or
' through BeginInvoke.
Option Explicit On
Option Strict On

Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.ControlChars
Imports System.ComponentModel

Imports CYRIBEX_Get_Data
Imports CYRIBEX_Enum_Interop_Data
Imports CYRIBEX_Arg_Interop_Data


Partial Public Class CYRIBEXFile
    Implements IDisposable


#Region "GetFileListSub"

    ''' <summary>
    ''' フォルダー内のファイル一覧を取得する。
    ''' </summary>
    ''' <param name="ClsVal_FileGetInfo">取得条件</param>
    ''' <param name="StrVal_Path">検索するフォルダー</param>
    ''' <returns>実行に成功した場合 TRUE</returns>
    Private Function GetFileListSub _
    (ByVal ClsVal_FileGetInfo As FILE_GET_INFO _
    , ByVal StrVal_Path As String _
    ) As Boolean

        ' Stays False unless the folder could be opened, no stop was requested and every
        ' sub-folder pass also succeeded, so one unreadable folder makes every enclosing level
        ' return False.
        Dim BlnReturnValue As Boolean = False
        ' New IntPtr(-1) is the invalid-handle value that FindFirstFileW returns on failure, so
        ' every handle check below compares against it and the Finally block only closes handles
        ' that really opened.
        Dim IntPtr_FindHandle As IntPtr = New IntPtr(-1)

        Try

            Dim BlnSearchStop As Boolean = False
            Dim BlnSubFolderSearch As Boolean = True
            ' The root name is compared with the folder path further down so that the top folder
            ' is always enumerated, even when its attributes match the "do not check" mask.
            Dim StrRootName As String = GetRootName(StrVal_Path)
            Dim StrRunPath As String = GetRunFolderName(StrVal_Path)
            Dim StrFolderPath As String = StrRunPath

            ' A trailing separator lets child paths be built by plain concatenation, for example
            ' "D:\Work" becomes "D:\Work\" and a file "a.txt" then gets the full path
            ' "D:\Work\a.txt".
            If Not StrFolderPath.EndsWith(Path.DirectorySeparatorChar) Then
                StrFolderPath &= Path.DirectorySeparatorChar
            End If

            ' Drops the separator added above, giving "D:\Work" again, which is searched by name
            ' to read the folder's own entry and is stored as the folder's full path.
            Dim StrFolderName As String = StrFolderPath.Substring(0, StrFolderPath.Length - 1)
            Dim IntPtr_FolderHandle As IntPtr = New IntPtr(-1)
            Dim ClsFolderFindData As FindDataW = New FindDataW
            Dim ClsFolderInfo As CYRIBEXFileInfo = New CYRIBEXFileInfo
            Dim ClsFindData As FindDataW
            Dim StrWork As String
            ' Sub-folders are only noted during the file loop and searched after it ends, so the
            ' find handle of this folder is not left waiting while a whole subtree is walked from
            ' inside the loop.
            Dim LstSubFolder As Collections.Generic.List(Of String) = New Collections.Generic.List(Of String)

            'フォルダー自身の情報を取得する

            Try
                ' Searching with the folder name itself, not a wildcard, returns the folder's own
                ' entry, whose times and attributes go into ClsFolderInfo.
                StrWork = GetAPIFilePath(StrFolderName, False)
                IntPtr_FolderHandle = FindDataLib.FindFirstFileW(StrWork, ClsFolderFindData)
                ' When the folder's own entry cannot be read, ClsFolderInfo keeps its empty values
                ' but is still stored after the file loop if that loop runs.
                If IntPtr_FolderHandle <> New IntPtr(-1) Then
                    With ClsFolderInfo
                        .Cls_FindData = ClsFolderFindData
                        .Str_FullPath = StrFolderName
                        .Str_Name = ClsFolderFindData.fileName
                        ' Each time is rebuilt from the low and high halves of the find data and
                        ' converted to local time for display; the date filter below reads the
                        ' same data again in UTC.
                        .CreationTime = GetFileTime(CYRIBEX_FILE_TIME_STYLE.STYLE_LOCAL, .Cls_FindData.creationTime_lowDateTime, .Cls_FindData.creationTime_highDateTime)
                        .LastWriteTime = GetFileTime(CYRIBEX_FILE_TIME_STYLE.STYLE_LOCAL, .Cls_FindData.lastWriteTime_lowDateTime, .Cls_FindData.lastWriteTime_highDateTime)
                        .LastAccessTime = GetFileTime(CYRIBEX_FILE_TIME_STYLE.STYLE_LOCAL, .Cls_FindData.lastAccessTime_lowDateTime, .Cls_FindData.lastAccessTime_highDateTime)
                        .Length = GetFileSize(.Cls_FindData.nFileSizeLow, .Cls_FindData.nFileSizeHigh)
                    End With
                End If
            Catch ex As Exception
            Finally
                ' This inner handle is closed at once so that only one find handle per recursion
                ' level stays open while the files are listed.
                If IntPtr_FolderHandle <> New IntPtr(-1) Then
                    FindClose(IntPtr_FolderHandle)
                    IntPtr_FolderHandle = New IntPtr(-1)
                End If
            End Try

            'フォルダー内のファイルを検索する

            StrRunPath = GetAPIFilePath(StrRunPath, False)
            If Not StrRunPath.EndsWith(Path.DirectorySeparatorChar) Then
                StrRunPath &= Path.DirectorySeparatorChar
            End If
            ' "*.*" matches every entry, including "." and "..". Those are skipped in the loop and
            ' sub-folders are only noted for the search below, so only files are collected here.
            StrRunPath &= "*.*"

            ' A fresh find buffer is used for the wildcard search so that the folder's own data
            ' read above is not overwritten.
            ClsFindData = New FindDataW
            IntPtr_FindHandle = FindDataLib.FindFirstFileW(StrRunPath, ClsFindData)

            ' If the wildcard search cannot start, for example when access is denied, nothing is
            ' listed, no folder entry is stored, no event is raised and the method returns False.
            If IntPtr_FindHandle <> New IntPtr(-1) Then

                Dim BlnFolderCheck As Boolean = True

                ' Only the first entry returned is tested against the "do not check" mask; when it
                ' matches and this is not the root, the whole folder is skipped, including its
                ' files and its sub-folders.
                If (ClsFindData.fileAttributes And CInt(ClsVal_FileGetInfo.Int_NotCheckFolderAttributes)) <> 0 _
                AndAlso StrRootName <> StrFolderPath Then
                    BlnFolderCheck = False
                End If

                If BlnFolderCheck Then

                    ' The loop runs once for the entry returned by FindFirstFileW and then once
                    ' per FindNextFileW result, and ends when no entries remain or an event
                    ' handler asks to stop.
                    Do

                        StrWork = ClsFindData.fileName

                        ' Sub-folders are collected with their full path; "." and ".." are
                        ' excluded so that the recursion never re-enters the same folder or climbs
                        ' to its parent.
                        If StrWork <> "." AndAlso StrWork <> ".." _
                        AndAlso (ClsFindData.fileAttributes And FileAttributes.Directory) <> 0 Then
                            LstSubFolder.Add(StrFolderPath & StrWork)
                        End If

                        ' Only plain files reach the filters below; directories have already been
                        ' noted for the sub-folder pass.
                        If StrWork <> "." AndAlso StrWork <> ".." _
                        AndAlso (ClsFindData.fileAttributes And FileAttributes.Directory) = 0 Then

                            Dim ClsFileInfo As CYRIBEXFileInfo = New CYRIBEXFileInfo

                            With ClsFileInfo
                                ' ClsFindData is refilled by every FindNextFileW call, so this
                                ' entry's data is taken into its own info object before the next
                                ' call replaces it.
                                CopyFindDataw(ClsFindData, .Cls_FindData)
                                .Str_FullPath = StrFolderPath & .Cls_FindData.fileName
                                .Str_Name = .Cls_FindData.fileName
                                .CreationTime = GetFileTime(CYRIBEX_FILE_TIME_STYLE.STYLE_LOCAL, ClsFindData.creationTime_lowDateTime, ClsFindData.creationTime_highDateTime)
                                .LastWriteTime = GetFileTime(CYRIBEX_FILE_TIME_STYLE.STYLE_LOCAL, ClsFindData.lastWriteTime_lowDateTime, ClsFindData.lastWriteTime_highDateTime)
                                .LastAccessTime = GetFileTime(CYRIBEX_FILE_TIME_STYLE.STYLE_LOCAL, ClsFindData.lastAccessTime_lowDateTime, ClsFindData.lastAccessTime_highDateTime)
                                .Length = GetFileSize(ClsFindData.nFileSizeLow, ClsFindData.nFileSizeHigh)
                            End With

                            ' Set True only when every enabled filter passes, or stays False in
                            ' the add-range branch, which stores the file itself and raises no
                            ' event.
                            Dim BlnAdd As Boolean = False

                            ' In add-range mode the attribute, pattern, size and date filters and
                            ' the stop flags are all bypassed, and files are added straight to the
                            ' unsorted list for the UnKnown and LastSort styles.
                            If ClsVal_FileGetInfo.Bln_AddRange Then

                                Select Case IntCls_GetFileList_SortStyle
                                    Case CYRIBEX_FileList_Sort_Style.UnKnown, CYRIBEX_FileList_Sort_Style.LastSort
                                        Cls_FileInfo.Add(ClsFileInfo)
                                End Select

                            ElseIf Not BlnSearchStop AndAlso Not BlnCls_StopGetFileList Then

                                ' An attribute mask of 0 means no requirement; otherwise the file
                                ' needs at least one of the bits, so a mask of Hidden Or ReadOnly
                                ' keeps a file that is only ReadOnly.
                                If CInt(ClsVal_FileGetInfo.Int_Attributes) = 0 _
                                OrElse (ClsFindData.fileAttributes And CInt(ClsVal_FileGetInfo.Int_Attributes)) <> 0 Then

                                    ' An exclusion mask of 0 excludes nothing; otherwise any
                                    ' shared bit rejects the file, so a mask of System rejects a
                                    ' file marked System and Archive.
                                    If CInt(ClsVal_FileGetInfo.Int_NotAttributes) = 0 _
                                    OrElse (ClsFindData.fileAttributes And CInt(ClsVal_FileGetInfo.Int_NotAttributes)) = 0 Then

                                        Dim BlnCheck As Boolean = True

                                        '検索パターンを確認する

                                        Select Case ClsVal_FileGetInfo.Int_SearchPatternStyle
                                            ' Pattern styles 1 and 2 require the name to match at
                                            ' least one pattern in the list, checked in order
                                            ' until the first hit; any other style skips the name
                                            ' check.
                                            Case 1, 2
                                                Dim BlnPatternMatch As Boolean = False
                                                For Each StrPattern As String In ClsVal_FileGetInfo.Str_SearchPattern
                                                    If SearchWcString(ClsFindData.fileName, StrPattern, 0, 0, 0, True) Then
                                                        BlnPatternMatch = True
                                                        Exit For
                                                    End If
                                                Next
                                                If Not BlnPatternMatch Then
                                                    BlnCheck = False
                                                End If
                                        End Select

                                        'ファイルサイズを確認する

                                        If BlnCheck AndAlso ClsVal_FileGetInfo.Bln_GetFileList_SelectFileSize Then
                                            ' Size style 0 sets a minimum and style 1 a maximum,
                                            ' and both limits are inclusive: with a limit of 1024,
                                            ' a 1024-byte file passes either way while 1023 fails
                                            ' the minimum and 1025 fails the maximum.
                                            Dim LngFileSize As Long = GetFileSize(ClsFindData.nFileSizeLow, ClsFindData.nFileSizeHigh)
                                            Select Case ClsVal_FileGetInfo.Int_GetFileList_SelectFileSize_Style
                                                Case 0
                                                    If LngFileSize < ClsVal_FileGetInfo.Int_GetFileList_SelectFileSize_Size Then
                                                        BlnCheck = False
                                                    End If
                                                Case 1
                                                    If LngFileSize > ClsVal_FileGetInfo.Int_GetFileList_SelectFileSize_Size Then
                                                        BlnCheck = False
                                                    End If
                                            End Select
                                        End If

                                        '日付を確認する

                                        If BlnCheck AndAlso ClsVal_FileGetInfo.Bln_GetFileList_GetDate Then

                                            ' Stays Date.MinValue when the kind is neither 0 (last
                                            ' write) nor 1 (creation); the window checks below
                                            ' then run against that minimum value.
                                            Dim DateFileTime As Date = Date.MinValue

                                            Select Case ClsVal_FileGetInfo.Int_GetFileList_GetDate_Kind
                                                Case 0
                                                    DateFileTime = GetFileTime(CYRIBEX_FILE_TIME_KIND.KIND_LAST_WRITE, CYRIBEX_FILE_TIME_STYLE.STYLE_UTC, ClsFindData)
                                                Case 1
                                                    DateFileTime = GetFileTime(CYRIBEX_FILE_TIME_KIND.KIND_CREATE, CYRIBEX_FILE_TIME_STYLE.STYLE_UTC, ClsFindData)
                                            End Select

                                            ' Every style keeps the file only when both day
                                            ' differences have the required sign, so both ends of
                                            ' the window are inclusive and times within a day are
                                            ' compared at day granularity.
                                            Select Case ClsVal_FileGetInfo.Int_GetFileList_GetDate_Style
                                                Case 0
                                                    ' Style 0 opens the window a number of months before
                                                    ' the base date: with 3 months, a file from the base
                                                    ' date back to the same day three months earlier
                                                    ' passes.
                                                    Dim DateStart As Date = DateAdd(DateInterval.Month, ClsVal_FileGetInfo.Int_GetFileList_GetDate_Style_Month * -1, ClsVal_FileGetInfo.Date_GetFileList_GetDate_StdYMD)
                                                    Dim ClsDateDiff As CYRIBEXDate.CYRIBEXDateDiff = New CYRIBEXDate.CYRIBEXDateDiff
                                                    If ClsDateDiff.DateDiff(DateInterval.Day, DateStart, DateFileTime, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 _
                                                    OrElse ClsDateDiff.DateDiff(DateInterval.Day, DateFileTime, ClsVal_FileGetInfo.Date_GetFileList_GetDate_StdYMD, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                                                        BlnCheck = False
                                                    End If
                                                    ClsDateDiff = Nothing
                                                Case 1
                                                    ' Style 1 is the same window counted in days, so
                                                    ' with 7 a file dated up to seven days before the
                                                    ' base date, or on the base date itself, passes.
                                                    Dim DateStart As Date = DateAdd(DateInterval.Day, ClsVal_FileGetInfo.Int_GetFileList_GetDate_Style_Day * -1, ClsVal_FileGetInfo.Date_GetFileList_GetDate_StdYMD)
                                                    Dim ClsDateDiff As CYRIBEXDate.CYRIBEXDateDiff = New CYRIBEXDate.CYRIBEXDateDiff
                                                    If ClsDateDiff.DateDiff(DateInterval.Day, DateStart, DateFileTime, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 _
                                                    OrElse ClsDateDiff.DateDiff(DateInterval.Day, DateFileTime, ClsVal_FileGetInfo.Date_GetFileList_GetDate_StdYMD, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                                                        BlnCheck = False
                                                    End If
                                                    ClsDateDiff = Nothing
                                                Case 2
                                                    Dim ClsDateDiff As CYRIBEXDate.CYRIBEXDateDiff = New CYRIBEXDate.CYRIBEXDateDiff
                                                    ' Style 2 uses explicit start and end dates instead
                                                    ' of a base date, keeping files dated on or between
                                                    ' them.
                                                    If 0 > ClsDateDiff.DateDiff(DateInterval.Day, ClsVal_FileGetInfo.Date_GetFileList_GetDate_Style_StartYMD, DateFileTime, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) _
                                                    OrElse 0 < ClsDateDiff.DateDiff(DateInterval.Day, ClsVal_FileGetInfo.Date_GetFileList_GetDate_Style_EndYMD, DateFileTime, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) Then
                                                        BlnCheck = False
                                                    End If
                                                    ClsDateDiff = Nothing
                                            End Select

                                        End If

                                        BlnAdd = BlnCheck

                                    End If

                                End If

                            End If

                            If BlnAdd Then

                                ' With SortOn the entry goes into the sorted collection, keyed by
                                ' the info object itself, so order follows that object's
                                ' comparison as each file is inserted.
                                Select Case IntCls_GetFileList_SortStyle
                                    Case CYRIBEX_FileList_Sort_Style.UnKnown, CYRIBEX_FileList_Sort_Style.LastSort
                                        Cls_FileInfo.Add(ClsFileInfo)
                                    Case CYRIBEX_FileList_Sort_Style.SortOn
                                        Cls_SFileInfo.Add(ClsFileInfo, ClsFileInfo)
                                End Select

                                ' The event hands over the whole collection together with the
                                ' newly added file's path, so a handler can show progress or read
                                ' everything found so far.
                                If IntCls_Instance_Event_GetFileListOneAdd IsNot Nothing Then
                                    Dim NsdfileEvent As CYRIBEXFileFolderListEventArgs = Nothing
                                    Select Case IntCls_GetFileList_SortStyle
                                        Case CYRIBEX_FileList_Sort_Style.UnKnown, CYRIBEX_FileList_Sort_Style.LastSort
                                            NsdfileEvent = New CYRIBEXFileFolderListEventArgs(Cls_FileInfo, ClsFileInfo.FullPath)
                                        Case CYRIBEX_FileList_Sort_Style.SortOn
                                            NsdfileEvent = New CYRIBEXFileFolderListEventArgs(Cls_SFileInfo, ClsFileInfo.FullPath)
                                    End Select
                                    ' The caller's object travels both as the event sender and
                                    ' inside the event arguments.
                                    NsdfileEvent.SenderObject = ClsVal_FileGetInfo.Obj_Sender
                                    RaiseEvent Event_GetFileListOneAdd(ClsVal_FileGetInfo.Obj_Sender, NsdfileEvent)
                                    ' Setting SearchStop in the handler ends this folder's loop
                                    ' through the local flag and, through the class flag, prevents
                                    ' the sub-folder pass and any folder not yet entered.
                                    If NsdfileEvent.SearchStop Then
                                        BlnSearchStop = True
                                        BlnCls_StopGetFileList = True
                                    End If
                                    NsdfileEvent = Nothing
                                End If

                            End If

                        End If

                    Loop While FindDataLib.FindNextFileW(IntPtr_FindHandle, ClsFindData) <> 0 AndAlso Not BlnSearchStop

                End If

                ' A folder is recorded only after all its files, and is left out when the search
                ' was stopped while it was being read.
                If Not BlnSearchStop Then
                    Select Case IntCls_GetFileList_SortStyle
                        Case CYRIBEX_FileList_Sort_Style.UnKnown, CYRIBEX_FileList_Sort_Style.LastSort
                            Cls_FolderInfo.Add(ClsFolderInfo)
                        Case CYRIBEX_FileList_Sort_Style.SortOn
                            Cls_SFolderInfo.Add(ClsFolderInfo, ClsFolderInfo)
                    End Select
                End If

                ' The folder-end event fires even for a stopped folder, so listeners always learn
                ' that this folder's loop has ended.
                If IntCls_Instance_Event_GetFileListOneFolderEnd IsNot Nothing Then
                    Dim NsdfileEvent As CYRIBEXFileFolderListEventArgs = Nothing
                    Select Case IntCls_GetFileList_SortStyle
                        Case CYRIBEX_FileList_Sort_Style.UnKnown, CYRIBEX_FileList_Sort_Style.LastSort
                            NsdfileEvent = New CYRIBEXFileFolderListEventArgs(Cls_FolderInfo, ClsFolderInfo.FullPath)
                        Case CYRIBEX_FileList_Sort_Style.SortOn
                            NsdfileEvent = New CYRIBEXFileFolderListEventArgs(Cls_SFolderInfo, ClsFolderInfo.FullPath)
                    End Select
                    NsdfileEvent.SenderObject = ClsVal_FileGetInfo.Obj_Sender
                    RaiseEvent Event_GetFileListOneFolderEnd(ClsVal_FileGetInfo.Obj_Sender, NsdfileEvent)
                    NsdfileEvent = Nothing
                End If

                ' Sub-folders are searched only when nothing has stopped the run; otherwise the
                ' method returns False without raising the all-folders event.
                If Not BlnSearchStop AndAlso Not BlnCls_StopGetFileList Then

                    ' Short-circuit order matters: GetFileListSubFolders is called only when the
                    ' sub-folder search is enabled and this folder was not skipped, so the event
                    ' below fires after a folder's entire subtree, the deepest folders first.
                    If Not BlnSubFolderSearch OrElse Not BlnFolderCheck OrElse Not ClsVal_FileGetInfo.Bln_SubFolder _
                    OrElse GetFileListSubFolders(ClsVal_FileGetInfo, LstSubFolder) Then

                        If IntCls_Instance_Event_GetFileListOneAllFolderEnd IsNot Nothing Then
                            Dim NsdfileEvent As CYRIBEXFileFolderListEventArgs = Nothing
                            Select Case IntCls_GetFileList_SortStyle
                                Case CYRIBEX_FileList_Sort_Style.UnKnown, CYRIBEX_FileList_Sort_Style.LastSort
                                    NsdfileEvent = New CYRIBEXFileFolderListEventArgs(Cls_FolderInfo, ClsFolderInfo.FullPath)
                                Case CYRIBEX_FileList_Sort_Style.SortOn
                                    NsdfileEvent = New CYRIBEXFileFolderListEventArgs(Cls_SFolderInfo, ClsFolderInfo.FullPath)
                            End Select
                            NsdfileEvent.SenderObject = ClsVal_FileGetInfo.Obj_Sender
                            RaiseEvent Event_GetFileListOneAllFolderEnd(ClsVal_FileGetInfo.Obj_Sender, NsdfileEvent)
                        End If

                        ' Success also covers the case where sub-folders were not requested at
                        ' all.
                        BlnReturnValue = True

                    End If

                End If

            End If

        Catch ex As Exception

        Finally

            ' Closes the wildcard find handle even when an exception left the loop early; the
            ' error itself is swallowed and the method returns False.
            If IntPtr_FindHandle <> New IntPtr(-1) Then
                FindClose(IntPtr_FindHandle)
                IntPtr_FindHandle = New IntPtr(-1)
            End If

        End Try

        Return BlnReturnValue

    End Function

    ''' <summary>
    ''' サブフォルダーごとにファイル一覧を取得する。
    ''' </summary>
    Private Function GetFileListSubFolders _
    (ByVal ClsVal_FileGetInfo As FILE_GET_INFO _
    , ByVal LstVal_SubFolder As Collections.Generic.List(Of String) _
    ) As Boolean

        ' Starts True so that an empty list, a folder without sub-folders, counts as success.
        Dim BlnReturnValue As Boolean = True

        For Each StrSubFolder As String In LstVal_SubFolder
            ' The class stop flag is checked before each sub-folder so a stop requested deep in
            ' one branch ends the walk without entering the remaining siblings.
            If BlnCls_StopGetFileList Then
                Return False
            End If
            ' A failing sub-folder does not end the loop; its siblings are still searched and only
            ' the combined result becomes False.
            If Not GetFileListSub(ClsVal_FileGetInfo, StrSubFolder) Then
                BlnReturnValue = False
            End If
        Next

        Return BlnReturnValue

    End Function

    ''' <summary>
    ''' バックグラウンドのファイル一覧取得が終了したときに呼ばれる
    ''' </summary>
    Private Sub GetFileListSubCallBack(ByVal Ar As IAsyncResult)

        ' Runs when the background file search ends; the outer Try and Finally make sure the run
        ' state is reset even if an event handler throws.
        Try

            Dim ObjSender As Object = Nothing
            Dim ClsLoc_FileGetInfo As FILE_GET_INFO = Nothing
            Dim NsdfileEvent As CYRIBEXFileFolderListEventArgs

            Try
                ' The async state carries both the search settings and the delegate that was
                ' started, which EndInvoke needs to complete the call.
                Dim ClsLoc_GetInfo2 As CYRIBEXFILE_GET_INFO_2 = CType(Ar.AsyncState, CYRIBEXFILE_GET_INFO_2)
                ClsLoc_FileGetInfo = ClsLoc_GetInfo2.ClsFileGetInfo
                ' EndInvoke completes the background call and would rethrow its exception; that is
                ' swallowed so that the end event below is still raised.
                ClsLoc_GetInfo2.FileList.EndInvoke(Ar)
            Catch ex As Exception
            End Try

            NsdfileEvent = Nothing

            ' UnKnown returns entries in the order they were found, LastSort sorts them once here,
            ' and SortOn already holds them sorted from insertion.
            Select Case IntCls_GetFileList_SortStyle
                Case CYRIBEX_FileList_Sort_Style.UnKnown
                    NsdfileEvent = New CYRIBEXFileFolderListEventArgs(Cls_FileInfo, Nothing)
                Case CYRIBEX_FileList_Sort_Style.LastSort
                    ' A stopped search is returned unsorted, so a cancelled run is not delayed by
                    ' sorting partial results.
                    If Not BlnCls_StopGetFileList Then
                        Using ClsLoc_Sort As CYRIBEXFileListSort = New CYRIBEXFileListSort
                            ClsLoc_Sort.SortFileList(Cls_FileInfo, CType(IntCls_GetFileList_SortType, CYRIBEXFileListSort.CYRIBEX_FILE_SEARCH_SORT_STYLE), IntCls_StringComparison)
                        End Using
                    End If
                    NsdfileEvent = New CYRIBEXFileFolderListEventArgs(Cls_FileInfo, Nothing)
                Case CYRIBEX_FileList_Sort_Style.SortOn
                    NsdfileEvent = New CYRIBEXFileFolderListEventArgs(Cls_SFileInfo, Nothing)
            End Select

            ' When the settings could not be read from the async state, the end event is raised
            ' with a Nothing sender.
            If ClsLoc_FileGetInfo IsNot Nothing Then
                ObjSender = ClsLoc_FileGetInfo.Obj_Sender
            End If

            RaiseEvent Event_GetFileListEnd(ObjSender, NsdfileEvent)
            NsdfileEvent = Nothing

            ' All four handlers attached for this run are detached after the end event, so
            ' handlers from one run are not called again by the next one.
            RemoveHandler_Event_GetFileListOneAdd()
            RemoveHandler_Event_GetFileListOneFolderEnd()
            RemoveHandler_Event_GetFileListOneAllFolderEnd()
            RemoveHandler_Event_GetFileListEnd()

        Catch ex As Exception

        Finally

            ' Reset in Finally so that IsGetFileListRunning-style checks never stay at Running
            ' after a failed or cancelled run.
            IntCls_GetFileListRun = CYRIBEX_File_Run_Style.NotRunning

        End Try

    End Sub

#End Region

#Region "IsGetFolderRunning"

    ''' <summary>
    ''' Converts the stored integer run state back into the enum; GetFolderList sets it to Running
    ''' at start and back to NotRunning when it fails.
    ''' </summary>
    Public ReadOnly Property IsGetFolderRunning() As CYRIBEX_File_Run_Style
        Get
            Return CType(IntCls_GetFolderListRun, CYRIBEX_File_Run_Style)
        End Get
    End Property

#End Region

#Region "StopGetFolderList"

    ''' <summary>
    ''' GetFolderList resets this flag to False at every start, so setting it True only has an
    ''' effect on a search that is already running.
    ''' </summary>
    Public Property StopGetFolderList() As Boolean
        Get
            Return BlnCls_StopGetFolderList
        End Get
        Set(ByVal Value As Boolean)
            BlnCls_StopGetFolderList = Value
        End Set
    End Property

#End Region

#Region "GetFolderList_SubFolderClassNoCheck"

    ''' <summary>
    ''' Copied into the search settings when GetFolderList starts, so a change during a run applies
    ''' to the next run only.
    ''' </summary>
    Public Property GetFolderList_SubFolderClassNoCheck() As Boolean
        Get
            Return BlnCls_GetFolderList_SubFolderClassNoCheck
        End Get
        Set(ByVal Value As Boolean)
            BlnCls_GetFolderList_SubFolderClassNoCheck = Value
        End Set
    End Property

#End Region

#Region "GetFolderList_SubFolderClassNo"

    ''' <summary>
    ''' Also copied into the search settings at start, together with the flag above.
    ''' </summary>
    Public Property GetFolderList_SubFolderClassNo() As Integer
        Get
            Return IntCls_GetFolderList_SubFolderClassNo
        End Get
        Set(ByVal Value As Integer)
            IntCls_GetFolderList_SubFolderClassNo = Value
        End Set
    End Property

#End Region

#Region "GetFolderList_SortStyle"

    ''' <summary>
    ''' Read at start to decide which folder collection is cleared or created: the list for UnKnown
    ''' and LastSort, the sorted list for SortOn.
    ''' </summary>
    Public Property GetFolderList_SortStyle() As CYRIBEX_FolderList_Sort_Style
        Get
            Return IntCls_GetFolderList_SortStyle
        End Get
        Set(ByVal Value As CYRIBEX_FolderList_Sort_Style)
            IntCls_GetFolderList_SortStyle = Value
        End Set
    End Property

#End Region

#Region "GetFolderList_SortType"

    ''' <summary>
    ''' Stored for the folder search to use when ordering results.
    ''' </summary>
    Public Property GetFolderList_SortType() As CYRIBEX_FILE_SEARCH_DATA_INFO.CYRIBEX_FILE_SEARCH_SORT_STYLE
        Get
            Return IntCls_GetFolderList_SortType
        End Get
        Set(ByVal Value As CYRIBEX_FILE_SEARCH_DATA_INFO.CYRIBEX_FILE_SEARCH_SORT_STYLE)
            IntCls_GetFolderList_SortType = Value
        End Set
    End Property

#End Region

#Region "Public Event Event_GetFolderListOneAdd As FileListEventHandler"

#End Region

#Region "GetFolderList"

    ''' <summary>
    ''' フォルダのリストを取得する。
    ''' </summary>
    ''' <param name="StrVal_Path">検索するフォルダー</param>
    ''' <param name="BlnVal_SubFolder">サブフォルダーも検索するとき TRUE を指定する</param>
    ''' <param name="EventVal_GetFolderListOneAdd">フォルダー一覧が１件取得されたときに発生する code FileListEventHandler</param>
    ''' <param name="EventVal_GetFolderListEnd">フォルダー一覧の取得が終了したときに発生する code FileListEventHandler</param>
    ''' <param name="BlnVal_Synchronization">Function の処理が終わるまで戻らない場合は、TRUE (実行待ち)を指定する</param>
    ''' <returns>実行に成功した場合 TRUE</returns>
    ''' <remarks>複数のフォルダ一覧取得処理が可能</remarks>
    Public Function GetFolderList _
    (ByVal StrVal_Path As String _
    , ByVal BlnVal_SubFolder As Boolean _
    , ByVal EventVal_GetFolderListOneAdd As FileListEventHandler _
    , ByVal EventVal_GetFolderListEnd As FileListEventHandler _
    , Optional ByVal BlnVal_Synchronization As Boolean = False _
    ) As Boolean

        Dim BlnReturnValue As Boolean = False

        Try
            ' Passing Nothing as FileAttributes gives 0 for both masks, and the access-folder
            ' check is turned on.
            BlnReturnValue = GetFolderList _
            (StrVal_Path _
            , BlnVal_SubFolder _
            , CType(Nothing, FileAttributes) _
            , CType(Nothing, FileAttributes) _
            , True _
            , EventVal_GetFolderListOneAdd _
            , EventVal_GetFolderListEnd _
            , BlnVal_Synchronization _
            )
        Catch ex As Exception
        End Try

        Return BlnReturnValue

    End Function

    ''' <summary>
    ''' フォルダのリストを取得する。
    ''' </summary>
    ''' <param name="StrVal_Path">検索するフォルダー</param>
    ''' <param name="BlnVal_SubFolder">サブフォルダーも検索するとき TRUE を指定する</param>
    ''' <param name="IntVal_Attributes">探すフォルダの IO.FileAttributes</param>
    ''' <param name="IntVal_NotAttributes">探さないフォルダの IO.FileAttributes</param>
    ''' <param name="EventVal_GetFolderListOneAdd">フォルダー一覧が１件取得されたときに発生する code FileListEventHandler</param>
    ''' <param name="EventVal_GetFolderListEnd">フォルダー一覧の取得が終了したときに発生する code FileListEventHandler</param>
    ''' <param name="BlnVal_Synchronization">Function の処理が終わるまで戻らない場合は、TRUE (実行待ち)を指定する</param>
    ''' <returns>実行に成功した場合 TRUE</returns>
    ''' <remarks>複数のフォルダ一覧取得処理が可能</remarks>
    Public Function GetFolderList _
    (ByVal StrVal_Path As String _
    , ByVal BlnVal_SubFolder As Boolean _
    , ByVal IntVal_Attributes As System.IO.FileAttributes _
    , ByVal IntVal_NotAttributes As System.IO.FileAttributes _
    , ByVal EventVal_GetFolderListOneAdd As FileListEventHandler _
    , ByVal EventVal_GetFolderListEnd As FileListEventHandler _
    , Optional ByVal BlnVal_Synchronization As Boolean = False _
    ) As Boolean

        Dim BlnReturnValue As Boolean = False

        Try
            ' Same as the shortest overload but with caller-given attribute masks; the
            ' access-folder check stays on.
            BlnReturnValue = GetFolderList _
            (StrVal_Path _
            , BlnVal_SubFolder _
            , IntVal_Attributes _
            , IntVal_NotAttributes _
            , True _
            , EventVal_GetFolderListOneAdd _
            , EventVal_GetFolderListEnd _
            , BlnVal_Synchronization _
            )
        Catch ex As Exception
        End Try

        Return BlnReturnValue

    End Function

    ''' <summary>
    ''' フォルダのリストを取得する。
    ''' </summary>
    ''' <param name="StrVal_Path">検索するフォルダー</param>
    ''' <param name="BlnVal_SubFolder">サブフォルダーも検索するとき TRUE を指定する</param>
    ''' <param name="BlnVal_AccessFolder">探す/探さないフォルダを確認する TRUE (チェックしないときに使用)</param>
    ''' <param name="IntVal_Attributes">探すフォルダの IO.FileAttributes</param>
    ''' <param name="IntVal_NotAttributes">探さないフォルダの IO.FileAttributes</param>
    ''' <param name="EventVal_GetFolderListOneAdd">フォルダー一覧が１件取得されたときに発生する code FileListEventHandler</param>
    ''' <param name="EventVal_GetFolderListEnd">フォルダー一覧の取得が終了したときに発生する code FileListEventHandler</param>
    ''' <param name="BlnVal_Synchronization">Function の処理が終わるまで戻らない場合は、TRUE (実行待ち)を指定する</param>
    ''' <returns>実行に成功した場合 TRUE</returns>
    ''' <remarks>複数のフォルダ一覧取得処理が可能</remarks>
    Public Function GetFolderList _
    (ByVal StrVal_Path As String _
    , ByVal BlnVal_SubFolder As Boolean _
    , ByVal IntVal_Attributes As System.IO.FileAttributes _
    , ByVal IntVal_NotAttributes As System.IO.FileAttributes _
    , ByVal BlnVal_AccessFolder As Boolean _
    , ByVal EventVal_GetFolderListOneAdd As FileListEventHandler _
    , ByVal EventVal_GetFolderListEnd As FileListEventHandler _
    , Optional ByVal BlnVal_Synchronization As Boolean = False _
    ) As Boolean

        Dim BlnReturnValue As Boolean = False

        Try
            ' Passes Nothing as the sender object, so events raised by this run carry no caller
            ' object.
            BlnReturnValue = GetFolderList _
            (StrVal_Path _
            , BlnVal_SubFolder _
            , IntVal_Attributes _
            , IntVal_NotAttributes _
            , BlnVal_AccessFolder _
            , EventVal_GetFolderListOneAdd _
            , EventVal_GetFolderListEnd _
            , Nothing _
            , BlnVal_Synchronization _
            )
        Catch ex As Exception
        End Try

        Return BlnReturnValue

    End Function

    ''' <summary>
    ''' フォルダのリストを取得する。
    ''' </summary>
    ''' <param name="StrVal_Path">検索するフォルダー</param>
    ''' <param name="BlnVal_SubFolder">サブフォルダーも検索するとき TRUE を指定する</param>
    ''' <param name="BlnVal_AccessFolder">探す/探さないフォルダを確認する TRUE (チェックしないときに使用)</param>
    ''' <param name="IntVal_Attributes">探すフォルダの IO.FileAttributes</param>
    ''' <param name="IntVal_NotAttributes">探さないフォルダの IO.FileAttributes</param>
    ''' <param name="EventVal_GetFolderListOneAdd">フォルダー一覧が１件取得されたときに発生する code FileListEventHandler</param>
    ''' <param name="EventVal_GetFolderListEnd">フォルダー一覧の取得が終了したときに発生する code FileListEventHandler</param>
    ''' <param name="ObjRef_Object">任意の Object を指定する</param>
    ''' <param name="BlnVal_Synchronization">Function の処理が終わるまで戻らない場合は、TRUE (実行待ち)を指定する</param>
    ''' <param name="BlnVal_SetStartPath">開始パスもフォルダー一覧の検索に追加する</param>
    ''' <param name="EventVal_OneSearchFile">処理フォルダーが変更されたときに発生する code FileListEventHandler (注意：処理時間が長くなる)</param>
    ''' <returns>実行に成功した場合 TRUE</returns>
    ''' <remarks>複数のフォルダ一覧取得処理が可能</remarks>
    Public Function GetFolderList _
    (ByVal StrVal_Path As String _
    , ByVal BlnVal_SubFolder As Boolean _
    , ByVal IntVal_Attributes As FileAttributes _
    , ByVal IntVal_NotAttributes As FileAttributes _
    , ByVal BlnVal_AccessFolder As Boolean _
    , ByVal EventVal_GetFolderListOneAdd As FileListEventHandler _
    , ByVal EventVal_GetFolderListEnd As FileListEventHandler _
    , ByRef ObjRef_Object As Object _
    , Optional ByVal BlnVal_Synchronization As Boolean = False _
    , Optional ByVal BlnVal_SetStartPath As Boolean = False _
    , Optional ByVal EventVal_OneSearchFile As FileListEventHandler = Nothing _
    ) As Boolean

        ' The running state and the cleared stop flag are set before the Try, so a previous stop
        ' request never cancels a new run.
        Dim BlnReturnValue As Boolean = False
        IntCls_GetFolderListRun = CYRIBEX_File_Run_Style.Running
        BlnCls_StopGetFolderList = False

        Dim BlnGetFolderListAllStart As Boolean = False

        Try

            Dim Str_Path_FileName As String = GetRunFolderName(StrVal_Path)

            ' A path that is not a folder returns False; the Finally block then runs the cleanup
            ' and resets the run state.
            If IsFolder(StrVal_Path) Then

                Dim ClsLoc_FileGetInfo As FILE_GET_INFO = New FILE_GET_INFO

                ' Only the collection for the current sort style is emptied or created; the other
                ' one keeps whatever an earlier run left in it.
                Select Case IntCls_GetFolderList_SortStyle

                    Case CYRIBEX_FolderList_Sort_Style.UnKnown, CYRIBEX_FolderList_Sort_Style.LastSort

                        If Cls_FolderInfo IsNot Nothing Then
                            Cls_FolderInfo.Clear()
                        Else
                            Cls_FolderInfo = New Collections.ArrayList
                        End If

                    Case CYRIBEX_FolderList_Sort_Style.SortOn

                        If Cls_SFolderInfo IsNot Nothing Then
                            Cls_SFolderInfo.Clear()
                        Else
                            Cls_SFolderInfo = New Collections.SortedList
                        End If

                End Select

                ' The settings are copied into a new object per run, so later changes to the class
                ' properties do not affect a search already in progress.
                With ClsLoc_FileGetInfo
                    .Bln_SubFolder = BlnVal_SubFolder
                    ' Without SetSubFolderCheckCount the check count is 1; a configured value of
                    ' -1 makes the synchronous path below return success without searching.
                    If SetSubFolderCheckCount = True Then
                        .Int_SubFolderCheckCount = IntCls_SubFolderCheckCount
                    Else
                        .Int_SubFolderCheckCount = 1
                    End If
                    .Int_Attributes = IntVal_Attributes
                    .Int_NotAttributes = IntVal_NotAttributes
                    .Bln_AccessFolder = BlnVal_AccessFolder
                    .Obj_Sender = ObjRef_Object
                    .Bln_ClassNoCheck = BlnCls_GetFolderList_SubFolderClassNoCheck
                    .Int_ClassNo = IntCls_GetFolderList_SubFolderClassNo
                End With

                ' Handlers are attached before the start path is reported, so the caller's one-add
                ' handler also sees that first entry.
                AddHandler_Event_GetFolderListOneAdd(EventVal_GetFolderListOneAdd)
                AddHandler_Event_GetFolderListEnd(EventVal_GetFolderListEnd)
                AddHandler_Event_OneSearchFile(EventVal_OneSearchFile)

                If BlnVal_SetStartPath Then

                    'フォルダーを取得して追加する

                    If BlnCls_UseMAXPATH OrElse StrVal_Path.Length < 248 Then

                        ' Reached only when long paths are allowed or the path is shorter than 248
                        ' characters, so a 300-character start path is not added unless
                        ' BlnCls_UseMAXPATH is set.
                        Dim ClsLoc_File_Info As CYRIBEXFileInfo = _
                        GetFileDataInfo(StrVal_Path, False)

                        If ClsLoc_File_Info IsNot Nothing Then
                            Dim NsdfileEvent As CYRIBEXFileFolderListEventArgs = Nothing
                            Select Case IntCls_GetFolderList_SortStyle
                                Case CYRIBEX_FolderList_Sort_Style.UnKnown, CYRIBEX_FolderList_Sort_Style.LastSort
                                    Cls_FolderInfo.Add(ClsLoc_File_Info)
                                    NsdfileEvent = New CYRIBEXFileFolderListEventArgs(Cls_FolderInfo, ClsLoc_File_Info.Str_FullPath)
                                Case CYRIBEX_FolderList_Sort_Style.SortOn
                                    ' SortedList.Add throws when an equal key is already present;
                                    ' such an exception would land in the outer Catch and make the
                                    ' call return False.
                                    Cls_SFolderInfo.Add(ClsLoc_File_Info, ClsLoc_File_Info)
                                    NsdfileEvent = New CYRIBEXFileFolderListEventArgs(Cls_SFolderInfo, ClsLoc_File_Info.Str_FullPath)
                            End Select
                            NsdfileEvent.SenderObject = ClsLoc_FileGetInfo.Obj_Sender
                            ' Unlike the file search, this event is raised with Me as sender and
                            ' the caller's object only inside the arguments.
                            RaiseEvent Event_GetFolderListOneAdd(Me, NsdfileEvent)
                            NsdfileEvent = Nothing
                        End If
                    End If
                End If

                If BlnVal_Synchronization Then
                    'Function の処理が終わるまで戻らない場合

                    If ClsLoc_FileGetInfo.Int_SubFolderCheckCount = -1 Then
                        ' A check count of -1 is treated as success without walking the tree.
                        BlnReturnValue = True
                    Else
                        ' The synchronous search receives both the path as given and its API form
                        ' for the Win32 find calls.
                        Dim apiPath As String =
                            GetAPIFilePath(StrVal_Path, False)
                        BlnReturnValue = GetFolderListSub(ClsLoc_FileGetInfo, StrVal_Path, apiPath)
                    End If

                    ' Handlers are detached right after a synchronous search, because no callback
                    ' will run to do it.
                    RemoveHandler_Event_GetFolderListOneAdd()
                    RemoveHandler_Event_GetFolderListEnd()
                    RemoveHandler_Event_OneSearchFile()

                    ' Exit Function still runs the Finally block, which cleans up and resets the
                    ' run state because the return value is False.
                    If BlnReturnValue = False Then
                        Exit Function
                    End If

                Else
                    'BeginInvoke()（バックグラウンドでフォルダリスト取得処理を行う）場合

                    Dim Delegate_GetFolderListAll As GetFolderListAll = _
                    New GetFolderListAll(AddressOf GetFolderListSub)

                    ' Set before BeginInvoke so that if starting the background call throws, the
                    ' Finally block picks the cleanup for a started run rather than the one for a
                    ' run that never began.
                    BlnGetFolderListAllStart = True

                    ' The delegate itself is passed as the async state so that the callback can
                    ' call EndInvoke on it; this method then returns while the walk continues on a
                    ' pool thread.
                    Delegate_GetFolderListAll.BeginInvoke _
                    (ClsLoc_FileGetInfo _
                    , StrVal_Path _
                    , StrVal_Path _
                    , AddressOf GetFolderListSubCallBack _
                    , Delegate_GetFolderListAll _
                    )

                End If

                ' For a background run True only means the search was started; its outcome arrives
                ' through the end event.
                BlnReturnValue = True

            End If

        Catch ex As Exception

        Finally

            ' Cleanup runs only on failure, with 0 after a background start was attempted and -1
            ' otherwise, and the run state is set back to NotRunning.
            If BlnReturnValue = False Then

                If BlnGetFolderListAllStart Then
                    GetFolderList_Dispose(0)
                Else
                    GetFolderList_Dispose(-1)
                End If

                IntCls_GetFolderListRun = CYRIBEX_File_Run_Style.NotRunning

            End If

        End Try

        Return BlnReturnValue

    End Function

    ''' <summary>
    ''' Empties and releases both folder collections; the next GetFolderList call recreates
    ''' whichever one its sort style needs.
    ''' </summary>
    Public Function Dispose_GetFolderList_Collections() As Boolean

        Dim BlnReturnValue As Boolean = False

        Try

            ' Each collection is cleared before being dropped, so any other code still holding a
            ' reference sees it empty.
            If Cls_FolderInfo IsNot Nothing Then
                Cls_FolderInfo.Clear()
                Cls_FolderInfo = Nothing
            End If

            If Cls_SFolderInfo IsNot Nothing Then
                Cls_SFolderInfo.Clear()
                Cls_SFolderInfo = Nothing
            End If

            BlnReturnValue = True

        Catch ex As Exception

        End Try

        Return BlnReturnValue

    End Function

#End Region

End Class
