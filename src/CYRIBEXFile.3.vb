' Starts a file search under a start folder, either on the calling thread or in the background.
' GetFileList checks the path and the search patterns, then readies the result collections. These
' are plain ArrayLists, or SortedLists whose comparer comes from GetFileList_SortType. It copies
' the call's options and the instance's size and date filters into a FILE_GET_INFO, attaches the
' caller's handlers to the four events, and passes everything to GetFileListSub.
' IntCls_GetFileListRun blocks overlapping runs, and the stored handler fields let the handlers be
' detached when the run ends. Set the sort style and type before calling.
Imports System.Management
Imports System.Runtime.InteropServices '**** API

Partial Public Class CYRIBEXFile
    Implements IDisposable

    ''' <summary>
    ''' Unsorted file results, used when the sort style is UnKnown or LastSort; each run clears and
    ''' reuses the existing instance rather than replacing it.
    ''' </summary>
    Public Cls_FileInfo As ArrayList

    ''' <summary>
    ''' Sorted file results, used when the sort style is SortOn; its comparer is chosen only when
    ''' the list is created, so a changed GetFileList_SortType takes effect only after this field
    ''' becomes Nothing, for example through Dispose_GetFileList_Collections.
    ''' </summary>
    Public Cls_SFileInfo As SortedList
    ''' <summary>
    ''' Backing fields for GetFileList_SortStyle and GetFileList_SortType; they are read only while
    ''' GetFileList prepares the collections.
    ''' </summary>
    Private IntCls_GetFileList_SortStyle As CYRIBEX_FileList_Sort_Style
    Private IntCls_GetFileList_SortType As CYRIBEX_FILE_SEARCH_DATA_INFO.CYRIBEX_FILE_SEARCH_SORT_STYLE

    ''' <summary>
    ''' Each field holds the exact delegate added to its event, so the matching RemoveHandler_*
    ''' routine can detach that same instance.
    ''' </summary>
    Private IntCls_Instance_Event_GetFileListOneAdd As FileListEventHandler
    Private IntCls_Instance_Event_GetFileListOneFolderEnd As FileListEventHandler
    Private IntCls_Instance_Event_GetFileListOneAllFolderEnd As FileListEventHandler
    Private IntCls_Instance_Event_GetFileListEnd As FileListEventHandler

    ''' <summary>
    ''' Folder results, split the same way as the file results; the sorted form always uses a
    ''' CYRIBEX_FOLDER_SEARCH_DATA_INFO comparer.
    ''' </summary>
    Public Cls_FolderInfo As ArrayList
    Public Cls_SFolderInfo As SortedList

    ''' <summary>
    ''' ファイルリスト取得
    ''' </summary>
    ''' <param name="StrVal_Path">開始PATH</param>
    ''' <param name="StrVal_SearchPattern">検索パターン
    ''' ※ファイル名／PATHには、半角"."２つと継続プラットフォームのディレクトリセパレータ(例)Windowsは、"\" 及び "/"のいずれかを含む場合、それは除外されます(意味がない為)
    ''' ※検索パターンが *..**** となる場合は、"*"のみと見なし、*..*"の他のパターンは全て検索されなくなり、"*"が優先されます。</param>
    ''' <param name="BlnVal_SubFolder">サブフォルダを検索する場合 : True</param>
    ''' <param name="IntVal_Attributes">取得するファイル属性 ※複合定義可能(00000000で属性判別不定)(0(00000000)ならどんな場合でも集計)(0(00000000)はIntVal_NotAttributes=選択された信にのみ使用可能)</param>
    ''' <param name="IntVal_NotAttributes">除外するファイル属性 ※複合定義可能(00000000で属性判別不定)</param>
    ''' <param name="IntVal_NotCheckFolderAttributes">除外するフォルダの属性 ※複合定義可能(00000000で属性判別不定)</param>
    ''' <param name="EventVal_GetFileListOneAdd">1ファイルが集計対象となった時点で発生</param>
    ''' <param name="EventVal_GetFileListOneFolderEnd">1フォルダのファイル集計が完了した時点で発生</param>
    ''' <param name="EventVal_GetFileListOneAllFolderEnd">再帰集計時の全フォルダのファイル集計が完了した時点で発生</param>
    ''' <param name="EventVal_GetFileListEnd">OnEnd 関数(End関数)発生後に発生</param>
    ''' <param name="ObjRef_Object">任意の情報が必要な場合、格納</param>
    ''' <param name="BlnVal_Synchronization">同期かどうか True:同期 False:非同期</param>
    ''' <remarks>※処理優先で作成であり、エラー処理部分は未完成です。</remarks>
    Public Function GetFileList( _
                                 ByVal StrVal_Path As String, _
                                 ByVal StrVal_SearchPattern As String, _
                                 ByVal BlnVal_SubFolder As Boolean, _
                                 ByVal IntVal_Attributes As IO.FileAttributes, _
                                 ByVal IntVal_NotAttributes As IO.FileAttributes, _
                                 ByVal IntVal_NotCheckFolderAttributes As IO.FileAttributes, _
                                 ByVal EventVal_GetFileListOneAdd As FileListEventHandler, _
                                 ByVal EventVal_GetFileListOneFolderEnd As FileListEventHandler, _
                                 ByVal EventVal_GetFileListOneAllFolderEnd As FileListEventHandler, _
                                 ByVal EventVal_GetFileListEnd As FileListEventHandler, _
                                 ByRef ObjRef_Object As Object, _
                                 Optional ByVal BlnVal_Synchronization As Boolean = False) As Boolean
        ' Becomes True only when a synchronous search succeeds or a background search has been
        ' started.
        Dim BlnLoc_RunReturn As Boolean = False
        ' A call made while another run is active returns False at once and changes no state.
        If IntCls_GetFileListRun = CYRIBEX_File_Run_Style.Running Then
            Return BlnLoc_RunReturn
        End If
        ' Marked Running before validation; the Finally block puts it back to NotRunning on
        ' failure, a synchronous scan when it returns, and a background scan's callback when it ends.
        IntCls_GetFileListRun = CYRIBEX_File_Run_Style.Running
        ' Cleared at the start of every run so a value left from an earlier run does not carry
        ' over.
        BlnCls_StopGetFileList = False
        ' Records whether work was handed to the background, so the Finally block can choose the
        ' argument for GetFileList_Dispose.
        Dim BlnLoc_Asynchronization As Boolean = False

        Try
            GetRunFolderName(StrVal_Path)
            ' If the path is not a folder, the rest of the Try is skipped, the result stays False
            ' and the Finally block cleans up.
            If IsFolder(StrVal_Path) Then
                '検索PATH//検索PATTERN正常確認
                Dim ClsLoc_Info As New FILE_GET_INFO
                ' With a null or empty pattern, Str_SearchPattern and Int_SearchPatternStyle keep
                ' their FILE_GET_INFO defaults.
                If Not (String.IsNullOrEmpty(StrVal_SearchPattern)) Then
                    ' CChar uses only the first character of the delimiter string; with ";" as the
                    ' delimiter, "*.txt;;*.log" gives two kept patterns, because empty pieces are
                    ' dropped below.
                    Dim StrSearchPatternArray As String() = StrVal_SearchPattern.Split(CChar(StrCls_SearchPatterndelimiter))
                    Dim StrSearchPattern As String() = Nothing
                    Dim StrColNo As Integer = 0
                    For Each StrSearchPatternString As String In StrSearchPatternArray
                        If Not (String.IsNullOrEmpty(StrSearchPatternString)) Then
                            ' The array grows by one slot for each kept piece, so its length
                            ' always equals StrColNo.
                            ReDim Preserve StrSearchPattern(StrColNo)
                            StrSearchPattern(StrColNo) = StrSearchPatternString
                            StrColNo = StrColNo + 1
                        End If
                    Next
                    ' Input made only of delimiters, such as ";;", keeps no pieces and is treated
                    ' like an empty pattern.
                    If Not (StrColNo = 0) Then
                        ClsLoc_Info.Str_SearchPattern = StrSearchPattern
                        ' Style 2 marks more than one pattern and style 1 exactly one; in the
                        ' example above "*.txt;;*.log" gets style 2.
                        If Not (StrColNo = 1) Then
                            ClsLoc_Info.Int_SearchPatternStyle = 2
                        Else
                            ClsLoc_Info.Int_SearchPatternStyle = 1
                        End If
                        '検索パターンに使えない記号が無いかどうかの判断
                        For Each StrSearchPattern_One As String In ClsLoc_Info.Str_SearchPattern
                            '.."＼"　や　.."/"
                            If StrSearchPattern_One.IndexOf(".." & System.IO.Path.DirectorySeparatorChar) <> -1 OrElse _
                                StrSearchPattern_One.IndexOf(".." & System.IO.Path.AltDirectorySeparatorChar) <> -1 OrElse _
                                StrSearchPattern_One.EndsWith("..") OrElse _
                                Not (IsUseOkFileName(StrSearchPattern_One, True)) OrElse _
                                Not (IsUseOkPathName(StrSearchPattern_One, False)) Then
                                ' One rejected pattern fails the whole call; "..\*.txt" or "*.."
                                ' jumps to the Finally block with a False result.
                                Exit Try
                            End If
                        Next
                    End If
                End If

                'ファイル取得
                Select Case IntCls_GetFileList_SortStyle
                    ' Unsorted mode only needs an empty ArrayList.
                    Case CYRIBEX_FileList_Sort_Style.UnKnown, CYRIBEX_FileList_Sort_Style.LastSort
                        If Cls_FileInfo Is Nothing Then
                            Cls_FileInfo = New ArrayList
                        Else
                            Cls_FileInfo.Clear()
                        End If
                    ' Sorted mode: when a list already exists it is only cleared and keeps its old
                    ' comparer.
                    Case CYRIBEX_FileList_Sort_Style.SortOn
                        If Cls_SFileInfo Is Nothing Then
                            Select Case IntCls_GetFileList_SortType
                                Case CYRIBEX_FILE_SEARCH_DATA_INFO.CYRIBEX_FILE_SEARCH_SORT_STYLE.FullPathName
                                    Dim ObjLoc_Comparer As New CYRIBEX_FILE_SEARCH_DATA_INFO_FullPathName
                                    Cls_SFileInfo = New SortedList(ObjLoc_Comparer)
                                Case CYRIBEX_FILE_SEARCH_DATA_INFO.CYRIBEX_FILE_SEARCH_SORT_STYLE.FileSize
                                    Dim ObjLoc_Comparer As New CYRIBEX_FILE_SEARCH_DATA_INFO_FileSize
                                    Cls_SFileInfo = New SortedList(ObjLoc_Comparer)
                                ' Other sort styles use the general comparer with one ascending
                                ' key per sort column: one for FileName, two for
                                ' FileName_FileSize; any other value passes Nothing to
                                ' SetSortType.
                                Case Else
                                    Dim ObjLoc_Comparer As New CYRIBEX_FILE_SEARCH_DATA_INFO
                                    Dim ObjLoc_Comparer_SortType As CYRIBEX_FILE_SEARCH_DATA_INFO.CYRIBEX_FILE_SEARCH_SORT_TYPE() = Nothing
                                    Select Case (IntCls_GetFileList_SortType)
                                        Case CYRIBEX_FILE_SEARCH_DATA_INFO.CYRIBEX_FILE_SEARCH_SORT_STYLE.FileName
                                            ReDim ObjLoc_Comparer_SortType(0)
                                            ObjLoc_Comparer_SortType(0) = CYRIBEX_FILE_SEARCH_DATA_INFO.CYRIBEX_FILE_SEARCH_SORT_TYPE.ASC
                                        Case CYRIBEX_FILE_SEARCH_DATA_INFO.CYRIBEX_FILE_SEARCH_SORT_STYLE.FileName_FileSize
                                            ReDim ObjLoc_Comparer_SortType(1)
                                            ObjLoc_Comparer_SortType(0) = CYRIBEX_FILE_SEARCH_DATA_INFO.CYRIBEX_FILE_SEARCH_SORT_TYPE.ASC
                                            ObjLoc_Comparer_SortType(1) = CYRIBEX_FILE_SEARCH_DATA_INFO.CYRIBEX_FILE_SEARCH_SORT_TYPE.ASC
                                    End Select
                                    ObjLoc_Comparer.SetSortType(ObjLoc_Comparer_SortType)
                                    ' SortStyle is read back through the property, which returns
                                    ' IntCls_GetFileList_SortType, the same value this Select
                                    ' tested.
                                    ObjLoc_Comparer.SortStyle = GetFileList_SortType
                                    Cls_SFileInfo = New SortedList(ObjLoc_Comparer)
                            End Select
                        Else
                            Cls_SFileInfo.Clear()
                        End If
                End Select

                'フォルダ取得
                Select Case IntCls_GetFileList_SortStyle
                    ' Folder collections follow the file collections, so both are plain or both
                    ' are sorted for the same run; a sort style matching no case prepares neither.
                    Case CYRIBEX_FileList_Sort_Style.UnKnown, CYRIBEX_FileList_Sort_Style.LastSort
                        If Cls_FolderInfo Is Nothing Then
                            Cls_FolderInfo = New ArrayList
                        Else
                            Cls_FolderInfo.Clear()
                        End If
                    Case CYRIBEX_FileList_Sort_Style.SortOn
                        If Cls_SFolderInfo Is Nothing Then
                            Dim ObjLoc_Comparer As New CYRIBEX_FOLDER_SEARCH_DATA_INFO
                            Cls_SFolderInfo = New SortedList(ObjLoc_Comparer)
                        Else
                            Cls_SFolderInfo.Clear()
                        End If
                End Select

                'ファイル＆フォルダ操作関連初期設定
                ClsLoc_Info.Bln_SubFolder = BlnVal_SubFolder
                ClsLoc_Info.Int_Attributes = IntVal_Attributes
                ClsLoc_Info.Int_NotAttributes = IntVal_NotAttributes
                ClsLoc_Info.Int_NotCheckFolderAttributes = IntVal_NotCheckFolderAttributes
                ' The size and date filters come from instance fields whose values are copied
                ' here, so later changes to those fields do not reach a run already in progress.
                ClsLoc_Info.Bln_GetFileList_SelectFileSize = BlnCls_GetFileList_SelectFileSize
                ClsLoc_Info.Int_GetFileList_SelectFileSize_Style = IntCls_GetFileList_SelectFileSize_Style
                ClsLoc_Info.Int_GetFileList_SelectFileSize_Size = IntCls_GetFileList_SelectFileSize_Size
                ' Formatting today's UTC date and parsing it back drops the time of day, giving
                ' midnight of the current UTC day as the date reference.
                ClsLoc_Info.Date_GetFileList_GetDate_StdYMD = Convert.ToDateTime(Date.UtcNow.ToString("yyyy/MM/dd"))
                ClsLoc_Info.Bln_GetFileList_GetDate = BlnCls_GetFileList_GetDate
                ClsLoc_Info.Int_GetFileList_GetDate_Kind = IntCls_GetFileList_GetDate_Kind
                ClsLoc_Info.Int_GetFileList_GetDate_Style = IntCls_GetFileList_GetDate_Style
                ClsLoc_Info.Int_GetFileList_GetDate_Style_Month = IntCls_GetFileList_GetDate_Style_Month
                ClsLoc_Info.Int_GetFileList_GetDate_Style_Day = IntCls_GetFileList_GetDate_Style_Day
                ClsLoc_Info.Date_GetFileList_GetDate_Style_StartYMD = DateCls_GetFileList_GetDate_Style_StartYMD
                ClsLoc_Info.Date_GetFileList_GetDate_Style_EndYMD = DateCls_GetFileList_GetDate_Style_EndYMD
                ' Only the caller's object is stored; the ByRef parameter is never assigned here.
                ClsLoc_Info.Obj_Sender = ObjRef_Object

                ' Handlers passed as Nothing are skipped, so the matching event has no handler
                ' from this call.
                AddHandler_Event_GetFileListOneAdd(EventVal_GetFileListOneAdd)
                AddHandler_Event_GetFileListOneFolderEnd(EventVal_GetFileListOneFolderEnd)
                AddHandler_Event_GetFileListOneAllFolderEnd(EventVal_GetFileListOneAllFolderEnd)
                AddHandler_Event_GetFileListEnd(EventVal_GetFileListEnd)

                With ClsLoc_Info
                    .Bln_AddRange = False
                    ' Bln_AddRange is True only when both attribute masks are 0, the pattern is
                    ' not multiple, no per-file handler is attached and the mode is unsorted. For
                    ' example, attributes 0, one pattern, no OneAdd handler and LastSort give
                    ' True; SortOn always gives False.
                    If .Int_Attributes = 0 AndAlso _
                        .Int_NotAttributes = 0 AndAlso _
                        Not (.Int_SearchPatternStyle = 2) AndAlso _
                        IntCls_Instance_Event_GetFileListOneAdd Is Nothing Then
                        Select Case (IntCls_GetFileList_SortStyle)
                            Case CYRIBEX_FileList_Sort_Style.UnKnown, CYRIBEX_FileList_Sort_Style.LastSort
                                .Bln_AddRange = True
                        End Select
                    End If
                End With

                ' The synchronous path runs on the calling thread, detaches the handlers and
                ' clears the running flag before checking the result; a False result leaves the
                ' Try, and the Finally block calls GetFileList_Dispose(-1).
                If (BlnVal_Synchronization) Then
                    BlnLoc_RunReturn = GetFileListSub(ClsLoc_Info, StrVal_Path)
                    RemoveHandler_Event_GetFileListOneAdd()
                    RemoveHandler_Event_GetFileListOneFolderEnd()
                    RemoveHandler_Event_GetFileListOneAllFolderEnd()
                    RemoveHandler_Event_GetFileListEnd()
                    IntCls_GetFileListRun = CYRIBEX_File_Run_Style.NotRunning
                    If BlnLoc_RunReturn Then

                    Else
                        'ファイルまたは、ディレクトリは存在しない
                        Exit Try
                    End If
                Else
                    ' The background path wraps GetFileListSub in a GetFileListAll delegate;
                    ' CYRIBEXFILE_GET_INFO_2 hands both the delegate and the settings to
                    ' GetFileListSubCallBack.
                    Dim ClsLoc_FileList As New GetFileListAll(AddressOf GetFileListSub)

                    Dim ClsLoc_Info_2 As New CYRIBEXFILE_GET_INFO_2
                    With ClsLoc_Info_2
                        .FileList = ClsLoc_FileList
                        .ClsFileGetInfo = ClsLoc_Info
                    End With
                    ' The flag is set before BeginInvoke, so an exception thrown by BeginInvoke
                    ' makes the Finally block call GetFileList_Dispose(0).
                    BlnLoc_Asynchronization = True
                    ' BeginInvoke returns at once; the handlers stay attached and the flag stays
                    ' Running here, because this method never restores them on the background
                    ' path.
                    ClsLoc_FileList.BeginInvoke(ClsLoc_Info, StrVal_Path, AddressOf GetFileListSubCallBack, ClsLoc_Info_2)
                End If
                ' Reached after a synchronous success or after the background work has started.
                BlnLoc_RunReturn = True
            End If
        Catch EX As Exception
        Finally
            ' On any failure, whether validation, exception or a False synchronous result, the
            ' arguments are 0 if background work was started and -1 otherwise, and the run flag is
            ' cleared so the next call can proceed.
            If Not (BlnLoc_RunReturn) Then
                If (BlnLoc_Asynchronization) Then
                    GetFileList_Dispose(0)
                Else
                    GetFileList_Dispose(-1)
                End If
                IntCls_GetFileListRun = CYRIBEX_File_Run_Style.NotRunning
            End If
        End Try
        Return BlnLoc_RunReturn
    End Function

    ''' <summary>
    ''' Clears and releases both file result collections so the next GetFileList builds new ones,
    ''' which lets a newly chosen sort type apply; the folder collections are not touched. Returns
    ''' False only if an exception occurs.
    ''' </summary>
    Public Function Dispose_GetFileList_Collections() As Boolean
        Dim BlnLoc_Return As Boolean = False
        Try
            If Not (Cls_FileInfo Is Nothing) Then
                Cls_FileInfo.Clear()
                Cls_FileInfo = Nothing
            End If

            If Not (Cls_SFileInfo Is Nothing) Then
                Cls_SFileInfo.Clear()
                Cls_SFileInfo = Nothing
            End If

            BlnLoc_Return = True
        Catch ex As Exception

        End Try
        Return BlnLoc_Return
    End Function

#Region "IVS"
#Region "Event"

    ''' <summary>
    ''' 1ファイルが集計対象となった時点で発生
    ''' </summary>
    Public Event Event_GetFileListOneAdd As FileListEventHandler


    ''' <summary>
    ''' 1フォルダのファイル集計が完了した時点で発生
    ''' </summary>
    Public Event Event_GetFileListOneFolderEnd As FileListEventHandler

    ''' <summary>
    ''' 再帰集計時の全フォルダのファイル集計が完了した時点で発生
    ''' </summary>
    Public Event Event_GetFileListOneAllFolderEnd As FileListEventHandler

    ''' <summary>
    ''' OnEnd 関数(End関数)発生後に発生
    ''' </summary>
    Public Event Event_GetFileListEnd As FileListEventHandler


    ''' <summary>
    ''' A Nothing argument is ignored; otherwise the delegate is stored before it is attached, so
    ''' RemoveHandler_Event_GetFileListOneAdd can later detach it.
    ''' </summary>
    Private Sub AddHandler_Event_GetFileListOneAdd(ByVal Ev As FileListEventHandler)
        Try
            If Not (Ev Is Nothing) Then
                IntCls_Instance_Event_GetFileListOneAdd = Ev
                AddHandler Event_GetFileListOneAdd, IntCls_Instance_Event_GetFileListOneAdd
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub AddHandler_Event_GetFileListOneFolderEnd(ByVal Ev As FileListEventHandler)
        Try
            If Not (Ev Is Nothing) Then
                IntCls_Instance_Event_GetFileListOneFolderEnd = Ev
                AddHandler Event_GetFileListOneFolderEnd, IntCls_Instance_Event_GetFileListOneFolderEnd
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same pattern for the event raised when a recursive search has finished all folders.
    ''' </summary>
    Private Sub AddHandler_Event_GetFileListOneAllFolderEnd(ByVal Ev As FileListEventHandler)
        Try
            If Not (Ev Is Nothing) Then
                IntCls_Instance_Event_GetFileListOneAllFolderEnd = Ev
                AddHandler Event_GetFileListOneAllFolderEnd, IntCls_Instance_Event_GetFileListOneAllFolderEnd
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same pattern for the end event; a background run keeps this handler attached until something
    ''' detaches it.
    ''' </summary>
    Private Sub AddHandler_Event_GetFileListEnd(ByVal Ev As FileListEventHandler)
        Try
            If Not (Ev Is Nothing) Then
                IntCls_Instance_Event_GetFileListEnd = Ev
                AddHandler Event_GetFileListEnd, IntCls_Instance_Event_GetFileListEnd
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Detaches exactly the stored delegate and clears the field; when the field is already Nothing
    ''' it does nothing, so repeated calls are harmless.
    ''' </summary>
    Private Sub RemoveHandler_Event_GetFileListOneAdd()
        Try
            If Not (IntCls_Instance_Event_GetFileListOneAdd Is Nothing) Then
                RemoveHandler Event_GetFileListOneAdd, IntCls_Instance_Event_GetFileListOneAdd
                IntCls_Instance_Event_GetFileListOneAdd = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub RemoveHandler_Event_GetFileListOneFolderEnd()
        Try
            If Not (IntCls_Instance_Event_GetFileListOneFolderEnd Is Nothing) Then
                RemoveHandler Event_GetFileListOneFolderEnd, IntCls_Instance_Event_GetFileListOneFolderEnd
                IntCls_Instance_Event_GetFileListOneFolderEnd = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub RemoveHandler_Event_GetFileListOneAllFolderEnd()
        Try
            If Not (IntCls_Instance_Event_GetFileListOneAllFolderEnd Is Nothing) Then
                RemoveHandler Event_GetFileListOneAllFolderEnd, IntCls_Instance_Event_GetFileListOneAllFolderEnd
                IntCls_Instance_Event_GetFileListOneAllFolderEnd = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub RemoveHandler_Event_GetFileListEnd()
        Try
            If Not (IntCls_Instance_Event_GetFileListEnd Is Nothing) Then
                RemoveHandler Event_GetFileListEnd, IntCls_Instance_Event_GetFileListEnd
                IntCls_Instance_Event_GetFileListEnd = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region
#End Region

    ''' <summary>
    ''' Read by GetFileList to choose between plain and sorted collections, which also decides
    ''' whether callers should read Cls_FileInfo or Cls_SFileInfo.
    ''' </summary>
    Public Property GetFileList_SortStyle() As CYRIBEX_FileList_Sort_Style
        Get
            Return IntCls_GetFileList_SortStyle
        End Get
        Set(ByVal value As CYRIBEX_FileList_Sort_Style)
            IntCls_GetFileList_SortStyle = value
        End Set
    End Property

    ''' <summary>
    ''' Matters only in SortOn mode, and only when Cls_SFileInfo is being created.
    ''' </summary>
    Public Property GetFileList_SortType() As CYRIBEX_FILE_SEARCH_DATA_INFO.CYRIBEX_FILE_SEARCH_SORT_STYLE
        Get
            Return IntCls_GetFileList_SortType
        End Get
        Set(ByVal value As CYRIBEX_FILE_SEARCH_DATA_INFO.CYRIBEX_FILE_SEARCH_SORT_STYLE)
            IntCls_GetFileList_SortType = value
        End Set
    End Property

End Class
