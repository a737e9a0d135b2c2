'
'FileCopy Class Program
'
'NSDMirror.vb
'   フォルダあるいはファイルをまとめてコピーするクラス
'

Public Class CYRIBEXMirror
    Implements IDisposable

    '変数
    Private Cls_NSDFile As CYRIBEXFile = Nothing
    ''' <summary>
    ''' Result tree filled by GetAllFolderFileInfo: the start folder's own files go into its
    ''' Cls_FileInfo and each first-level subfolder into Cls_FolderInfo. It is only created when
    ''' Nothing and its arrays are not reset here, so a second scan on the same instance appends
    ''' after the items of the first.
    ''' </summary>
    Private Cls_MirrorInfo As CYRIBEX_MIRROR_INFO = Nothing
    ''' <summary>
    ''' Flat list of Item_StringSort entries, one per folder item, added in visiting order (a parent
    ''' before its subfolders). It is cleared at the start of each GetAllFolderFileInfo, while
    ''' AddOneFolderInfo appends to it without ever creating it.
    ''' </summary>
    Private Cls_FolderList As ArrayList = Nothing   'フォルダリスト
    ''' <summary>
    ''' Stop flag shared by the whole recursive scan. It is set when a handler asks to stop and
    ''' checked after each child call, so every level leaves its loop in turn. Only
    ''' GetAllFolderFileInfo resets it to False.
    ''' </summary>
    Private BlnCls_Stop As Boolean = False          '中止
    ''' <summary>
    ''' When False, GetAllFolderFileInfo collects only the files directly in the start folder (plus
    ''' the optional root item) and never descends.
    ''' </summary>
    Private BlnCls_SubFolder As Boolean = True      'サブフォルダ設定
    ''' <summary>
    ''' Full path of one file to leave out of the scan, compared case-insensitively in
    ''' SetOneFolderFileInfo; Nothing or empty excludes nothing.
    ''' </summary>
    Private StrCls_MirrorInfoFileName As String = Nothing

#Region "定数"
    ''' <summary>
    ''' ノード種別
    ''' </summary>
    Public Enum CYRIBEX_SOURCE_STYLE
        ''' <summary>
        ''' Chooses which details slot a scan fills: STYLE_SOURCE fills Cls_SourceDetails and
        ''' STYLE_DESTINATION fills Cls_DestinationDetails. STYLE_UNKNOWN matches no Case, so a scan
        ''' given it raises inside its Try and stops.
        ''' </summary>
        STYLE_UNKNOWN = -1          '不明
        STYLE_SOURCE = 0            'ソース
        STYLE_DESTINATION = 1       '宛先
    End Enum
    ''' <summary>
    ''' ファイルかフォルダか
    ''' </summary>
    Public Enum CYRIBEX_MIRROR_FILEFOLDER_STYLE
        STYLE_FOLDER = 2
        STYLE_FILE = 1
    End Enum
#End Region

#Region "構造体"
    ''' <summary>
    ''' One file or folder node. A folder keeps its direct subfolders in Cls_UnderInfo and its files
    ''' in Cls_FileInfo, so items form a tree below CYRIBEX_MIRROR_INFO. The two detail slots let
    ''' one item carry both the source side and the destination side.
    ''' </summary>
    Public Class CYRIBEX_MIRROR_INFO_ITEM
        Implements IDisposable

        Public Int_FileOrFolder As CYRIBEX_MIRROR_FILEFOLDER_STYLE = CYRIBEX_MIRROR_FILEFOLDER_STYLE.STYLE_FILE            'ファイルかフォルダか
        Public Date_MirrorDay As DateTime                                                                        'ミラーした日
        Public Cls_SourceDetails As CYRIBEX_MIRROR_DETAILS_INFO_ITEM                              'ソースの詳細
        Public Cls_DestinationDetails As CYRIBEX_MIRROR_DETAILS_INFO_ITEM                         '宛先の詳細
        Public Str_Name As String = Nothing                                                         '名称
        Public Str_FullPath As String = Nothing                                                     '元フルパス
        Public Str_DestinationPath As String = Nothing                                              'コピー後のフルパス
        Public Int_SourceStyle As CYRIBEX_SOURCE_STYLE = CYRIBEX_SOURCE_STYLE.STYLE_UNKNOWN                '種別
        ''' <summary>
        ''' For folder items the scans store the depth as an Integer: 0 for the root item, 1 for
        ''' folders directly under the start folder, 2 one level below, and so on. File items leave
        ''' it Nothing.
        ''' </summary>
        Public Obj_Object As Object = Nothing

        'このフォルダ直下のサブフォルダ
        Public Cls_UnderInfo() As CYRIBEX_MIRROR_INFO_ITEM = Nothing

        'このフォルダ直下のファイル
        Public Cls_FileInfo() As CYRIBEX_MIRROR_INFO_ITEM = Nothing

        'デストラクタ
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Recurses through both child arrays, so disposing a top item releases its whole
            ' subtree. When a child array is shared with another owner (the root item from
            ' GetAllFolderFileInfo shares Cls_FileInfo with the MirrorInfo), its entries become
            ' Nothing for both owners.
            Try
                Int_FileOrFolder = Nothing
                Date_MirrorDay = Nothing
                If Cls_SourceDetails IsNot Nothing Then
                    Cls_SourceDetails.Dispose()
                    Cls_SourceDetails = Nothing
                End If
                If Cls_DestinationDetails IsNot Nothing Then
                    Cls_DestinationDetails.Dispose()
                    Cls_DestinationDetails = Nothing
                End If
                Str_Name = Nothing
                Str_FullPath = Nothing
                Obj_Object = Nothing
                If Cls_UnderInfo IsNot Nothing Then
                    For I_Cnt = 0 To Cls_UnderInfo.Length - 1
                        If Cls_UnderInfo(I_Cnt) IsNot Nothing Then
                            Cls_UnderInfo(I_Cnt).Dispose()
                            Cls_UnderInfo(I_Cnt) = Nothing
                        End If
                    Next
                    Cls_UnderInfo = Nothing
                End If
                If Cls_FileInfo IsNot Nothing Then
                    For I_Cnt = 0 To Cls_FileInfo.Length - 1
                        If Cls_FileInfo(I_Cnt) IsNot Nothing Then
                            Cls_FileInfo(I_Cnt).Dispose()
                            Cls_FileInfo(I_Cnt) = Nothing
                        End If
                    Next
                    Cls_FileInfo = Nothing
                End If
            Catch ex As Exception
            End Try
        End Sub

    End Class
    ''' <summary>
    ''' Attribute, time and size snapshot for one side of an item. Bln_DataOk becomes True once a
    ''' scan fills it; a freshly created object keeps False.
    ''' </summary>
    Public Class CYRIBEX_MIRROR_DETAILS_INFO_ITEM
        Implements IDisposable

        Public Bln_DataOk As Boolean = False            '使われているか
        Public Int_Attribute As Integer = 0                 '属性
        Public Data_CreateDateTime As Date = Nothing        '作成日時
        Public Date_LastDateTime As Date = Nothing          '更新日時
        ''' <summary>
        ''' Byte length for files; folders always get 0.
        ''' </summary>
        Public Int64_Size As Int64 = 0                      'サイズ

        '関数
        Public Sub Dispose() Implements IDisposable.Dispose
            Try
                Int_Attribute = Nothing
                Data_CreateDateTime = Nothing
                Date_LastDateTime = Nothing
                Int64_Size = Nothing
            Catch ex As Exception
            End Try
        End Sub

    End Class
    ''' <summary>
    ''' Top of the result tree: the drive and start folder of the last scan, the start folder's own
    ''' files, and its first-level subfolders.
    ''' </summary>
    Public Class CYRIBEX_MIRROR_INFO
        Implements IDisposable

        Public Str_DriveName As String = Nothing        'ドライブ名
        Public Str_RootFolder As String = Nothing       '開始フォルダ

        'フォルダ
        Public Cls_FolderInfo() As CYRIBEX_MIRROR_INFO_ITEM = Nothing
        'ファイル
        Public Cls_FileInfo() As CYRIBEX_MIRROR_INFO_ITEM = Nothing

        'デストラクタ
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Each nested item is disposed through CYRIBEX_MIRROR_INFO_ITEM.Dispose, so the whole
            ' tree is released from here.
            Try
                Str_DriveName = Nothing
                Str_RootFolder = Nothing
                If Cls_FileInfo IsNot Nothing Then
                    For I_Cnt = 0 To Cls_FileInfo.Length - 1
                        If Cls_FileInfo(I_Cnt) IsNot Nothing Then
                            Cls_FileInfo(I_Cnt).Dispose()
                            Cls_FileInfo(I_Cnt) = Nothing
                        End If
                    Next
                    Cls_FileInfo = Nothing
                End If
                If Cls_FolderInfo IsNot Nothing Then
                    For I_Cnt = 0 To Cls_FolderInfo.Length - 1
                        If Cls_FolderInfo(I_Cnt) IsNot Nothing Then
                            Cls_FolderInfo(I_Cnt).Dispose()
                            Cls_FolderInfo(I_Cnt) = Nothing
                        End If
                    Next
                    Cls_FolderInfo = Nothing
                End If
            Catch ex As Exception
            End Try
        End Sub

    End Class

    ''' <summary>
    ''' Payload of each FolderList entry: the source and destination paths of a folder item, with
    ''' the item itself in Obj_Object, so an entry leads back to its node in the tree.
    ''' </summary>
    Public Class CYRIBEX_MIRROR_FOLDER_INFO
        Public Str_SourcePath As String = Nothing
        Public Str_DestinationPath As String = Nothing
        Public Obj_Object As Object = Nothing
    End Class

    ''' <summary>
    ''' A new instance is made for each folder or file before its event is raised, so MirrorStop
    ''' starts False every time. A handler sets it True to end the scan.
    ''' </summary>
    Public Class CYRIBEXMirrorEventArgs
        Inherits EventArgs
        Private BlnCls_Stop As Boolean = False
        Public Property MirrorStop As Boolean
            Get
                Return BlnCls_Stop
            End Get
            Set(value As Boolean)
                BlnCls_Stop = value
            End Set
        End Property
    End Class
#End Region

#Region "イベント"
    ''' <summary>
    ''' The raising code reads MirrorStop from its own ClsLoc_Args variable after the event returns;
    ''' the args are passed ByRef.
    ''' </summary>
    Public Delegate Sub SetOneFolderFileInfoEventHandler(sender As Object, ByRef e As CYRIBEXMirror.CYRIBEXMirrorEventArgs)
    Public Delegate Sub SetOneFolderInfoEventHandler(sender As Object, ByRef e As CYRIBEXMirror.CYRIBEXMirrorEventArgs)

    Public Event Event_SetOneFolderInfo As SetOneFolderInfoEventHandler
    Public Event Event_SetOneFolderFileInfo As SetOneFolderFileInfoEventHandler

    ''' <summary>
    ''' Holds the handler attached for the running GetAllFolderFileInfo call, so the matching remove
    ''' routine can detach exactly that delegate afterwards.
    ''' </summary>
    Private IntCls_Instance_Event_SetOneFolderInfo As SetOneFolderInfoEventHandler = Nothing
    Private IntCls_Instance_Event_SetOneFolderFileInfo As SetOneFolderFileInfoEventHandler = Nothing
#End Region


    ''' <summary>
    ''' Only the shared helper is made here; MirrorInfo and FolderList are created by the first
    ''' scan.
    ''' </summary>
    Public Sub New()
        Try
            If Cls_NSDFile Is Nothing Then
                Cls_NSDFile = New CYRIBEXFile
            End If
        Catch ex As Exception
        End Try
    End Sub

    '破棄
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Detaches any handler still held, then releases the helper. Cls_MirrorInfo is not
        ' disposed here, so whoever holds MirrorInfo must dispose it.
        Try
            RemoveHandler_Event_SetOneFolderInfo()
            RemoveHandler_Event_SetOneFolderFileInfo()
            If Cls_NSDFile IsNot Nothing Then
                Cls_NSDFile.Dispose()
                Cls_NSDFile = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

#Region "プロパティ"
    Public Property MirrorInfo As CYRIBEX_MIRROR_INFO
        Get
            Return Cls_MirrorInfo
        End Get
        Set(ByVal value As CYRIBEX_MIRROR_INFO)
            Cls_MirrorInfo = value
        End Set
    End Property

    Public Property FolderList As ArrayList
        Get
            Return Cls_FolderList
        End Get
        Set(ByVal value As ArrayList)
            Cls_FolderList = value
        End Set
    End Property

    Public Property SubFolder As Boolean
        Get
            Return BlnCls_SubFolder
        End Get
        Set(ByVal value As Boolean)
            BlnCls_SubFolder = value
        End Set
    End Property

    Public Property MirrorInfoFileName As String
        Get
            Return StrCls_MirrorInfoFileName
        End Get
        Set(ByVal value As String)
            StrCls_MirrorInfoFileName = value
        End Set
    End Property
#End Region

#Region "機能"
    ''' <summary>
    ''' フォルダごとのファイルのデータを取得します
    ''' </summary>
    ''' <param name="StrVal_RootFolder">開始フォルダ</param>
    ''' <param name="IntVal_SetSourceStyle">ソースの場合:True/宛先の場合:False</param>
    ''' <param name="StrVal_DestinationFolder">バックアップ先のフォルダ</param>
    ''' <returns></returns>
    Public Function GetAllFolderFileInfo(ByVal StrVal_RootFolder As String, ByVal IntVal_SetSourceStyle As CYRIBEX_SOURCE_STYLE, ByVal StrVal_DestinationFolder As String, _
                                  ByVal EventVal_SetOneFolderInfo As SetOneFolderInfoEventHandler, _
                                  ByVal EventVal_SetOneFolderFileInfo As SetOneFolderFileInfoEventHandler, ByVal BlnVal_SetRootFolder As Boolean) As Boolean
        Dim BlnVal_Result As Boolean = False
        Try
            ' Depth of the optional root item; subfolders start at I_ClassNo + 1.
            Dim I_ClassNo As Integer = 0
            If Cls_MirrorInfo Is Nothing Then
                Cls_MirrorInfo = New CYRIBEX_MIRROR_INFO
            End If
            If Cls_FolderList Is Nothing Then
                Cls_FolderList = New ArrayList
            End If
            Cls_FolderList.Clear()
            Dim StrLoc_DestinationFolder As String = StrVal_DestinationFolder
            ' From here on the helper's FullPath replaces the string passed in, for the drive
            ' name, the stored root folder and the start of the recursion.
            Dim ClsLoc_Root As CYRIBEXFile.CYRIBEXFileInfo = Cls_NSDFile.GetFileDataInfo(StrVal_RootFolder, True)
            Cls_MirrorInfo.Str_DriveName = Cls_NSDFile.GetDriveName(ClsLoc_Root.FullPath)
            Cls_MirrorInfo.Str_RootFolder = ClsLoc_Root.FullPath

            ' Handlers stay attached only for this call; the Finally block removes them even when
            ' a step raises.
            AddHandler_Event_SetOneFolderInfo(EventVal_SetOneFolderInfo)
            AddHandler_Event_SetOneFolderFileInfo(EventVal_SetOneFolderFileInfo)
            ' Clears a stop left over from an earlier scan; otherwise the subfolder pass below
            ' would be skipped.
            BlnCls_Stop = False

            ' The start folder's files are appended to Cls_MirrorInfo.Cls_FileInfo. The array is
            ' passed ByRef, so the grown array is written back to the field. Each file's
            ' destination is the destination folder plus the file name.
            SetOneFolderFileInfo(Cls_MirrorInfo.Cls_FileInfo, ClsLoc_Root.FullPath, IntVal_SetSourceStyle, StrLoc_DestinationFolder)

            ' Optional node for the start folder itself at depth 0, added to FolderList ahead of
            ' every subfolder.
            If BlnVal_SetRootFolder Then
                Dim ClsLoc_MirrorInfo As New CYRIBEX_MIRROR_INFO_ITEM
                With ClsLoc_MirrorInfo
                    .Obj_Object = I_ClassNo
                    ' This assigns the same array reference, so the root item and Cls_MirrorInfo
                    ' share one file array. The root item is not placed in Cls_FolderInfo and
                    ' reaches the caller through FolderList.
                    .Cls_FileInfo = Cls_MirrorInfo.Cls_FileInfo
                    Dim ClsLoc_Details As CYRIBEX_MIRROR_DETAILS_INFO_ITEM = Nothing
                    ' With STYLE_UNKNOWN no case matches, ClsLoc_Details stays Nothing, and the
                    ' With below raises, so the call returns False.
                    Select Case IntVal_SetSourceStyle
                        Case CYRIBEX_SOURCE_STYLE.STYLE_SOURCE
                            .Cls_SourceDetails = New CYRIBEX_MIRROR_DETAILS_INFO_ITEM
                            ClsLoc_Details = .Cls_SourceDetails
                        Case CYRIBEX_SOURCE_STYLE.STYLE_DESTINATION
                            .Cls_DestinationDetails = New CYRIBEX_MIRROR_DETAILS_INFO_ITEM
                            ClsLoc_Details = .Cls_DestinationDetails
                    End Select
                    With ClsLoc_Details
                        .Bln_DataOk = True
                        .Int_Attribute = ClsLoc_Root.Cls_FindData.fileAttributes
                        .Data_CreateDateTime = ClsLoc_Root.CreationTime
                        .Date_LastDateTime = ClsLoc_Root.LastWriteTime
                        .Int64_Size = 0
                    End With
                    .Str_Name = ClsLoc_Root.Name
                    .Str_FullPath = ClsLoc_Root.FullPath
                    ' Folder or file is decided from the Directory bit (16) of freshly read
                    ' attributes. For example, 48 (Directory plus Archive) And 16 gives 16, so
                    ' STYLE_FOLDER; 32 (Archive only) gives 0, so STYLE_FILE.
                    If (Cls_NSDFile.GetFileDataInfo(.Str_FullPath, True).Cls_FindData.fileAttributes And IO.FileAttributes.Directory) <> 0 Then
                        .Int_FileOrFolder = CYRIBEX_MIRROR_FILEFOLDER_STYLE.STYLE_FOLDER
                    Else
                        .Int_FileOrFolder = CYRIBEX_MIRROR_FILEFOLDER_STYLE.STYLE_FILE
                    End If
                    ' No separator is inserted here, so the destination is expected to end with
                    ' one: "X:\Bk\" and "Src" give "X:\Bk\Src", while "X:\Bk" gives "X:\BkSrc".
                    .Str_DestinationPath = StrLoc_DestinationFolder & ClsLoc_Root.Name
                    .Int_SourceStyle = IntVal_SetSourceStyle
                    Dim ClsLoc_FolderInfo As New CYRIBEX_MIRROR_FOLDER_INFO
                    ClsLoc_FolderInfo.Str_SourcePath = ClsLoc_MirrorInfo.Str_FullPath
                    ClsLoc_FolderInfo.Str_DestinationPath = ClsLoc_MirrorInfo.Str_DestinationPath
                    ClsLoc_FolderInfo.Obj_Object = ClsLoc_MirrorInfo
                    ' The key is the upper-cased full path, so folders whose paths differ only in
                    ' letter case get equal keys.
                    Dim ClsLoc_Sort As New CYRIBEXSort.Item_StringSort(.Str_FullPath.ToUpper, ClsLoc_FolderInfo)
                    Cls_FolderList.Add(ClsLoc_Sort)
                End With
            End If

            ' Subfolders go into Cls_MirrorInfo.Cls_FolderInfo starting at depth 1. This step is
            ' skipped when a handler already stopped the file pass.
            If BlnCls_SubFolder AndAlso Not BlnCls_Stop Then
                SetOneFolderInfo(Cls_MirrorInfo.Cls_FolderInfo, ClsLoc_Root.FullPath, IntVal_SetSourceStyle, StrLoc_DestinationFolder, I_ClassNo + 1)
            End If
            ' True means no exception escaped; a stop requested by a handler still ends here with
            ' True.
            BlnVal_Result = True
        Catch ex As Exception
        Finally
            ' Runs on success, stop and failure alike, so handlers never stay attached between
            ' calls.
            RemoveHandler_Event_SetOneFolderInfo()
            RemoveHandler_Event_SetOneFolderFileInfo()
        End Try
        Return BlnVal_Result
    End Function

    ''' <summary>
    ''' フォルダごとのサブフォルダ情報を取得します
    ''' </summary>
    ''' <param name="StrVal_Folder">開始フォルダ</param>
    ''' <param name="IntVal_SetSourceStyle">ソースの場合:True/宛先の場合:False</param>
    ''' <param name="StrVal_DestinationFolder">バックアップ先のフォルダ</param>
    ''' <param name="IntVal_ClassNo">現在のクラス番号</param>
    ''' <returns></returns>
    Private Function SetOneFolderInfo(ByRef ClsRef_Item() As CYRIBEX_MIRROR_INFO_ITEM, ByVal StrVal_Folder As String, ByVal IntVal_SetSourceStyle As CYRIBEX_SOURCE_STYLE, _
                                      ByVal StrVal_DestinationFolder As String, ByVal IntVal_ClassNo As Integer) As Boolean
        Dim BlnVal_Result As Boolean = False
        Try
            ' Unlike the root item in GetAllFolderFileInfo, this method adds the separator itself:
            ' "X:\Bk" and folder "Docs" give "X:\Bk\Docs".
            Dim StrLoc_DestinationFolder As String = StrVal_DestinationFolder
            If Not StrLoc_DestinationFolder.EndsWith(IO.Path.DirectorySeparatorChar) Then
                StrLoc_DestinationFolder &= IO.Path.DirectorySeparatorChar
            End If

            ' Each level lists through its own helper instance, so the Cls_FolderInfo list
            ' iterated here belongs to this level alone while the recursive calls below use
            ' theirs. It is released when the level ends.
            Using ClsLoc_NSDFile As New CYRIBEXFile()
                If ClsLoc_NSDFile.IsFolder(StrVal_Folder) Then
                    ClsLoc_NSDFile.SetSubFolderCheckCount = True
                    ClsLoc_NSDFile.SubFolderCheckCount = 0
                    If ClsLoc_NSDFile.GetFolderList(StrVal_Folder, False, 0, 0, True, Nothing, Nothing, Nothing, True, False, Nothing) Then
                        ' Pre-order walk: each subfolder is recorded, then its files, then its own
                        ' subfolders, before the next sibling is visited.
                        For I_Cnt = 0 To ClsLoc_NSDFile.Cls_FolderInfo.Count - 1
                            Dim ClsLoc_FolderInfo As CYRIBEXFile.CYRIBEXFileInfo = ClsLoc_NSDFile.Cls_FolderInfo(I_Cnt)

                            '中止？
                            Dim ClsLoc_Args As New CYRIBEXMirrorEventArgs()
                            ' Raised once per subfolder before anything is recorded for it, so
                            ' stopping here leaves that folder out entirely.
                            RaiseEvent Event_SetOneFolderInfo(Me, ClsLoc_Args)
                            If ClsLoc_Args.MirrorStop Then
                                BlnCls_Stop = True
                                Exit For
                            End If

                            ' Appending grows the array by one with ReDim Preserve, and
                            ' ClsRef_Item is ByRef, so the new array reaches the parent's field. A
                            ' Nothing array gives I_Sno 0 and becomes a one-element array.
                            Dim I_Sno As Integer = 0
                            If ClsRef_Item IsNot Nothing Then
                                I_Sno = ClsRef_Item.Length
                            End If

                            ReDim Preserve ClsRef_Item(I_Sno)
                            ClsRef_Item(I_Sno) = New CYRIBEX_MIRROR_INFO_ITEM

                            With ClsRef_Item(I_Sno)
                                .Obj_Object = IntVal_ClassNo
                                Dim ClsLoc_Details As CYRIBEX_MIRROR_DETAILS_INFO_ITEM = Nothing
                                Select Case IntVal_SetSourceStyle
                                    Case CYRIBEX_SOURCE_STYLE.STYLE_SOURCE
                                        .Cls_SourceDetails = New CYRIBEX_MIRROR_DETAILS_INFO_ITEM
                                        ClsLoc_Details = .Cls_SourceDetails
                                    Case CYRIBEX_SOURCE_STYLE.STYLE_DESTINATION
                                        .Cls_DestinationDetails = New CYRIBEX_MIRROR_DETAILS_INFO_ITEM
                                        ClsLoc_Details = .Cls_DestinationDetails
                                End Select
                                With ClsLoc_Details
                                    .Bln_DataOk = True
                                    .Int_Attribute = ClsLoc_FolderInfo.Cls_FindData.fileAttributes
                                    .Data_CreateDateTime = ClsLoc_FolderInfo.CreationTime
                                    .Date_LastDateTime = ClsLoc_FolderInfo.LastWriteTime
                                    .Int64_Size = 0
                                End With
                                .Str_Name = ClsLoc_FolderInfo.Name
                                .Str_FullPath = ClsLoc_FolderInfo.FullPath
                                If (Cls_NSDFile.GetFileDataInfo(.Str_FullPath, True).Cls_FindData.fileAttributes And IO.FileAttributes.Directory) <> 0 Then
                                    .Int_FileOrFolder = CYRIBEX_MIRROR_FILEFOLDER_STYLE.STYLE_FOLDER
                                Else
                                    .Int_FileOrFolder = CYRIBEX_MIRROR_FILEFOLDER_STYLE.STYLE_FILE
                                End If
                                .Str_DestinationPath = StrLoc_DestinationFolder & ClsLoc_FolderInfo.Name
                                .Int_SourceStyle = IntVal_SetSourceStyle

                                Dim ClsLoc_FolderInfoData As New CYRIBEX_MIRROR_FOLDER_INFO
                                ClsLoc_FolderInfoData.Str_SourcePath = ClsRef_Item(I_Sno).Str_FullPath
                                ClsLoc_FolderInfoData.Str_DestinationPath = ClsRef_Item(I_Sno).Str_DestinationPath
                                ' The FolderList entry points to the same item object that sits in
                                ' the tree, so later changes to the item show through both.
                                ClsLoc_FolderInfoData.Obj_Object = ClsRef_Item(I_Sno)
                                Dim ClsLoc_Sort As New CYRIBEXSort.Item_StringSort(.Str_FullPath.ToUpper, ClsLoc_FolderInfoData)
                                Cls_FolderList.Add(ClsLoc_Sort)
                            End With

                            'フォルダ直下のファイルを取得
                            SetOneFolderFileInfo(ClsRef_Item(I_Sno).Cls_FileInfo, ClsLoc_FolderInfo.FullPath, IntVal_SetSourceStyle, ClsRef_Item(I_Sno).Str_DestinationPath)
                            ' Checked after this folder's file pass, so a stop raised there ends
                            ' this loop and, through the same checks in every caller, the whole
                            ' recursion.
                            If BlnCls_Stop Then
                                Exit For
                            End If

                            'フォルダ直下のフォルダを取得
                            SetOneFolderInfo(ClsRef_Item(I_Sno).Cls_UnderInfo, ClsLoc_FolderInfo.FullPath, IntVal_SetSourceStyle, ClsRef_Item(I_Sno).Str_DestinationPath, IntVal_ClassNo + 1)
                            ' The same check after the subfolder's own recursion, which ran one
                            ' depth deeper.
                            If BlnCls_Stop Then
                                Exit For
                            End If
                        Next I_Cnt
                    End If
                End If
            End Using

        Catch ex As Exception
        End Try
        Return BlnVal_Result
    End Function

    ''' <summary>
    ''' フォルダごとのファイル情報を取得します
    ''' </summary>
    ''' <param name="StrVal_Folder">開始フォルダ</param>
    ''' <param name="IntVal_SetSourceStyle">ソースの場合:True/宛先の場合:False</param>
    ''' <param name="StrVal_DestinationFolder">バックアップ先のフォルダ</param>
    ''' <returns></returns>
    Private Function SetOneFolderFileInfo(ByRef ClsRef_Item() As CYRIBEX_MIRROR_INFO_ITEM, ByVal StrVal_Folder As String, ByVal IntVal_SetSourceStyle As CYRIBEX_SOURCE_STYLE, _
                                          ByVal StrVal_DestinationFolder As String) As Boolean
        Dim BlnVal_Result As Boolean = False
        Try
            ' When StrVal_Folder is not a folder, nothing is added and the array stays as it was.
            If Cls_NSDFile.IsFolder(StrVal_Folder) Then
                Cls_NSDFile.GetFileDataInfo(StrVal_Folder, True)
                Dim StrLoc_DestinationFolder As String = Cls_NSDFile.AddLastDirectorySeparatorChar(StrVal_DestinationFolder)

                Using ClsLoc_NSDFile As New CYRIBEXFile()
                    ' Each call lists through its own helper instance, so the file list iterated
                    ' here is not replaced by other listings.
                    If ClsLoc_NSDFile.GetFileList(StrVal_Folder, Nothing, False, 0, 0, 0, Nothing, Nothing, Nothing, Nothing, True) Then
                        For I_Cnt = 0 To ClsLoc_NSDFile.Cls_FileInfo.Count - 1
                            Dim ClsLoc_FileInfo As CYRIBEXFile.CYRIBEXFileInfo = ClsLoc_NSDFile.Cls_FileInfo(I_Cnt)

                            '中止？
                            Dim ClsLoc_Args As New CYRIBEXMirrorEventArgs()
                            ' Raised for every listed file before the exclusion check, so handlers
                            ' also see the excluded file.
                            RaiseEvent Event_SetOneFolderFileInfo(Me, ClsLoc_Args)
                            If ClsLoc_Args.MirrorStop Then
                                BlnCls_Stop = True
                                Exit For
                            End If

                            ' Case-insensitive full-path comparison: a MirrorInfoFileName of
                            ' "x:\a\list.dat" excludes "X:\A\LIST.DAT".
                            If String.IsNullOrEmpty(StrCls_MirrorInfoFileName) OrElse StrCls_MirrorInfoFileName.ToUpper <> ClsLoc_FileInfo.FullPath.ToUpper Then

                                Dim I_Sno As Integer = 0
                                If ClsRef_Item IsNot Nothing Then
                                    I_Sno = ClsRef_Item.Length
                                End If
                                ' Grows by one element per file; ClsRef_Item is ByRef, so the
                                ' caller's field receives the new array.
                                ReDim Preserve ClsRef_Item(I_Sno)
                                ClsRef_Item(I_Sno) = New CYRIBEX_MIRROR_INFO_ITEM
                                With ClsRef_Item(I_Sno)
                                    Dim ClsLoc_Details As CYRIBEX_MIRROR_DETAILS_INFO_ITEM = Nothing
                                    ' STYLE_UNKNOWN leaves ClsLoc_Details Nothing. The With below
                                    ' then raises, and the outer Try ends the listing with this
                                    ' item already appended but only partly filled.
                                    Select Case IntVal_SetSourceStyle
                                        Case CYRIBEX_SOURCE_STYLE.STYLE_SOURCE
                                            .Cls_SourceDetails = New CYRIBEX_MIRROR_DETAILS_INFO_ITEM
                                            ClsLoc_Details = .Cls_SourceDetails
                                        Case CYRIBEX_SOURCE_STYLE.STYLE_DESTINATION
                                            .Cls_DestinationDetails = New CYRIBEX_MIRROR_DETAILS_INFO_ITEM
                                            ClsLoc_Details = .Cls_DestinationDetails
                                    End Select
                                    With ClsLoc_Details
                                        .Bln_DataOk = True
                                        .Int_Attribute = ClsLoc_FileInfo.Cls_FindData.fileAttributes
                                        .Data_CreateDateTime = ClsLoc_FileInfo.CreationTime
                                        .Date_LastDateTime = ClsLoc_FileInfo.LastWriteTime
                                        ' Files carry their real length, unlike folder items,
                                        ' which get 0.
                                        .Int64_Size = ClsLoc_FileInfo.Length
                                    End With
                                    .Str_Name = ClsLoc_FileInfo.Name
                                    .Str_FullPath = ClsLoc_FileInfo.FullPath
                                    If (Cls_NSDFile.GetFileDataInfo(.Str_FullPath, True).Cls_FindData.fileAttributes And IO.FileAttributes.Directory) <> 0 Then
                                        .Int_FileOrFolder = CYRIBEX_MIRROR_FILEFOLDER_STYLE.STYLE_FOLDER
                                    Else
                                        .Int_FileOrFolder = CYRIBEX_MIRROR_FILEFOLDER_STYLE.STYLE_FILE
                                    End If
                                    ' The destination folder already ends with a separator here,
                                    ' so the file name is joined directly.
                                    .Str_DestinationPath = StrLoc_DestinationFolder & ClsLoc_FileInfo.Name
                                    .Int_SourceStyle = IntVal_SetSourceStyle
                                End With
                            End If
                        Next
                    End If
                End Using
            End If
        Catch ex As Exception
        End Try
        Return BlnVal_Result
    End Function

    ''' <summary>
    ''' ミラー情報にデータを追加します
    ''' </summary>
    ''' <param name="ClsRef_Item">追加対象</param>
    ''' <param name="StrVal_Folder">フォルダ</param>
    ''' <param name="IntVal_SetSourceStyle">種別</param>
    ''' <param name="StrVal_DestinationFolder">バックアップ先フォルダ</param>
    ''' <returns></returns>
    Public Function AddOneFolderInfo(ByRef ClsRef_Item As CYRIBEX_MIRROR_INFO_ITEM, ByVal StrVal_Folder As String, ByVal IntVal_SetSourceStyle As CYRIBEX_SOURCE_STYLE, _
                                     ByVal StrVal_DestinationFolder As String) As Boolean
        ' Fills an existing item from one folder's current data and registers it in FolderList,
        ' without touching child arrays or depth. A Nothing item or a FolderList that was never
        ' created raises; the exception is caught and False is returned.
        Dim BlnVal_Result As Boolean = False
        Try
            Dim StrLoc_DestinationFolder As String = StrVal_DestinationFolder
            If Not StrLoc_DestinationFolder.EndsWith(IO.Path.DirectorySeparatorChar) Then
                StrLoc_DestinationFolder &= IO.Path.DirectorySeparatorChar
            End If

            Dim ClsLoc_FolderInfo As CYRIBEXFile.CYRIBEXFileInfo = Cls_NSDFile.GetFileDataInfo(StrVal_Folder, True)

            With ClsRef_Item
                Dim ClsLoc_Details As CYRIBEX_MIRROR_DETAILS_INFO_ITEM = Nothing
                ' Only the chosen side is replaced; details already stored for the other side stay
                ' on the item.
                Select Case IntVal_SetSourceStyle
                    Case CYRIBEX_SOURCE_STYLE.STYLE_SOURCE
                        .Cls_SourceDetails = New CYRIBEX_MIRROR_DETAILS_INFO_ITEM
                        ClsLoc_Details = .Cls_SourceDetails
                    Case CYRIBEX_SOURCE_STYLE.STYLE_DESTINATION
                        .Cls_DestinationDetails = New CYRIBEX_MIRROR_DETAILS_INFO_ITEM
                        ClsLoc_Details = .Cls_DestinationDetails
                End Select
                With ClsLoc_Details
                    .Bln_DataOk = True
                    .Int_Attribute = ClsLoc_FolderInfo.Cls_FindData.fileAttributes
                    .Data_CreateDateTime = ClsLoc_FolderInfo.CreationTime
                    .Date_LastDateTime = ClsLoc_FolderInfo.LastWriteTime
                    .Int64_Size = 0
                End With
                .Str_Name = ClsLoc_FolderInfo.Name
                .Str_FullPath = ClsLoc_FolderInfo.FullPath
                If (Cls_NSDFile.GetFileDataInfo(.Str_FullPath, True).Cls_FindData.fileAttributes And IO.FileAttributes.Directory) <> 0 Then
                    .Int_FileOrFolder = CYRIBEX_MIRROR_FILEFOLDER_STYLE.STYLE_FOLDER
                Else
                    .Int_FileOrFolder = CYRIBEX_MIRROR_FILEFOLDER_STYLE.STYLE_FILE
                End If
                ' The separator was ensured above, so "X:\Bk" and folder "Docs" give "X:\Bk\Docs".
                .Str_DestinationPath = StrLoc_DestinationFolder & ClsLoc_FolderInfo.Name
                .Int_SourceStyle = IntVal_SetSourceStyle

                Dim ClsLoc_FolderInfoData As New CYRIBEX_MIRROR_FOLDER_INFO
                ClsLoc_FolderInfoData.Str_SourcePath = ClsRef_Item.Str_FullPath
                ClsLoc_FolderInfoData.Str_DestinationPath = ClsRef_Item.Str_DestinationPath
                ClsLoc_FolderInfoData.Obj_Object = ClsRef_Item
                Dim ClsLoc_Sort As New CYRIBEXSort.Item_StringSort(.Str_FullPath.ToUpper, ClsLoc_FolderInfoData)
                ' The entry goes to the end of FolderList, after any entries from an earlier scan.
                Cls_FolderList.Add(ClsLoc_Sort)
            End With

            BlnVal_Result = True
        Catch ex As Exception
        End Try
        Return BlnVal_Result
    End Function

    ''' <summary>
    ''' 配列内の途中にデータを挿入します
    ''' </summary>
    ''' <param name="ClsRef_Item">挿入対象</param>
    ''' <param name="IntVal_InsertIndex">挿入する位置</param>
    ''' <param name="ClsVal_InsertItem">挿入するアイテム</param>
    ''' <returns></returns>
    Public Function InsertInfoItem(ByRef ClsRef_Item() As CYRIBEX_MIRROR_INFO_ITEM, ByVal IntVal_InsertIndex As Integer, ByVal ClsVal_InsertItem As CYRIBEX_MIRROR_INFO_ITEM) As Boolean
        Dim BlnLoc_Result As Boolean = False
        Try
            Dim I_Sno As Integer = 0
            If ClsRef_Item IsNot Nothing Then
                I_Sno = ClsRef_Item.Length
            End If
            ' ReDim Preserve adds one Nothing slot at the end; a Nothing array becomes a
            ' one-element array.
            ReDim Preserve ClsRef_Item(I_Sno)
            ' Shifts from the end toward the insert position. For a length-3 array and index 1,
            ' the array grows to 4, then (3)=(2) and (2)=(1), and (1) takes the new item. With a
            ' Nothing array and index 0, the loop runs from -1 and does nothing.
            For I_Cnt = ClsRef_Item.Length - 2 To IntVal_InsertIndex Step -1
                ClsRef_Item(I_Cnt + 1) = ClsRef_Item(I_Cnt)
            Next
            ' An index past the old length raises here and gives False, after the array has
            ' already grown by one slot.
            ClsRef_Item(IntVal_InsertIndex) = ClsVal_InsertItem
            BlnLoc_Result = True
        Catch ex As Exception
        End Try
        Return BlnLoc_Result
    End Function

    ''' <summary>
    ''' 配列内のデータを削除します
    ''' </summary>
    ''' <param name="ClsRef_Item">削除対象</param>
    ''' <param name="IntVal_DeleteIndex">削除対象のインデックス</param>
    ''' <returns></returns>
    Public Function DeleteInfoItem(ByRef ClsRef_Item() As CYRIBEX_MIRROR_INFO_ITEM, ByVal IntVal_DeleteIndex As Integer) As Boolean
        Dim BlnLoc_Result As Boolean = False
        Try
            ' Removing the only element disposes it and leaves the array Nothing. A Nothing array
            ' raises on Count and the call returns False.
            If IntVal_DeleteIndex = 0 AndAlso ClsRef_Item.Count = 1 Then
                ClsRef_Item(0).Dispose()
                ClsRef_Item(0) = Nothing
                ClsRef_Item = Nothing
            Else
                ' Shifts later items down over the removed one. For length 3 and index 0, (0)=(1)
                ' and (1)=(2), then (2) is cleared and ReDim keeps indices 0 to 1. The removed
                ' item is not disposed in this branch.
                For I_Cnt = IntVal_DeleteIndex To ClsRef_Item.Count - 2
                    ClsRef_Item(I_Cnt) = ClsRef_Item(I_Cnt + 1)
                Next
                ClsRef_Item(ClsRef_Item.Count - 1) = Nothing
                ReDim Preserve ClsRef_Item(ClsRef_Item.Count - 2)
            End If
            BlnLoc_Result = True
        Catch ex As Exception
        End Try
        Return BlnLoc_Result
    End Function
#End Region

#Region "イベント"
    ''' <summary>
    ''' Stores the delegate so the matching remove routine can detach the same one. Nothing attaches
    ''' nothing and keeps any stored handler.
    ''' </summary>
    Private Sub AddHandler_Event_SetOneFolderInfo(ByVal Ev As SetOneFolderInfoEventHandler)
        Try
            If Ev IsNot Nothing Then
                IntCls_Instance_Event_SetOneFolderInfo = Ev
                AddHandler Event_SetOneFolderInfo, IntCls_Instance_Event_SetOneFolderInfo
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Does nothing when no handler is stored, and clears the field so a repeated call also does
    ''' nothing.
    ''' </summary>
    Private Sub RemoveHandler_Event_SetOneFolderInfo()
        Try
            If IntCls_Instance_Event_SetOneFolderInfo IsNot Nothing Then
                RemoveHandler Event_SetOneFolderInfo, IntCls_Instance_Event_SetOneFolderInfo
                IntCls_Instance_Event_SetOneFolderInfo = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as the per-folder event, for the per-file event raised in SetOneFolderFileInfo.
    ''' </summary>
    Private Sub AddHandler_Event_SetOneFolderFileInfo(ByVal Ev As SetOneFolderFileInfoEventHandler)
        Try
            If Ev IsNot Nothing Then
                IntCls_Instance_Event_SetOneFolderFileInfo = Ev
                AddHandler Event_SetOneFolderFileInfo, IntCls_Instance_Event_SetOneFolderFileInfo
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Detaches the stored per-file handler and clears the field, so a repeated call does nothing.
    ''' </summary>
    Private Sub RemoveHandler_Event_SetOneFolderFileInfo()
        Try
            If IntCls_Instance_Event_SetOneFolderFileInfo IsNot Nothing Then
                RemoveHandler Event_SetOneFolderFileInfo, IntCls_Instance_Event_SetOneFolderFileInfo
                IntCls_Instance_Event_SetOneFolderFileInfo = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

End Class
