' Reports folder-copy progress to registered WinForms controls and supplies comparers that order
' file and folder search results. The event arguments carry the source name, destination name and
' end style of one file, and they expose SearchStop and SkipFile flags that a handler can set. A
' CYRIBEX_CopyFolderInfo holds copy counters, and SetControlInit_CopyFolder_Sub and
' SetControl_CopyFolder_Sub push them to every progress bar or label in the shared
' Cls_DispControl.Control list. The comparers read FullName, Name and Length through late binding,
' so the objects they receive must expose those members, as FileInfo does. The configurable file
' comparer turns each ASC or DESC entry given to SetSortType into a pair of signs that Compare
' returns, so SetSortType must run before sorting starts.
Imports System.Runtime.InteropServices
Imports System.Runtime.ConstrainedExecution
Imports Microsoft.Win32
Imports System.IO
Imports System.ComponentModel
Imports System.Security.Permissions
Imports DCopy9.ClsStatic

Partial Public Class CYRIBEXFile
 Implements System.IDisposable
#Region " コピー(フォルダごと)  クラス"
    Partial Public Class CYRIBEXCopyFolder
        Implements IDisposable

#Region " イベント"

        ''' <summary>
        ''' Event data for one file in a folder copy. The names and end style are fixed at
        ''' construction, while SearchStop and SkipFile start False and are the only values a
        ''' handler can change.
        ''' </summary>
        Public Class CYRIBEXCopyFolderEventArgs
            Inherits EventArgs

            ''' <summary>
            ''' Backs SearchStop and stays False unless a handler sets it.
            ''' </summary>
            Private Bln_Stop As Boolean = False
            Private StrCls_CopyFile_SourceName As String = Nothing
            Private StrCls_CopyFile_DestinationName As String = Nothing
            Private IntCls_EndStyle As CYRIBEXCopyFile.CYRIBEXFileCopy_EndStyle
            ''' <summary>
            ''' Backs SkipFile and is False by default, so a file is handled normally unless a
            ''' handler sets it.
            ''' </summary>
            Private BlnCls_SkipFile As Boolean = False

            Public Sub New(ByVal StrVal_SorceName As String, _
                           ByVal StrVal_DestinationName As String, _
                           ByVal IntVal_EndStyle As CYRIBEXCopyFile.CYRIBEXFileCopy_EndStyle)
                Try
                    StrCls_CopyFile_SourceName = StrVal_SorceName
                    StrCls_CopyFile_DestinationName = StrVal_DestinationName
                    IntCls_EndStyle = IntVal_EndStyle
                Catch ex As Exception
                End Try
            End Sub

            ' コピー元ファイル名
            Public ReadOnly Property SourceName() As String
                Get
                    Return StrCls_CopyFile_SourceName
                End Get
            End Property

            ' コピー先ファイル名
            Public ReadOnly Property DestinationName() As String
                Get
                    Return StrCls_CopyFile_DestinationName
                End Get
            End Property

            ' Tureの時にファイルコピーなどを中止する
            Public Property SearchStop() As Boolean
                Get
                    Return Bln_Stop
                End Get
                Set(ByVal Value As Boolean)
                    Bln_Stop = Value
                End Set
            End Property

            ' ファイルコピーの状態を取得する
            Public ReadOnly Property EndStyle() As CYRIBEXCopyFile.CYRIBEXFileCopy_EndStyle
                Get
                    Return IntCls_EndStyle
                End Get
            End Property

            ' ファイルをスキップする時にTrueを設定する
            Public Property SkipFile() As Boolean
                Get
                    Return BlnCls_SkipFile
                End Get
                Set(ByVal Value As Boolean)
                    BlnCls_SkipFile = Value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' The args object is a reference type, so flags a handler sets on it are visible to the
        ''' code that raised the event once the handler returns.
        ''' </summary>
        Public Delegate Sub CopyFolderEventHandler(sender As Object, e As CYRIBEXCopyFolderEventArgs)

#End Region

        Public Enum CYRIBEX_CREATE_FOLDER_STYLE
            CreateAll
            CreateFileFolder
        End Enum

#Region " Cls_DispControl"

        ''' <summary>
        ''' Its signature matches both display routines below, so either one can be wrapped in this
        ''' delegate.
        ''' </summary>
        Public Delegate Sub SetControlCopyFolderHandler(ByVal Val_FolderCopyInfo As CYRIBEXCopyFolder.CYRIBEX_CopyFolderInfo)

#Region " コントロールへの表示(フォルダのコピーの時)"

        ''' <summary>
        ''' Counter set passed to the display routines. Copied, skipped and failed counts are summed
        ''' as work done and compared with Int_AllFileCount. Int_SetNo picks the progress bar mode,
        ''' and only the value 1 makes Int_AllFileCount the bar's Maximum.
        ''' </summary>
        Public Class CYRIBEX_CopyFolderInfo

            Public Int_SetNo As Integer
            Public Int_FileCount As Integer
            Public Int_SkipFileCount As Integer
            Public Int_CopyErrFileCount As Integer
            Public Int_AllFileCount As Integer
            Public Int_FolderCount As Integer
            Public Int_AllFolderCount As Integer
            ''' <summary>
            ''' Every counter starts at zero. With Int_SetNo 0 and Int_AllFileCount 0, the progress
            ''' bar branch treats the work as finished and fills the bar.
            ''' </summary>
            Public Sub New()
                Int_SetNo = 0
                Int_FileCount = 0
                Int_SkipFileCount = 0
                Int_CopyErrFileCount = 0
                Int_AllFileCount = 0
                Int_FolderCount = 0
                Int_AllFolderCount = 0
            End Sub
        End Class

        ''' <summary>
        ''' Pushes one snapshot of the counters to each registered control whose kind is NoSet or
        ''' SelectCopyFolder. Other kinds, and entries with no control, are passed over. A single
        ''' Try wraps the whole loop, so an exception from one control ends the update and the
        ''' controls after it keep their old state. Nothing is reported to the caller.
        ''' </summary>
        Public Sub SetControl_CopyFolder_Sub(ByVal ClsVal_FolderInfo As CYRIBEX_CopyFolderInfo)
            Try
                Dim Obj_AddControl As ArrayList = Cls_DispControl.Control
                For Int_Count As Integer = 0 To Obj_AddControl.Count - 1
                    ' Each entry is converted to CYRIBEX_DispControl. An entry of another type
                    ' throws here and ends the loop through the Catch.
                    Dim Cls_Control As CYRIBEX_DispControl = Obj_AddControl.Item(Int_Count)
                    If Cls_Control.Obj_Control IsNot Nothing = True Then
                        Select Case Cls_Control.Int_ControlKind
                            Case CYRIBEX_DispControl_ControlKind.NoSet, _
                                 CYRIBEX_DispControl_ControlKind.SelectCopyFolder
                                Select Case Cls_Control.Int_ControlStyle
                                    Case CYRIBEX_DispControl_Style.ProgressBar
                                        ' In mode 1, Maximum follows Int_AllFileCount and Value is
                                        ' the done count clamped to it. For example, total 10 with
                                        ' 4 copied, 1 skipped and 1 failed gives Value 6 of 10,
                                        ' and a sum of 12 gives Value 10.
                                        If ClsVal_FolderInfo.Int_SetNo = 1 = True Then
                                            Dim Obj_ProgressBar As ProgressBar = Cls_Control.Obj_Control
                                            ' If the bar is further along than the new total,
                                            ' Value is moved to the old Maximum before Maximum is
                                            ' replaced.
                                            If Obj_ProgressBar.Value > ClsVal_FolderInfo.Int_AllFileCount = True Then
                                                Obj_ProgressBar.Value = Obj_ProgressBar.Maximum
                                            End If
                                            Obj_ProgressBar.Maximum = ClsVal_FolderInfo.Int_AllFileCount
                                            ' ProgressBar rejects a Value outside Minimum..Maximum
                                            ' with an exception, so the failed files are counted
                                            ' here too before the sum is used as Value.
                                            If ClsVal_FolderInfo.Int_AllFileCount > ClsVal_FolderInfo.Int_FileCount + ClsVal_FolderInfo.Int_SkipFileCount + ClsVal_FolderInfo.Int_CopyErrFileCount = True Then
                                                Obj_ProgressBar.Value = ClsVal_FolderInfo.Int_FileCount + ClsVal_FolderInfo.Int_SkipFileCount + ClsVal_FolderInfo.Int_CopyErrFileCount
                                            Else
                                                Obj_ProgressBar.Value = ClsVal_FolderInfo.Int_AllFileCount
                                            End If
                                        Else
                                            ' For any other Int_SetNo, the bar fills to its
                                            ' current Maximum once copied plus skipped reaches the
                                            ' total, and failed files are left out of that test.
                                            ' For example, total 5 with 4 copied and 1 skipped
                                            ' gives a full bar, and a total of 0 always gives a
                                            ' full bar.
                                            Dim Obj_ProgressBar As ProgressBar = Cls_Control.Obj_Control
                                            If ClsVal_FolderInfo.Int_AllFileCount <= ClsVal_FolderInfo.Int_FileCount + ClsVal_FolderInfo.Int_SkipFileCount = True Then
                                                Obj_ProgressBar.Value = Obj_ProgressBar.Maximum
                                            Else
                                                ' Maximum is raised to copied plus skipped plus
                                                ' failed before Value is set to that sum, so the bar
                                                ' keeps growing while the total is still unknown or
                                                ' too small.
                                                If Obj_ProgressBar.Maximum < ClsVal_FolderInfo.Int_FileCount + ClsVal_FolderInfo.Int_SkipFileCount + ClsVal_FolderInfo.Int_CopyErrFileCount = True Then
                                                    ' For example, after SetControlInit_CopyFolder_Sub
                                                    ' sets Maximum to 1, a total of 100 with 3 copied, 1
                                                    ' skipped and 2 failed raises Maximum to 6 and sets
                                                    ' Value to 6.
                                                    Obj_ProgressBar.Maximum = ClsVal_FolderInfo.Int_FileCount + ClsVal_FolderInfo.Int_SkipFileCount + ClsVal_FolderInfo.Int_CopyErrFileCount
                                                End If
                                                Obj_ProgressBar.Value = ClsVal_FolderInfo.Int_FileCount + ClsVal_FolderInfo.Int_SkipFileCount + ClsVal_FolderInfo.Int_CopyErrFileCount
                                            End If
                                        End If
                                    Case CYRIBEX_DispControl_Style.ChangeText
                                        ' Style is set here and not read from the control, so the
                                        ' Select below runs on this local value.
                                        Dim Style As CYRIBEX_DispControl_TextStyle = CYRIBEX_DispControl_TextStyle.CopyFile_NotText
                                        ' GetDisp_Text formats each count with the same Style. All
                                        ' four strings are built up front, so each text case below
                                        ' only concatenates.
                                        Dim Str_FileCount As String = Cls_Control.GetDisp_Text(ClsVal_FolderInfo.Int_FileCount, Style)
                                        Dim Str_SkipFileCount As String = Cls_Control.GetDisp_Text(ClsVal_FolderInfo.Int_SkipFileCount, Style)
                                        Dim Str_CopyErrFileCount As String = Cls_Control.GetDisp_Text(ClsVal_FolderInfo.Int_CopyErrFileCount, Style)
                                        Dim Str_AllFileCount As String = Cls_Control.GetDisp_Text(ClsVal_FolderInfo.Int_AllFileCount, Style)
                                        Select Case Style
                                            Case CYRIBEX_DispControl_TextStyle.CopyFolder_FileCountAndAllFileCount
                                                ' Every text case keeps the layout of source text,
                                                ' before text, value and after text, so
                                                ' Str_SourceText stays the label's base. Here 4
                                                ' copied of 10 gives "4/10" in the middle.
                                                CType(Cls_Control.Obj_Control, Control).Text = Cls_Control.Str_SourceText & Cls_Control.Str_AddBeforeText & Str_FileCount & "/" & Str_AllFileCount & Cls_Control.Str_AddAfterText
                                            Case CYRIBEX_DispControl_TextStyle.CopyFolder_FileCount
                                                CType(Cls_Control.Obj_Control, Control).Text = Cls_Control.Str_SourceText & Cls_Control.Str_AddBeforeText & Str_FileCount & Cls_Control.Str_AddAfterText
                                            Case CYRIBEX_DispControl_TextStyle.CopyFolder_AllFileCount
                                                CType(Cls_Control.Obj_Control, Control).Text = Cls_Control.Str_SourceText & Cls_Control.Str_AddBeforeText & Str_AllFileCount & Cls_Control.Str_AddAfterText
                                            Case CYRIBEX_DispControl_TextStyle.CopyFolder_Parsent
                                                ' Shows the done count as a whole percentage of the
                                                ' total. The "/" is floating division and Fix drops
                                                ' the fraction: 6 copied, 0 skipped and 1 failed of
                                                ' 20 gives 35.
                                                CType(Cls_Control.Obj_Control, Control).Text = Cls_Control.Str_SourceText & Cls_Control.Str_AddBeforeText & _
                                                              Fix((ClsVal_FolderInfo.Int_FileCount + ClsVal_FolderInfo.Int_SkipFileCount + ClsVal_FolderInfo.Int_CopyErrFileCount) / ClsVal_FolderInfo.Int_AllFileCount * 100) & _
                                                              Cls_Control.Str_AddAfterText
                                            Case CYRIBEX_DispControl_TextStyle.CopyFolder_SelectFileCount
                                                ' Starts as Nothing, so the first piece is appended
                                                ' with no leading "/" because IsNullOrEmpty is True
                                                ' at that point.
                                                Dim Str_FileCountText As String = Nothing
                                                If Cls_Control.Obj_OtherInfo IsNot Nothing = True Then
                                                    For Int_Count2 As Integer = 0 To Cls_Control.Obj_OtherInfo.Length - 1
                                                        Dim obj As Object = Cls_Control.Obj_OtherInfo(Int_Count2)
                                                        ' Entries are read late-bound, so each must expose
                                                        ' Int_Style and Item. Only FileCountBeforeName
                                                        ' entries add text, and several such entries all
                                                        ' append to the same string.
                                                        If obj.Int_Style = CYRIBEX_DISPCONTROL_COUNT_INFO_STYLE.FileCountBeforeName Then
                                                            If obj.Item IsNot Nothing = True Then
                                                                For Int_Count3 As Integer = 0 To obj.Item.Length - 1
                                                                    Dim Cls_FielCountInfo As CYRIBEX_DispControl_FileCount = obj.Item(Int_Count3)
                                                                    Select Case Cls_FielCountInfo.FileCountStyle

                                                                        Case CYRIBEX_DISPCONTROL_FILECOUNT_STYLE.CopyFileCount,
                                                                             CYRIBEX_DISPCONTROL_FILECOUNT_STYLE.ErrFileCount,
                                                                             CYRIBEX_DISPCONTROL_FILECOUNT_STYLE.SkipFileCount,
                                                                             CYRIBEX_DISPCONTROL_FILECOUNT_STYLE.AllFileCount
                                                                            ' The separator goes between pieces, not before the
                                                                            ' first one. For example, CopyFileCount named "OK "
                                                                            ' and AllFileCount named "All " with counts 4 and 10
                                                                            ' give "OK 4/All 10".
                                                                            If String.IsNullOrEmpty(Str_FileCountText) = False Then
                                                                                Str_FileCountText &= "/"
                                                                            End If
                                                                    End Select
                                                                    Select Case Cls_FielCountInfo.FileCountStyle
                                                                        Case CYRIBEX_DISPCONTROL_FILECOUNT_STYLE.CopyFileCount
                                                                            Str_FileCountText &= Cls_FielCountInfo.DispName & Str_FileCount
                                                                        Case CYRIBEX_DISPCONTROL_FILECOUNT_STYLE.ErrFileCount
                                                                            Str_FileCountText &= Cls_FielCountInfo.DispName & Str_CopyErrFileCount
                                                                        Case CYRIBEX_DISPCONTROL_FILECOUNT_STYLE.SkipFileCount
                                                                            Str_FileCountText &= Cls_FielCountInfo.DispName & Str_SkipFileCount
                                                                        Case CYRIBEX_DISPCONTROL_FILECOUNT_STYLE.AllFileCount
                                                                            Str_FileCountText &= Cls_FielCountInfo.DispName & Str_AllFileCount
                                                                    End Select
                                                                Next
                                                            End If
                                                        End If
                                                    Next
                                                    ' The text is set only when Obj_OtherInfo exists. If
                                                    ' no entry adds a piece, the string stays Nothing
                                                    ' and the text is just the surrounding parts.
                                                    CType(Cls_Control.Obj_Control, Control).Text = Cls_Control.Str_SourceText & Cls_Control.Str_AddBeforeText & Str_FileCountText & Cls_Control.Str_AddAfterText
                                                End If
                                        End Select
                                End Select
                        End Select
                    End If
                Next
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Resets each registered control of kind NoSet or SelectCopyFolder. Bars go to Minimum 0,
        ''' Value 0 and Maximum 1, and labels go back to Str_SourceText. The same swallowing Try as
        ''' SetControl_CopyFolder_Sub stops the loop at the first exception.
        ''' </summary>
        Public Sub SetControlInit_CopyFolder_Sub(ByVal ClsVal_FolderInfo As CYRIBEX_CopyFolderInfo)
            Try
                Dim Obj_AddControl As ArrayList = Cls_DispControl.Control
                For Int_Count As Integer = 0 To Obj_AddControl.Count - 1
                    Dim Cls_Control As CYRIBEX_DispControl = Obj_AddControl.Item(Int_Count)
                    If Cls_Control.Obj_Control IsNot Nothing = True Then
                        Select Case Cls_Control.Int_ControlKind
                            Case CYRIBEX_DispControl_ControlKind.NoSet, _
                                 CYRIBEX_DispControl_ControlKind.SelectCopyFolder
                                Select Case Cls_Control.Int_ControlStyle
                                    Case CYRIBEX_DispControl_Style.ProgressBar
                                        ' Members are reached late-bound on Obj_Control. Value
                                        ' becomes 0 before Maximum drops to 1, so the new Maximum
                                        ' is never below the current Value.
                                        With Cls_Control.Obj_Control
                                            .Minimum = 0
                                            .Value = 0
                                            .Maximum = 1
                                        End With
                                    Case CYRIBEX_DispControl_Style.ChangeText
                                        ' Str_SourceText is the base that
                                        ' SetControl_CopyFolder_Sub builds on, so this removes any
                                        ' count text appended earlier.
                                        Cls_Control.Obj_Control.Text = Cls_Control.Str_SourceText
                                End Select
                        End Select
                    End If
                Next
            Catch ex As Exception
            End Try
        End Sub

#End Region

#End Region

    End Class

#End Region

#Region " NSD_FILE_SEARCH_DATA_INFO"

    ''' <summary>
    ''' Configurable comparer for search results. SortStyle picks the key, ComparisonType sets the
    ''' string rule, and SetSortType sets ASC or DESC per key position. Compare indexes the sign
    ''' arrays that SetSortType creates, so SetSortType must be called first with at least one
    ''' entry, and with two entries for FileName_FileSize.
    ''' </summary>
    Public Class CYRIBEX_FILE_SEARCH_DATA_INFO
        Implements IComparer

        Public Enum CYRIBEX_FILE_SEARCH_SORT_STYLE
            FullPathName
            FileName
            FileName_FileSize
            FullPathName_FileSize
            FileSize
        End Enum

        Public Enum CYRIBEX_FILE_SEARCH_SORT_TYPE
            ASC
            DESC
        End Enum

        ' 常にデフォルト値(-1,1)に設定する
        Private Int_X_ID_Small As Integer = -1
        ''' <summary>
        ''' Second half of the ID sign pair. IDSortType keeps the pair in step, and ASC gives -1 and
        ''' 1.
        ''' </summary>
        Private Int_Y_ID_Small As Integer = 1

        ''' <summary>
        ''' Per-key signs from SetSortType. Int_X_Small(i) is returned when x ranks lower on key i,
        ''' and Int_Y_Small(i) when y does. ASC stores -1 and 1, DESC stores 1 and -1.
        ''' </summary>
        Private Int_X_Small() As Integer
        Private Int_Y_Small() As Integer
        ''' <summary>
        ''' Ordinal by default, so the name keys compare by character code and are case-sensitive.
        ''' </summary>
        Private Int_ComparisonType As StringComparison = StringComparison.Ordinal

        ''' <summary>
        ''' Holds the last array given to SetSortType, and the sign arrays are derived from it in
        ''' the same call.
        ''' </summary>
        Private IntPrv_SortType() As CYRIBEX_FILE_SEARCH_SORT_TYPE
        Private Int_IDSortType As CYRIBEX_FILE_SEARCH_SORT_TYPE = CYRIBEX_FILE_SEARCH_SORT_TYPE.ASC
        ''' <summary>
        ''' FullPathName by default.
        ''' </summary>
        Private Int_SortStyle As CYRIBEX_FILE_SEARCH_SORT_STYLE = CYRIBEX_FILE_SEARCH_SORT_STYLE.FullPathName

        Public Property ComparisonType() As StringComparison
            Get
                Return Int_ComparisonType
            End Get
            Set(ByVal Value As StringComparison)
                Int_ComparisonType = Value
            End Set
        End Property

        Public Property SortStyle() As CYRIBEX_FILE_SEARCH_SORT_STYLE
            Get
                Return Int_SortStyle
            End Get
            Set(ByVal Value As CYRIBEX_FILE_SEARCH_SORT_STYLE)
                Int_SortStyle = Value
            End Set
        End Property

        ' 昇順、降順プロパティ
        Public Property IDSortType() As CYRIBEX_FILE_SEARCH_SORT_TYPE
            Get
                Return Int_IDSortType
            End Get
            Set(ByVal Value As CYRIBEX_FILE_SEARCH_SORT_TYPE)
                ' Sets the ID sign pair to -1 and 1 for ASC, or 1 and -1 for DESC. Any other value
                ' leaves the previous pair unchanged.
                Int_IDSortType = Value
                Select Case Int_IDSortType
                    Case CYRIBEX_FILE_SEARCH_SORT_TYPE.ASC
                        Int_X_ID_Small = -1
                        Int_Y_ID_Small = 1
                    Case CYRIBEX_FILE_SEARCH_SORT_TYPE.DESC
                        Int_X_ID_Small = 1
                        Int_Y_ID_Small = -1
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Rebuilds all three arrays at the new length, so earlier settings are dropped. Passing
        ''' Nothing returns False and keeps the old arrays. An empty array returns True but leaves
        ''' no element for Compare to index. A value other than ASC or DESC leaves that position's
        ''' signs at 0, which makes that key compare as equal.
        ''' </summary>
        Public Function SetSortType(ByVal IntVal_SortType() As CYRIBEX_FILE_SEARCH_SORT_TYPE) As Boolean
            Dim RtnVal As Boolean = False
            Try
                If IntVal_SortType IsNot Nothing = True Then
                    ReDim IntPrv_SortType(IntVal_SortType.Length - 1)
                    ReDim Int_X_Small(IntVal_SortType.Length - 1)
                    ReDim Int_Y_Small(IntVal_SortType.Length - 1)
                    For Int_Count As Integer = 0 To IntPrv_SortType.Length - 1
                        IntPrv_SortType(Int_Count) = IntVal_SortType(Int_Count)
                        Select Case IntPrv_SortType(Int_Count)
                            Case CYRIBEX_FILE_SEARCH_SORT_TYPE.ASC
                                Int_X_Small(Int_Count) = -1
                                Int_Y_Small(Int_Count) = 1
                            Case CYRIBEX_FILE_SEARCH_SORT_TYPE.DESC
                                Int_X_Small(Int_Count) = 1
                                Int_Y_Small(Int_Count) = -1
                        End Select
                    Next
                    RtnVal = True
                End If
            Catch ex As Exception
            End Try
            Return RtnVal
        End Function

        ''' <summary>
        ''' Hands back the stored array itself, not a copy. Changes the caller makes to its elements
        ''' reach IntPrv_SortType but not the sign arrays Compare uses. It returns True with Nothing
        ''' as the result when SetSortType was never called.
        ''' </summary>
        Public Function GetSortType(ByRef IntRef_SortType() As CYRIBEX_FILE_SEARCH_SORT_TYPE) As Boolean
            Dim RtnVal As Boolean = False
            Try
                IntRef_SortType = IntPrv_SortType
                RtnVal = True
            Catch ex As Exception
            End Try
            Return RtnVal
        End Function

#Region " IComparer メンバ"

        ''' <summary>
        ''' Nothing ranks as the smallest value for key 0: a Nothing x gets Int_X_Small(0) and a
        ''' Nothing y gets Int_Y_Small(0). Because x is checked first, two Nothing values give
        ''' Int_X_Small(0).
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            If x Is Nothing = True Then
                Return Int_X_Small(0)
            ElseIf y Is Nothing = True Then
                Return Int_Y_Small(0)
            End If

            Dim Int_Rtn As Integer

            Select Case Int_SortStyle

                ' FullPathName and FileName use only ComparisonType, and their result is never
                ' multiplied by a sign, so SetSortType does not reverse them. Equal strings drop
                ' out of the Select and return 0.
                Case CYRIBEX_FILE_SEARCH_SORT_STYLE.FullPathName

                    'フルパス名で比較
                    Int_Rtn = [String].Compare(x.FullName, y.FullName, Int_ComparisonType)
                    If Int_Rtn <> 0 Then
                        Return Int_Rtn
                    End If

                Case CYRIBEX_FILE_SEARCH_SORT_STYLE.FileName

                    'ファイル名で比較
                    Int_Rtn = [String].Compare(x.Name, y.Name, Int_ComparisonType)
                    If Int_Rtn <> 0 Then
                        Return Int_Rtn
                    End If

                ' This case compares Name first. Only equal names fall through to the size step,
                ' which uses the second sort type entry, and then to the full path.
                Case CYRIBEX_FILE_SEARCH_SORT_STYLE.FileName_FileSize

                    'まずファイル名で比較
                    Int_Rtn = [String].Compare(x.Name, y.Name, Int_ComparisonType)
                    If Int_Rtn <> 0 Then
                        Return Int_Rtn
                    End If

                    '次にファイルサイズで比較
                    If x.Length > y.Length Then
                        Return Int_Y_Small(1)
                    ElseIf x.Length < y.Length Then
                        Return Int_X_Small(1)
                    End If
                    ' The same name and size in two folders still differ by path, as the sorted
                    ' list refuses a duplicate key.
                    Return [String].Compare(x.FullName, y.FullName, Int_ComparisonType)

                Case CYRIBEX_FILE_SEARCH_SORT_STYLE.FileSize

                    'ファイルサイズで比較
                    If x.Length > y.Length Then
                        Return Int_Y_Small(0)
                    ElseIf x.Length < y.Length Then
                        Return Int_X_Small(0)
                    End If

            End Select
            ' Reached for equal keys and for FullPathName_FileSize, which has no case here, so
            ' every non-Nothing pair under that style compares as equal.
            Return 0

        End Function

#End Region


        ''' <summary>
        ''' Compare does not read this FileInfo field. It works only on the two objects handed to
        ''' it.
        ''' </summary>
        Public FInfo As System.IO.FileInfo

    End Class

#End Region

#Region " NSD_FILE_SEARCH_DATA_INFO_FullPathName"

    ''' <summary>
    ''' Fixed comparer on FullName alone, with ComparisonType as the string rule and no direction
    ''' setting. Nothing sorts first, and two Nothing values are equal.
    ''' </summary>
    Public Class CYRIBEX_FILE_SEARCH_DATA_INFO_FullPathName
        Implements IComparer

        Private Int_ComparisonType As StringComparison = StringComparison.Ordinal

        Public Property ComparisonType() As StringComparison
            Get
                Return Int_ComparisonType
            End Get
            Set(ByVal Value As StringComparison)
                Int_ComparisonType = Value
            End Set
        End Property

#Region " IComparer メンバ"

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            If x Is Nothing = True AndAlso y Is Nothing = True Then
                Return 0
            ElseIf x Is Nothing = True Then
                Return -1
            ElseIf y Is Nothing = True Then
                Return 1
            End If

            ' FullName is read late-bound, so both objects must expose it. Paths that differ only
            ' in case are unequal under the default Ordinal rule.
            Return [String].Compare(x.FullName, y.FullName, Int_ComparisonType)
        End Function

#End Region

    End Class

#End Region

#Region " NSD_FindFileInfo２のクラス"

#Region "   ファイルサイズの比較  クラス"

    ''' <summary>
    ''' Ascending comparer on Length alone for any object that exposes it. Nothing sorts first, and
    ''' equal sizes return 0, so files of the same size keep no defined order among themselves.
    ''' </summary>
    Public Class CYRIBEX_FILE_SEARCH_DATA_INFO_FileSize
        Implements IComparer

#Region " IComparer メンバ"

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            If x Is Nothing = True AndAlso y Is Nothing = True Then
                Return 0
            ElseIf x Is Nothing = True Then
                Return -1
            ElseIf y Is Nothing = True Then
                Return 1
            End If

            'ファイルサイズで比較
            If x.Length > y.Length Then
                Return 1
            ElseIf x.Length < y.Length Then
                Return -1
            End If
            Return 0

        End Function

#End Region
    End Class

#End Region

#End Region

#Region " NSDFolderSearchDataInfo"

    Partial Public Class CYRIBEX_FOLDER_SEARCH_DATA_INFO
        Implements IComparer

        ' 常にデフォルト値(-1,1)に設定する
        Private Int_X_ID_Small As Integer = -1
        ''' <summary>
        ''' Folder version of the ID sign pair, kept in step by IDSortType. ASC gives -1 and 1.
        ''' </summary>
        Private Int_Y_ID_Small As Integer = 1

        ''' <summary>
        ''' Per-key signs built by SetSortType with the same rule as the file comparer: ASC stores
        ''' -1 and 1, DESC stores 1 and -1.
        ''' </summary>
        Private Int_X_Small() As Integer
        Private Int_Y_Small() As Integer
        ''' <summary>
        ''' Ordinal by default, so name comparisons are case-sensitive.
        ''' </summary>
        Private Int_ComparisonType As StringComparison = StringComparison.Ordinal

        Private IntPrv_SortType() As CYRIBEX_FOLDER_SEARCH_SORT_TYPE
        Private Int_IDSortType As CYRIBEX_FOLDER_SEARCH_SORT_TYPE = CYRIBEX_FOLDER_SEARCH_SORT_TYPE.ASC
        ''' <summary>
        ''' FullName by default, and it has no setter in this class.
        ''' </summary>
        Private Int_SortStyle As CYRIBEX_FOLDER_SEARCH_SORT_STYLE = CYRIBEX_FOLDER_SEARCH_SORT_STYLE.FullName

        Public Property ComparisonType() As StringComparison
            Get
                Return Int_ComparisonType
            End Get
            Set(ByVal Value As StringComparison)
                Int_ComparisonType = Value
            End Set
        End Property

        ' 昇順、降順プロパティ
        Public Property IDSortType() As CYRIBEX_FOLDER_SEARCH_SORT_TYPE
            Get
                Return Int_IDSortType
            End Get
            Set(ByVal Value As CYRIBEX_FOLDER_SEARCH_SORT_TYPE)
                ' ASC gives -1 and 1, and DESC gives 1 and -1. Any other value keeps the previous
                ' pair.
                Int_IDSortType = Value
                Select Case Int_IDSortType
                    Case CYRIBEX_FOLDER_SEARCH_SORT_TYPE.ASC
                        Int_X_ID_Small = -1
                        Int_Y_ID_Small = 1
                    Case CYRIBEX_FOLDER_SEARCH_SORT_TYPE.DESC
                        Int_X_ID_Small = 1
                        Int_Y_ID_Small = -1
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Same rules as the file version. Nothing returns False and keeps the old arrays, an empty
        ''' array returns True with empty arrays, and unknown directions leave zero signs.
        ''' </summary>
        Public Function SetSortType(ByVal IntVal_SortType() As CYRIBEX_FOLDER_SEARCH_SORT_TYPE) As Boolean
            Dim RtnVal As Boolean = False
            Try
                If IntVal_SortType IsNot Nothing = True Then
                    ReDim IntPrv_SortType(IntVal_SortType.Length - 1)
                    ReDim Int_X_Small(IntVal_SortType.Length - 1)
                    ReDim Int_Y_Small(IntVal_SortType.Length - 1)
                    For Int_Count As Integer = 0 To IntPrv_SortType.Length - 1
                        IntPrv_SortType(Int_Count) = IntVal_SortType(Int_Count)
                        Select Case IntPrv_SortType(Int_Count)
                            Case CYRIBEX_FOLDER_SEARCH_SORT_TYPE.ASC
                                Int_X_Small(Int_Count) = -1
                                Int_Y_Small(Int_Count) = 1
                            Case CYRIBEX_FOLDER_SEARCH_SORT_TYPE.DESC
                                Int_X_Small(Int_Count) = 1
                                Int_Y_Small(Int_Count) = -1
                        End Select
                    Next
                    RtnVal = True
                End If
            Catch ex As Exception
            End Try
            Return RtnVal
        End Function

        ''' <summary>
        ''' Returns the stored array reference, which is Nothing if SetSortType was never called,
        ''' and it still reports True.
        ''' </summary>
        Public Function GetSortType(ByRef IntRef_SortType() As CYRIBEX_FOLDER_SEARCH_SORT_TYPE) As Boolean
            Dim RtnVal As Boolean = False
            Try
                IntRef_SortType = IntPrv_SortType
                RtnVal = True
            Catch ex As Exception
            End Try
            Return RtnVal
        End Function
    End Class

#End Region

End Class
