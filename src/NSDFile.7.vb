' Sorts lists of file and folder entries, carries data for listing events, and deletes a folder
' tree. The folder comparer orders two entries by full path or by name. CYRIBEXFileListSort copies
' an ArrayList of FileInfo, quicksorts the copy in place by a chosen key, and hands the sorted
' copy back through a ByRef argument. The event data classes carry a list or counts to handlers,
' together with a stop flag that handlers can set. CYRIBEXDeleteFolder walks the tree through a
' fresh CYRIBEXFile listing with callbacks, keeps the run state and end state in fields, and
' raises the end event itself when the walk never starts; a one-argument overload blocks until
' that end event arrives.
Imports System.IO

Partial Public Class CYRIBEXFile
    Implements IDisposable

#Region "ファイル一覧表示ソート処理クラス"
    Partial Public Class CYRIBEX_FOLDER_SEARCH_DATA_INFO
        Implements IComparer

        ''' <summary>
        ''' Orders two folder entries for IComparer-based sorts, using Int_SortStyle and
        ''' Int_ComparisonType from elsewhere in this class; a Nothing argument on either side is
        ''' answered by Int_X_Small or Int_Y_Small rather than by a string compare.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
                                Implements System.Collections.IComparer.Compare

            Dim IntRetVal As Integer

            ' x is tested first, so when both arguments are Nothing the result comes from
            ' Int_X_Small(0).
            If x Is Nothing Then
                IntRetVal = Int_X_Small(0)
            ElseIf y Is Nothing Then
                IntRetVal = Int_Y_Small(0)
            Else

                ' The members are read late-bound on Object, so any entry passed in needs FullName
                ' and Name members at run time.
                Select Case Int_SortStyle
                    Case CYRIBEX_FOLDER_SEARCH_SORT_STYLE.FullName
                        Dim ITemp As Integer = String.Compare(x.FullName, _
                                                              y.FullName, _
                                                              Int_ComparisonType)
                        ' A nonzero result jumps past the zero assignment below; an equal key
                        ' falls out of the Select and ends as 0.
                        If ITemp <> 0 Then

                            IntRetVal = ITemp
                            GoTo End_Compare_Sub

                        End If
                    Case CYRIBEX_FOLDER_SEARCH_SORT_STYLE.FolderName
                        Dim ITemp As Integer = String.Compare(x.Name, _
                                                              y.Name, _
                                                              Int_ComparisonType)
                        If ITemp <> 0 Then

                            IntRetVal = ITemp
                            GoTo End_Compare_Sub

                        End If

                End Select

                ' Reached on equal keys and on any sort style the Select does not list, so such
                ' styles treat every pair as equal.
                IntRetVal = 0
            End If

End_Compare_Sub:

            Return IntRetVal

        End Function

        ''' <summary>
        ''' Not read by Compare, so the result here is always in the order String.Compare gives.
        ''' </summary>
        Public Enum CYRIBEX_FOLDER_SEARCH_SORT_TYPE
            ASC = 0
            DESC = 1
        End Enum

        Public Enum CYRIBEX_FOLDER_SEARCH_SORT_STYLE
            FullName = 0
            FolderName = 1
        End Enum

    End Class

    ''' <summary>
    ''' Sorts a FileInfo ArrayList by name, full path, size, or name or path followed by size, using
    ''' a recursive quicksort over a private copy of the list.
    ''' </summary>
    Public Class CYRIBEXFileListSort
        Implements IDisposable

        ''' <summary>
        ''' Holds the working copy only while SortFileList runs; it is set back to Nothing before
        ''' that method returns.
        ''' </summary>
        Private Cls_FileInfo As ArrayList = Nothing
        ''' <summary>
        ''' Read by every comparison in SortFileList_Sub; it is set only when a sort actually runs,
        ''' so a call on a short list keeps the previous style.
        ''' </summary>
        Private IntCls_SortStyle As CYRIBEX_FILE_SEARCH_SORT_STYLE _
                              = CYRIBEX_FILE_SEARCH_SORT_STYLE.FileName_FileSize
        Private IntCls_ComparisonType As StringComparison = StringComparison.Ordinal


        'デストラクタ
        Public Overridable Sub Dispose() Implements IDisposable.Dispose

            ' Any failure while clearing is swallowed, so Dispose never throws.
            Try

                If Cls_FileInfo IsNot Nothing Then

                    Cls_FileInfo.Clear()
                    Cls_FileInfo = Nothing

                End If

            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' The caller's list is cloned, the clone is sorted, and a clone of the result is written
        ''' back through ByRef, so the caller receives a new ArrayList object holding the same
        ''' FileInfo references.
        ''' </summary>
        Friend Sub SortFileList(ByRef ClsRef_FileInfo As ArrayList, _
                                ByVal IntVal_SortStyle As CYRIBEX_FILE_SEARCH_SORT_STYLE, _
                                ByVal IntVal_ComparisonType As StringComparison)

            ' Every exception is swallowed; if cloning fails the caller's reference is left as it
            ' was.
            Try

                Dim IntTemp_MinIndex As Integer = 0
                Dim IntTemp_MaxIndex As Integer = 0

                ' ArrayList.Clone is shallow, so the FileInfo objects are shared and only their
                ' order changes.
                Cls_FileInfo = ClsRef_FileInfo.Clone
                'ファイル一覧を取得
                If Cls_FileInfo Is Nothing Then

                    IntTemp_MaxIndex = 0

                Else

                    IntTemp_MaxIndex = Cls_FileInfo.Count - 1

                End If

                ' With 0 or 1 items MaxIndex is at most 0 and no sort runs; with 5 items it is 4
                ' and the whole range 0..4 is sorted.
                If 0 < IntTemp_MaxIndex Then

                    ' The style and the comparison type are stored in fields because the recursive
                    ' helper reads them instead of taking parameters.
                    IntCls_SortStyle = IntVal_SortStyle
                    IntCls_ComparisonType = IntVal_ComparisonType
                    SortFileList_Sub(IntTemp_MinIndex, IntTemp_MaxIndex)

                End If

                ' Cloning again before clearing keeps the caller's new list intact when the
                ' working copy is emptied on the next line.
                ClsRef_FileInfo = Cls_FileInfo.Clone
                Cls_FileInfo.Clear()
                Cls_FileInfo = Nothing

            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Sorts the inclusive index range by Hoare-style partitioning around the middle element,
        ''' then recurses on each side that still holds more than one element.
        ''' </summary>
        Private Sub SortFileList_Sub(ByVal IntVal_MinIndex As Integer, _
                                     ByVal IntVal_MaxIndex As Integer)

            ' Any exception, including one thrown from a recursive call, ends this range quietly
            ' and leaves it as ordered so far.
            Try

                '要素数が１をこえていればソートの必要あり
                If 0 < IntVal_MinIndex + IntVal_MaxIndex Then

                    '最小、最大の中央の要素を基準として取得
                    Dim IntTemp_CenterIndex As Integer _
                             = (IntVal_MinIndex + IntVal_MaxIndex) \ 2
                    ' The pivot object is captured once, so swaps that move it do not change the
                    ' value the scans compare against; for range 0..4 the centre index is 4 \ 2 =
                    ' 2.
                    Dim FileInfo_TempCenter As FileInfo _
                      = CType(Cls_FileInfo.Item(IntTemp_CenterIndex), FileInfo)
                    ' The two cursors move inward from both ends; they only ever stop on elements
                    ' that are not strictly on their own side of the pivot.
                    Dim IntTemp_SearchMinIndex As Integer _
                             = IntVal_MinIndex        '最小検索インデックスをセット
                    Dim IntTemp_SearchMaxIndex As Integer _
                             = IntVal_MaxIndex        '最大検索インデックスをセット
                    'Forever カッコはネストするときに必要
                    Do

                        '基準の要素より小さいデータの位置まで小探索数を進める
                        Do

                            ' Each Try covers a single comparison, so a failure ends this scan
                            ' only, and control still reaches the crossing test.
                            Try

                                Dim IntTemp_CompareStatus As Integer = 0

                                ' A result of -1 means the element belongs left of the pivot and
                                ' the cursor moves on; any other value stops the left scan.
                                Select Case IntCls_SortStyle

                                    Case CYRIBEX_FILE_SEARCH_SORT_STYLE.FileName
                                        IntTemp_CompareStatus _
                                                  = String.Compare(Cls_FileInfo.Item(IntTemp_SearchMinIndex).Name, _
                                                                   FileInfo_TempCenter.Name, _
                                                                   IntCls_ComparisonType)

                                    Case CYRIBEX_FILE_SEARCH_SORT_STYLE.FullPathName
                                        IntTemp_CompareStatus _
                                                  = String.Compare(Cls_FileInfo.Item(IntTemp_SearchMinIndex).FullName, _
                                                                   FileInfo_TempCenter.FullName, _
                                                                   IntCls_ComparisonType)

                                    ' Only a name result of zero is replaced by the size test.
                                    ' A nonzero name result is kept as it is.
                                    Case CYRIBEX_FILE_SEARCH_SORT_STYLE.FileName_FileSize

                                        IntTemp_CompareStatus _
                                                  = String.Compare(Cls_FileInfo.Item(IntTemp_SearchMinIndex).Name, _
                                                                   FileInfo_TempCenter.Name, _
                                                                   IntCls_ComparisonType)
                                        ' Equal to the pivot by name, and not smaller by size,
                                        ' gives 1, which stops the left scan.
                                        If IntTemp_CompareStatus = 0 Then

                                            If Cls_FileInfo.Item(IntTemp_SearchMinIndex).Length _
                                               < FileInfo_TempCenter.Length Then

                                                IntTemp_CompareStatus = -1

                                            Else

                                                IntTemp_CompareStatus = 1

                                            End If

                                        End If

                                    Case CYRIBEX_FILE_SEARCH_SORT_STYLE.FullPathName_FileSize

                                        IntTemp_CompareStatus _
                                                  = String.Compare(Cls_FileInfo.Item(IntTemp_SearchMinIndex).FullName, _
                                                                   FileInfo_TempCenter.FullName, _
                                                                   IntCls_ComparisonType)
                                        If IntTemp_CompareStatus = 0 Then

                                            If Cls_FileInfo.Item(IntTemp_SearchMinIndex).Length _
                                               < FileInfo_TempCenter.Length Then

                                                IntTemp_CompareStatus = -1

                                            Else

                                                IntTemp_CompareStatus = 1

                                            End If

                                        End If

                                    ' Pure size order: only a strictly smaller length yields -1,
                                    ' so an equal length stops the scan just as a larger one does.
                                    Case CYRIBEX_FILE_SEARCH_SORT_STYLE.FileSize
                                        If Cls_FileInfo.Item(IntTemp_SearchMinIndex).Length _
                                               < FileInfo_TempCenter.Length Then

                                            IntTemp_CompareStatus = -1

                                        Else

                                            IntTemp_CompareStatus = 1

                                        End If

                                End Select

                                ' Only an exact -1 advances, so an element equal to the pivot
                                ' always stops this scan and the cursor cannot run past the
                                ' pivot's range.
                                If IntTemp_CompareStatus = -1 Then

                                    '１つ増やす
                                    IntTemp_SearchMinIndex += 1

                                Else

                                    ' Leaves both the Try and the Do at once, jumping to the start
                                    ' of the right scan.
                                    GoTo Search_Min_Index_Done

                                End If

                            Catch ex As Exception

                                ' A failed comparison stops the left scan where it is, as a normal
                                ' stop would.
                                Exit Do

                            End Try

                        Loop

Search_Min_Index_Done:

                        '基準の要素より大きいデータの位置まで小探索数を進める
                        Do

                            ' Mirror of the left scan: a result of 1 means the element belongs
                            ' right of the pivot and the cursor moves down.
                            Try

                                Dim IntTemp_CompareStatus As Integer = 0

                                Select Case IntCls_SortStyle

                                    Case CYRIBEX_FILE_SEARCH_SORT_STYLE.FileName
                                        IntTemp_CompareStatus _
                                                  = String.Compare(Cls_FileInfo.Item(IntTemp_SearchMaxIndex).Name, _
                                                                   FileInfo_TempCenter.Name, _
                                                                   IntCls_ComparisonType)

                                    Case CYRIBEX_FILE_SEARCH_SORT_STYLE.FullPathName
                                        IntTemp_CompareStatus _
                                                  = String.Compare(Cls_FileInfo.Item(IntTemp_SearchMaxIndex).FullName, _
                                                                   FileInfo_TempCenter.FullName, _
                                                                   IntCls_ComparisonType)

                                    Case CYRIBEX_FILE_SEARCH_SORT_STYLE.FileName_FileSize

                                        IntTemp_CompareStatus _
                                                  = String.Compare(Cls_FileInfo.Item(IntTemp_SearchMaxIndex).Name, _
                                                                   FileInfo_TempCenter.Name, _
                                                                   IntCls_ComparisonType)
                                        ' Mirror of the left scan: equal by name, and not larger
                                        ' by size, gives -1, which stops the right scan.
                                        If IntTemp_CompareStatus = 0 Then

                                            If Cls_FileInfo.Item(IntTemp_SearchMaxIndex).Length > FileInfo_TempCenter.Length Then

                                                IntTemp_CompareStatus = 1

                                            Else

                                                IntTemp_CompareStatus = -1

                                            End If

                                        End If

                                    Case CYRIBEX_FILE_SEARCH_SORT_STYLE.FullPathName_FileSize

                                        IntTemp_CompareStatus _
                                                  = String.Compare(Cls_FileInfo.Item(IntTemp_SearchMaxIndex).FullName, _
                                                                   FileInfo_TempCenter.FullName, _
                                                                   IntCls_ComparisonType)
                                        If IntTemp_CompareStatus = 0 Then

                                            If Cls_FileInfo.Item(IntTemp_SearchMaxIndex).Length > FileInfo_TempCenter.Length Then

                                                IntTemp_CompareStatus = 1

                                            Else

                                                IntTemp_CompareStatus = -1

                                            End If

                                        End If

                                    ' Only a strictly larger length yields 1, so an equal length
                                    ' stops the right scan, matching the left scan's stop on equal
                                    ' sizes.
                                    Case CYRIBEX_FILE_SEARCH_SORT_STYLE.FileSize
                                        If Cls_FileInfo.Item(IntTemp_SearchMaxIndex).Length > FileInfo_TempCenter.Length Then

                                            IntTemp_CompareStatus = 1

                                        Else

                                            IntTemp_CompareStatus = -1

                                        End If

                                End Select

                                ' An exact 1 is required to move on, so the pivot itself, or
                                ' anything equal to it, halts this cursor.
                                If IntTemp_CompareStatus = 1 Then

                                    '１つ減らす
                                    IntTemp_SearchMaxIndex -= 1

                                Else

                                    Exit Do

                                End If

                            Catch ex As Exception

                                Exit Do

                            End Try

                        Loop

                        '比較結果が交差したか、
                        If IntTemp_SearchMinIndex >= IntTemp_SearchMaxIndex Then

                            Exit Do

                        End If

                        'データを交換
                        Dim FileInfo_Temp As FileInfo _
                                    = CType(Cls_FileInfo.Item(IntTemp_SearchMaxIndex), FileInfo)
                        ' Swaps the two out-of-place elements, then steps both cursors past them
                        ' so the next scans start on unchecked items.
                        Cls_FileInfo.Item(IntTemp_SearchMaxIndex) _
                                = Cls_FileInfo.Item(IntTemp_SearchMinIndex)
                        Cls_FileInfo.Item(IntTemp_SearchMinIndex) = FileInfo_Temp

                        ' Sizes [5,1,4,2,3] with pivot 4: the first swap gives [3,1,4,2,5] and
                        ' cursors 1 and 3; the second gives [3,1,2,4,5] and cursors 3 and 2; the
                        ' cursors have crossed, so the loop ends.
                        IntTemp_SearchMinIndex += 1
                        IntTemp_SearchMaxIndex -= 1

                    Loop

                    ' Recurses only when at least two elements lie left of the left cursor; in the
                    ' example above, range 0..2.
                    If IntVal_MinIndex < (IntTemp_SearchMinIndex - 1) Then

                        '最初の位置と交換したところまで再帰ソート
                        SortFileList_Sub(IntVal_MinIndex, IntTemp_SearchMinIndex - 1)

                    End If

                    ' Same rule on the right side; in the example, range 3..4 since 4 > 3.
                    If IntVal_MaxIndex > (IntTemp_SearchMaxIndex + 1) Then

                        '交換したところから次の位置まで再帰ソート
                        SortFileList_Sub(IntTemp_SearchMaxIndex + 1, IntVal_MaxIndex)

                    End If

                End If

            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Selects the key that SortFileList_Sub compares; the _FileSize styles use length only to
        ''' break ties in the name or path.
        ''' </summary>
        Public Enum CYRIBEX_FILE_SEARCH_SORT_STYLE
            FullPathName = 0
            FileName = 1
            FileName_FileSize = 2
            FullPathName_FileSize = 3
            FileSize = 4
        End Enum

    End Class
#End Region

#Region "ファイル、ディレクトリーリスト処理イベントデータクラス"
    'イベントデータを定義するクラス
    Public Class CYRIBEXFileFolderListEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Handlers may set this through SearchStop; the class only stores it for the raiser to
        ''' read back.
        ''' </summary>
        Private Bln_Stop As Boolean = False
        Private Cls_FileFolderList As ArrayList = Nothing
        Private Cls_SFileFolderList As SortedList = Nothing
        Private Cls_AddPathName As String = Nothing
        Private Obj_Object As Object = Nothing

        ''' <summary>
        ''' Builds data for an ArrayList result; SList stays Nothing with this constructor.
        ''' </summary>
        Public Sub New(ByVal Val_ArrayList As ArrayList, _
                       ByVal StrVal_AddPathName As String)

            MyBase.New()

            Try

                Cls_FileFolderList = Val_ArrayList
                Cls_AddPathName = StrVal_AddPathName

            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Builds data for a SortedList result; List stays Nothing with this constructor.
        ''' </summary>
        Public Sub New(ByVal Val_ArrayList As SortedList, _
                       ByVal StrVal_AddPathName As String)

            MyBase.New()

            Try

                Cls_SFileFolderList = Val_ArrayList
                Cls_AddPathName = StrVal_AddPathName

            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Like the SortedList form but also keeps an object reference, which can later be read or
        ''' replaced through SenderObject.
        ''' </summary>
        Public Sub New(ByVal Val_ArrayList As SortedList, _
                       ByVal StrVal_AddPathName As String, _
                       ByRef ObjRef_Object As Object)

            MyBase.New()

            Try

                Cls_SFileFolderList = Val_ArrayList
                Cls_AddPathName = StrVal_AddPathName
                ' Only the reference is stored; later reassigning the caller's variable does not
                ' change this field.
                Obj_Object = ObjRef_Object

            Catch ex As Exception

            End Try

        End Sub

        Public ReadOnly Property List() As ArrayList
            Get
                Return Cls_FileFolderList
            End Get
        End Property

        Public ReadOnly Property SList() As SortedList
            Get
                Return Cls_SFileFolderList
            End Get
        End Property

        Public ReadOnly Property AddPath() As String
            Get
                Return Cls_AddPathName
            End Get
        End Property

        'リスト処理を停止（キャンセル）した
        Public Property SearchStop() As Boolean
            Get
                Return Bln_Stop
            End Get
            Set(ByVal Value As Boolean)

                Bln_Stop = Value

            End Set
        End Property

        Public Property SenderObject() As Object
            Get
                Return Obj_Object
            End Get
            Set(ByVal value As Object)
                Obj_Object = value
            End Set
        End Property

    End Class

    'イベントデータを定義するクラス
    Public Class CYRIBEXFileFolderCountEventArgs
        Inherits EventArgs

        Private Bln_Stop As Boolean = False
        Private Int_FileCount As Integer
        Private Int_FolderCount As Integer

        ''' <summary>
        ''' Stores the two counts as given; nothing here checks them, so zero or negative values
        ''' pass through unchanged.
        ''' </summary>
        Public Sub New(ByVal IntVal_FileCount As Integer, _
                       ByVal IntVal_FolderCount As Integer)

            MyBase.New()

            Try

                Int_FileCount = IntVal_FileCount
                Int_FolderCount = IntVal_FolderCount

            Catch ex As Exception

            End Try

        End Sub

        Public ReadOnly Property FileCount() As Integer
            Get
                Return Int_FileCount
            End Get
        End Property

        Public ReadOnly Property FolderCount() As Integer
            Get
                Return Int_FolderCount
            End Get
        End Property

        'リスト処理を停止（キャンセル）した
        Public Property SearchStop() As Boolean
            Get
                Return Bln_Stop
            End Get
            Set(ByVal Value As Boolean)

                Bln_Stop = Value

            End Set
        End Property

    End Class
#End Region

#Region "フォルダー削除処理クラス"
    Partial Public Class CYRIBEXDeleteFolder
        Implements IDisposable

        ''' <summary>
        ''' Used only to test whether the requested path is a folder before any deletion starts.
        ''' </summary>
        Private Cls_File As CYRIBEXFile = New CYRIBEXFile
        ''' <summary>
        ''' A new listing instance is created for each deletion run; it stays Nothing when no run
        ''' has started, and the Finally block relies on that.
        ''' </summary>
        Private Cls_FileAndFolder_GetList As CYRIBEXFile = Nothing
        ''' <summary>
        ''' Set to Running at the start of every run and set back here only when the run fails to
        ''' start.
        ''' </summary>
        Private IntCls_DeleteFolderRun As CYRIBEX_File_Run_Style = CYRIBEX_File_Run_Style.NotRunning
        Private BlnCls_StopDeleteFolder As Boolean = False
        ''' <summary>
        ''' Set by Event_DeleteFolderEnd_S; the blocking DeleteFolder overload polls it.
        ''' </summary>
        Private BlnCls_DeleteFolderEnd_Events As Boolean = False
        ''' <summary>
        ''' Final state of the current run; it is reset at the start and passed to the end event.
        ''' </summary>
        Private IntCls_EndStyle As CYRIBEXDeleteFolder_EndStyle = CYRIBEXDeleteFolder_EndStyle.NoErr
        Private BlnCls_RootDelete As Boolean = True
        Private StrCls_RootFolder As String = Nothing
        Private IntCls_Instance_Event_DeleteFolderOneFile As DeleteFolderEventHandler = Nothing
        Private IntCls_Instance_Event_DeleteFolderOneFolder As DeleteFolderEventHandler = Nothing
        Private IntCls_Instance_Event_DeleteFolderEnd As DeleteFolderEventHandler = Nothing

        ''' <summary>
        ''' Handlers are removed before the listing instance is disposed, so nothing remains
        ''' attached to this object after disposal.
        ''' </summary>
        Public Overridable Sub Dispose() Implements IDisposable.Dispose
            Try

                'インスタンスハンドラーをはずす
                RemoveHandler_Event_DeleteFolderOneFile()
                RemoveHandler_Event_DeleteFolderOneFolder()
                RemoveHandler_Event_DeleteFolderEnd()

                If Cls_FileAndFolder_GetList IsNot Nothing Then

                    Cls_FileAndFolder_GetList.Dispose()
                    Cls_FileAndFolder_GetList = Nothing

                End If

                If Cls_File IsNot Nothing Then

                    Cls_File.Dispose()
                    Cls_File = Nothing

                End If

            Catch ex As Exception

            End Try

        End Sub

        'フォルダー削除処理中か？
        Public ReadOnly Property IsDeleteFolderRunning() As CYRIBEX_File_Run_Style
            Get
                Return IntCls_DeleteFolderRun
            End Get
        End Property


        'フォルダー削除を停止（キャンセル）したか？取得
        Public Property StopDeleteFolder() As Boolean
            Get
                Return BlnCls_StopDeleteFolder
            End Get
            Set(ByVal Value As Boolean)

                BlnCls_StopDeleteFolder = Value

            End Set
        End Property

        'ルートフォルダー削除処理中か？
        Public Property RootFolderDelete() As Boolean
            Get
                Return BlnCls_RootDelete
            End Get
            Set(ByVal Value As Boolean)

                BlnCls_RootDelete = Value

            End Set
        End Property

        '終了状態のメッセージを取得
        Public Function GetEndStyleMsg(ByVal IntVal_EndStyle As CYRIBEXDeleteFolder_EndStyle) As String

            ' Returned for any end state not matched below, and also if the Select throws.
            Dim StrRetVal As String = "不明なエラーで終了しました。"

            Try

                Select Case IntVal_EndStyle

                    Case CYRIBEXDeleteFolder_EndStyle.NoErr
                        StrRetVal = "削除が終了しました。"

                    Case CYRIBEXDeleteFolder_EndStyle.Running
                        StrRetVal = "削除中です。"

                    Case CYRIBEXDeleteFolder_EndStyle.ErrStop
                        StrRetVal = "削除中にエラーが発生しました。"

                    Case CYRIBEXDeleteFolder_EndStyle.UserStop
                        StrRetVal = "削除を中止しました。"

                    Case CYRIBEXDeleteFolder_EndStyle.NotDeleteFolder
                        StrRetVal = "削除フォルダーがありません。"

                End Select

            Catch ex As Exception

            End Try

            Return StrRetVal

        End Function


        ''' <summary>
        ''' Blocking form: runs the deletion with only an end handler and waits for it before
        ''' deciding the result.
        ''' </summary>
        Public Function DeleteFolder(ByVal StrVal_FolderPath As String) As Boolean

            Dim BlnRetVal As Boolean = False

            Try

                ' Cleared before the call, because the end event may already be raised inside the
                ' call, when the run fails to start, and the flag must not be reset after that.
                BlnCls_DeleteFolderEnd_Events = False

                BlnRetVal = DeleteFolder(StrVal_FolderPath, Nothing, Nothing, AddressOf Event_DeleteFolderEnd_S)

                ' Polls every millisecond; the wait ends only once the end event has set the flag.
                Do Until BlnCls_DeleteFolderEnd_Events

                    System.Threading.Thread.Sleep(1)

                Loop

                ' The folder's absence counts as success even when the run itself reported False.
                If Not (New DirectoryInfo(StrVal_FolderPath)).Exists Then

                    BlnRetVal = True

                End If

            Catch ex As Exception

            End Try

            Return BlnRetVal

        End Function

        ''' <summary>
        ''' End handler for the blocking overload; it only sets the flag the polling loop waits on.
        ''' </summary>
        Private Sub Event_DeleteFolderEnd_S(ByVal sender As Object, _
                                            ByVal e As CYRIBEXDeleteFolderEventArgs)

            Try
                BlnCls_DeleteFolderEnd_Events = True

            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Starts a deletion run with optional handlers for each file, each folder and the end, and
        ''' returns True when the listing walk that does the deletion has started.
        ''' </summary>
        Public Function DeleteFolder(ByVal StrVal_FolderPath As String, _
                                     ByVal EventVal_DeleteFolderOneFile As DeleteFolderEventHandler, _
                                     ByVal EventVal_DeleteFolderOneFolder As DeleteFolderEventHandler, _
                                     ByVal EventVal_DeleteFolderEnd As DeleteFolderEventHandler) As Boolean

            Dim BlnRetVal As Boolean = False

            ' State is reset before the Try, so a failure anywhere below still reports from a
            ' fresh run rather than the previous one.
            IntCls_DeleteFolderRun = CYRIBEX_File_Run_Style.Running
            BlnCls_StopDeleteFolder = False
            IntCls_EndStyle = CYRIBEXDeleteFolder_EndStyle.NoErr

            Try

                ' Kept in a field, apart from the argument, so that code outside this method can
                ' refer to the top folder of the run.
                StrCls_RootFolder = StrVal_FolderPath

                ' A path that is not a folder skips the walk and reaches the Finally block with
                ' NotDeleteFolder and a False result.
                If Cls_File.IsFolder(StrVal_FolderPath) = True Then

                    'インスタンスハンドラー追加
                    AddHandler_Event_DeleteFolderOneFile(EventVal_DeleteFolderOneFile)
                    AddHandler_Event_DeleteFolderOneFolder(EventVal_DeleteFolderOneFolder)
                    AddHandler_Event_DeleteFolderEnd(EventVal_DeleteFolderEnd)

                    ' A listing left from an earlier run is disposed before a new one is created,
                    ' so each run has its own instance.
                    If Cls_FileAndFolder_GetList IsNot Nothing Then

                        Cls_FileAndFolder_GetList.Dispose()
                        Cls_FileAndFolder_GetList = Nothing

                    End If

                    Cls_FileAndFolder_GetList = New CYRIBEXFile

                    ' The walk reports through the callbacks passed here; a True result means work
                    ' continues through those callbacks, and no cleanup happens in this method.
                    BlnRetVal _
                     = Cls_FileAndFolder_GetList.GetFileList(StrVal_FolderPath, _
                                                              Nothing, _
                                                              True, _
                                                              0, 0, FileAttributes.System, _
                                                              AddressOf DeleteFolder_OneFileCallBack, _
                                                              Nothing, _
                                                              AddressOf DeleteFolder_OneAllFolderCallBack, _
                                                              AddressOf DeleteFolder_EndCallBack, _
                                                              False)

                Else

                    IntCls_EndStyle = CYRIBEXDeleteFolder_EndStyle.NotDeleteFolder

                End If

            Catch ex As Exception

                ' An exception thrown while starting the walk gives ErrStop and, through Finally,
                ' a False result.
                IntCls_EndStyle = CYRIBEXDeleteFolder_EndStyle.ErrStop

            Finally

                ' Cleanup here runs only when the run did not start; when it did start, run state
                ' and handlers are left as they are in this method.
                If BlnRetVal = False Then

                    'Cls_FileAndFolder_GetList.Dispose()は呼ばれていないとみなし以下を実行
                    If IntCls_EndStyle = 0 Then

                        ' A state still at zero after a failed start is turned into ErrStop, so
                        ' the end event never reports a failure as zero.
                        IntCls_EndStyle = CYRIBEXDeleteFolder_EndStyle.ErrStop

                    End If

                    ' True when the listing was never created, for example when the path is not a
                    ' folder, so the end event has to be raised here.
                    If Cls_FileAndFolder_GetList Is Nothing Then

                        ' Attaches the end handler on this path too, since the handlers were not
                        ' attached when the folder test failed.
                        AddHandler_Event_DeleteFolderEnd(EventVal_DeleteFolderEnd)

                        'イベントデータを作成
                        Dim EventArgs_DeleteFolderEnd As CYRIBEXDeleteFolderEventArgs _
                                       = New CYRIBEXDeleteFolderEventArgs(Nothing, IntCls_EndStyle)
                        ' Raised with a Nothing sender; handlers get the end state only from the
                        ' event data.
                        RaiseEvent Event_DeleteFolderEnd(Nothing, _
                                                         EventArgs_DeleteFolderEnd)
                        'イベントデータを破棄
                        EventArgs_DeleteFolderEnd = Nothing

                    End If

                    'インスタンスハンドラーをはずす
                    RemoveHandler_Event_DeleteFolderOneFile()
                    ' Handlers are removed after the end event, so a caller's handler receives it
                    ' before being detached.
                    RemoveHandler_Event_DeleteFolderOneFolder()
                    RemoveHandler_Event_DeleteFolderEnd()

                    ' Marks the run finished only on this failed-start path.
                    IntCls_DeleteFolderRun = CYRIBEX_File_Run_Style.NotRunning

                End If

            End Try

            ' False means the run did not start and the end event, if the listing was never
            ' created, has already been raised.
            Return BlnRetVal

        End Function

        ''' <summary>
        ''' Raised per deleted file through the handler attached in DeleteFolder.
        ''' </summary>
        Public Event Event_DeleteFolderOneFile As DeleteFolderEventHandler

        ''' <summary>
        ''' Raised per deleted folder through the handler attached in DeleteFolder.
        ''' </summary>
        Public Event Event_DeleteFolderOneFolder As DeleteFolderEventHandler

    End Class
#End Region

End Class
