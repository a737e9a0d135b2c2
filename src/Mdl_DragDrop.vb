' Decides whether dragged data may be dropped on a Windows Forms control, then turns the dropped
' paths into a single path, a file's text, list box lines or folder entries. DragEnterFileName
' runs from a DragEnter handler and stores the accepted kind and the extension list in module
' fields. DragDropFileContents, DragDropContentsList and DragDropContentsFolder read those fields
' in the DragDrop handler, so the enter call must come first. Each public routine catches its own
' exceptions and reports failure only through a False result. List entries are strcFileListItem
' values, which GetDropListItem reads back by index.
Imports System.IO
Imports System.Text
Imports System.Management


Module Mdl_DragDrop


#Region " *** 定数・列挙 *** "

    ''' <summary>
    ''' Separates entries in the extension list given to DragEnterFileName, so "CSV:DAT" stands for
    ''' two extensions.
    ''' </summary>
    Public Const CstPub_ExtensionMark As String = ":"                  ' 拡張子区切りマーク

    ''' <summary>
    ''' Kind of dropped item to accept; DragEnterFileName stores it, and the drop routines use it to
    ''' pick their branch.
    ''' </summary>
    Public Enum FileOrFolder
        File = 0
        Folder
        FileAndFolder
    End Enum
    Public Enum GetCount
        One = 0
        Plural
    End Enum
    Public Enum GetPath
        NotPath = 0
        FullPath
    End Enum

#End Region

#Region " *** 構造体 *** "

    ''' <summary>
    ''' One list box entry: the text shown, plus the file name and full path for files listed from a
    ''' folder, so a caller can get the path back even when only the name is shown.
    ''' </summary>
    Public Structure strcFileListItem

        Public Str_RetName As String
        Public Str_Name As String
        Public Str_FullPath As String

        Public Sub New(StrVal_RetName As String, StrVal_Name As String, StrVal_FullPath As String)
            Me.Str_RetName = StrVal_RetName
            Me.Str_Name = StrVal_Name
            Me.Str_FullPath = StrVal_FullPath
        End Sub

        ''' <summary>
        ''' ListBox displays each item through ToString, so the text in Str_RetName is what the user
        ''' sees.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Me.Str_RetName                                           ' 表示文字を定義
        End Function

    End Structure

#End Region

#Region " *** ドラッグアンドドロップした値のチェック *** "

    ''' <summary>
    ''' Set on each DragEnterFileName call; before the first call it holds 0, which is File.
    ''' </summary>
    Private IntMdl_FileOrFolder As FileOrFolder                         ' チェックするファイルとフォルダ
    ''' <summary>
    ''' Upper-case extensions without the dot, or Nothing when none were given, which the drop
    ''' routines treat as "any file".
    ''' </summary>
    Private StrMdl_SetExtension As String()                             ' チェックする拡張子

    ''' <summary>
    ''' ドラッグアンドドロップの対象を指定する
    ''' </summary>
    ''' <param name="IntVal_FileOrFolder">対象の設定</param>
    ''' <param name="e">イベント発生時のデータ</param>
    ''' <param name="StrVal_SetExtension">対象の拡張子 省略可能( 例： "CSV:DAT" など )</param>
    Public Function DragEnterFileName(IntVal_FileOrFolder As FileOrFolder, ByRef e As DragEventArgs, Optional StrVal_SetExtension As String = "") As Boolean

        ' The result is True whenever no exception occurs, whether or not the drop is allowed; the
        ' allow/deny answer goes out through e.Effect. The call also records the settings that the
        ' later drop routines depend on.
        Dim BlnLoc_Ret As Boolean = False

        Try
            IntMdl_FileOrFolder = IntVal_FileOrFolder

            ' 拡張子の設定
            Dim StrLoc_SetExtension As String = UCase(Trim(StrVal_SetExtension))
            ' Only outer spaces are trimmed: "csv:dat" becomes {"CSV","DAT"}, but "CSV: DAT" keeps
            ' " DAT", which never equals a file extension.
            If "" = StrLoc_SetExtension Then
                StrMdl_SetExtension = Nothing
            Else
                StrMdl_SetExtension = Split(StrLoc_SetExtension, CstPub_ExtensionMark)
            End If

            If True = e.Data.GetDataPresent(DataFormats.FileDrop) Then      ' ファイルでのドラッグならば

                ' Files and folders are both accepted here without looking at the paths, so
                ' existence is not checked in this mode.
                If FileOrFolder.FileAndFolder = IntVal_FileOrFolder Then    ' ファイルとフォルダなら
                    e.Effect = DragDropEffects.Copy                         ' ドロップ可能
                Else
                    Dim ObjLoc_DropData As Object = e.Data.GetData("FileDrop", True)
                    Dim BlnLoc_OK As Boolean = False
                    ' One matching path is enough to allow the drop; the remaining paths are not
                    ' examined after the first hit.
                    For Each StrLoc_PathName As String In CType(ObjLoc_DropData, IEnumerable)
                        Select Case IntVal_FileOrFolder
                            Case FileOrFolder.File                              ' ファイルならば
                                If True = File.Exists(StrLoc_PathName) Then ' ファイルは存在するならば
                                    If "" <> StrLoc_SetExtension Then       ' 指定するならば
                                        For Each StrLoc_SetExtension In StrMdl_SetExtension   ' すべての指定拡張子をチェック
                                            ' Path.GetExtension keeps the dot, so "report.csv"
                                            ' gives ".csv", upper-cased to ".CSV", and Mid from
                                            ' position 2 leaves "CSV" to compare with the stored
                                            ' entries. A file with no extension gives "" and
                                            ' matches no entry.
                                            If UCase(StrLoc_SetExtension) = Mid(UCase(Path.GetExtension(StrLoc_PathName)), 2) Then
                                                BlnLoc_OK = True                            ' OK
                                                Exit For
                                            End If
                                        Next
                                        If True = BlnLoc_OK Then
                                            Exit For
                                        End If
                                    Else
                                        BlnLoc_OK = True
                                        Exit For
                                    End If
                                End If
                            Case FileOrFolder.Folder                                ' フォルダならば
                                If True = Directory.Exists(StrLoc_PathName) Then    ' フォルダは存在するならば
                                    BlnLoc_OK = True
                                    Exit For
                                End If
                        End Select
                    Next
                    If True = BlnLoc_OK Then                                        ' ファイルいずれかありならば
                        e.Effect = DragDropEffects.Copy                             ' ドロップ可能
                    Else
                        e.Effect = DragDropEffects.None                             ' ドロップできない
                    End If
                End If
            Else
                ' Text, bitmaps and any other data without a file list are refused.
                e.Effect = DragDropEffects.None                     ' ドロップできない
            End If

            BlnLoc_Ret = True
        Catch ex As Exception

        End Try

        Return BlnLoc_Ret

    End Function

#End Region

#Region " *** ドロップデータの吸い込み *** "

    ''' <summary>
    ''' ファイル名をかき込みデータに読み込む
    ''' </summary>
    ''' <param name="e">ドラッグアンドドロップのイベントパラメータ</param>
    ''' <param name="StrRef_ReadData">戻り値を格納するテキストボックスのテキスト配列</param>
    Public Function DragDropFileName(ByRef e As DragEventArgs, ByRef StrRef_ReadData As String) As Boolean

        ' Returns the first dropped path, file or folder alike, without checking existence or the
        ' stored settings. If the data carries no file list, StrRef_ReadData keeps its old value
        ' and the result is False.
        Dim BlnLoc_Ret As Boolean = False

        Try
            If True = e.Data.GetDataPresent(DataFormats.FileDrop) Then
                Dim ObjLoc_DropData As Object = e.Data.GetData(DataFormats.FileDrop, True)

                ' The file-drop data is a string array; the late-bound index takes element 0.
                StrRef_ReadData = ObjLoc_DropData(0)

                BlnLoc_Ret = True
            End If
        Catch ex As Exception

        End Try

        Return BlnLoc_Ret

    End Function

    ''' <summary>
    ''' ドロップされたファイルの中身をテキストボックスに読み込む
    ''' </summary>
    ''' <param name="e">ドラッグアンドドロップのイベントパラメータ</param>
    ''' <param name="StrRef_ReadData">戻り値を格納するテキストボックスのテキスト配列</param>
    Public Function DragDropFileContents(ByRef e As DragEventArgs, ByRef StrRef_ReadData As String) As Boolean

        ' Reads the first dropped file that exists and passes the extension list set by
        ' DragEnterFileName. When no file qualifies, or the stored kind is Folder, StrRef_ReadData
        ' is left as it was and the result is still True.
        Dim BlnLoc_Ret As Boolean = False
        Try
            Dim StrLoc_PathName As String = ""

            Select Case IntMdl_FileOrFolder
                Case FileOrFolder.File, FileOrFolder.FileAndFolder
                    Dim ObjLoc_DropData As Object = e.Data.GetData("FileDrop", True)
                    Dim BlnLoc_OK As Boolean = False
                    ' Dropped folders fail File.Exists and are passed over, so in FileAndFolder
                    ' mode only files are read.
                    For Each StrLoc_PathName In CType(ObjLoc_DropData, IEnumerable)
                        If True = File.Exists(StrLoc_PathName) Then   ' ファイルは存在するならば
                            If Not StrMdl_SetExtension Is Nothing Then      ' 指定するならば
                                For Each StrLoc_Extension As String In StrMdl_SetExtension   ' すべての指定拡張子をチェック
                                    If UCase(StrLoc_Extension) = Mid(UCase(Path.GetExtension(StrLoc_PathName)), 2) Then
                                        BlnLoc_OK = True                                ' OK
                                        Exit For
                                    End If
                                Next
                            Else
                                BlnLoc_OK = True
                            End If
                            If True = BlnLoc_OK Then
                                ' ReadFileContents throws when reading fails, so an unreadable
                                ' file makes the function return False.
                                StrRef_ReadData = ReadFileContents(StrLoc_PathName)
                                Exit For
                            End If
                        End If
                    Next
            End Select

            BlnLoc_Ret = True
        Catch ex As Exception

        End Try

        Return BlnLoc_Ret

    End Function

    ''' <summary>
    ''' ドロップされたファイルをリストボックスに設定する
    ''' </summary>
    ''' <param name="e">ドラッグアンドドロップのイベントパラメータ</param>
    ''' <param name="CtrlRef_LBox">リストボックス</param>
    ''' <param name="BlnVal_SpaceLineCout">空設定は行数に入れる初期値 false</param>
    ''' <param name="StrVal_Extension">フォルダのときの拡張子 初期値 ""</param>
    ''' <param name="BlnVal_FullPath">リストの返り値をフォルダは full path にする初期値 true</param>
    Public Function DragDropContentsList(ByRef e As DragEventArgs,
                                         ByRef CtrlRef_LBox As ListBox,
                                         Optional BlnVal_SpaceLineCout As Boolean = False,
                                         Optional StrVal_Extension As String = "",
                                         Optional BlnVal_FullPath As Boolean = True) As Boolean

        ' Fills the list box with the lines of the first qualifying dropped file, or in Folder
        ' mode with the files found in each dropped folder. The result is True unless an exception
        ' occurs, including when nothing matched and the list was left untouched.
        Dim BlnLoc_Ret As Boolean = False

        Try
            Dim StrLoc_PathName As String = ""

            Select Case IntMdl_FileOrFolder
                Case FileOrFolder.File, FileOrFolder.FileAndFolder
                    Dim ObjLoc_DropData As Object = e.Data.GetData("FileDrop", True)
                    Dim BlnLoc_OK As Boolean = False
                    For Each StrLoc_PathName In CType(ObjLoc_DropData, IEnumerable)
                        If True = File.Exists(StrLoc_PathName) Then   ' ファイルは存在するならば
                            If Not StrMdl_SetExtension Is Nothing Then      ' 指定するならば
                                For Each StrLoc_Extension As String In StrMdl_SetExtension   ' すべての指定拡張子をチェック
                                    If UCase(StrLoc_Extension) = Mid(UCase(Path.GetExtension(StrLoc_PathName)), 2) Then
                                        BlnLoc_OK = True                                ' OK
                                        Exit For
                                    End If
                                Next
                            Else
                                BlnLoc_OK = True
                            End If
                            If True = BlnLoc_OK Then
                                ' Splitting on CR+LF means a file with bare LF line ends becomes a
                                ' single entry holding the whole text, and a trailing CR+LF adds a
                                ' final empty element.
                                Dim StrLoc_ReadData() As String = Split(ReadFileContents(StrLoc_PathName), vbCrLf)

                                With CtrlRef_LBox.Items
                                    ' The list is cleared only once a file qualifies, so a drop
                                    ' with no qualifying file keeps the old entries.
                                    .Clear()
                                    For IntLoc_Cnt As Integer = StrLoc_ReadData.GetLowerBound(0) To StrLoc_ReadData.GetUpperBound(0)
                                        ' When this flag is True, lines that are empty or hold
                                        ' only white space are left out; when False, every line
                                        ' becomes an entry, blank ones included.
                                        If BlnVal_SpaceLineCout Then
                                            If "" <> StrLoc_ReadData(IntLoc_Cnt).Trim Then
                                                ' Line entries carry only display text; Str_Name and
                                                ' Str_FullPath stay empty.
                                                .Add(New strcFileListItem(StrLoc_ReadData(IntLoc_Cnt), "", ""))
                                            End If
                                        Else
                                            .Add(New strcFileListItem(StrLoc_ReadData(IntLoc_Cnt), "", ""))
                                        End If
                                    Next
                                End With

                                Exit For
                            End If
                        End If
                    Next
                Case FileOrFolder.Folder
                    Dim ObjLoc_DropData As Object = e.Data.GetData("FileDrop", True)
                    Dim BlnLoc_OK As Boolean = False
                    Dim StrLoc_StrExtension As String

                    With CtrlRef_LBox.Items
                        ' Cleared once before the loop, so several dropped folders add their files
                        ' to the same list.
                        .Clear()
                        For Each StrLoc_Dir As String In CType(ObjLoc_DropData, IEnumerable)
                            If True = Directory.Exists(StrLoc_Dir) Then
                                Dim DirLoc_Info As New System.IO.DirectoryInfo(StrLoc_Dir)
                                ' Unlike the stored list, this filter keeps the dot.
                                ' FileInfo.Extension for "a.csv" is ".csv", so StrVal_Extension
                                ' ".CSV:.TXT" becomes ":.CSV:.TXT:" and the search for ":.CSV:"
                                ' succeeds, while "CSV:TXT" would match nothing. Colons on both
                                ' sides stop ".CS" from matching inside ".CSV".
                                StrLoc_StrExtension = ":" & StrVal_Extension.ToUpper() & ":"
                                ' GetFiles with no arguments lists only files directly in the
                                ' folder, not those in subfolders.
                                For Each FilLoc_File As System.IO.FileInfo In DirLoc_Info.GetFiles
                                    BlnLoc_OK = False                                           ' 未処理設定
                                    If "" = StrVal_Extension.Trim Then                            ' 全ファイル対象なら
                                        BlnLoc_OK = True                                        ' OK
                                    Else
                                        If 0 <> InStr(StrLoc_StrExtension, ":" & FilLoc_File.Extension.ToUpper & ":") Then
                                            ' 拡張子指定で対象なら
                                            BlnLoc_OK = True                                    ' OK
                                        End If
                                    End If
                                    If True = BlnLoc_OK Then
                                        ' Only the display text switches between full path and
                                        ' bare name; the name and full path are always stored in
                                        ' the other two fields.
                                        If True = BlnVal_FullPath Then                          ' フルパス表示なら
                                            .Add(New strcFileListItem(FilLoc_File.FullName,
                                                                      FilLoc_File.Name, FilLoc_File.FullName))
                                        Else
                                            .Add(New strcFileListItem(FilLoc_File.Name,
                                                                      FilLoc_File.Name, FilLoc_File.FullName))
                                        End If
                                    End If
                                Next
                            End If
                        Next
                    End With

            End Select

            BlnLoc_Ret = True
        Catch ex As Exception

        End Try

        Return BlnLoc_Ret

    End Function

    ''' <summary>
    ''' ドロップされたフォルダをリストボックスに設定する
    ''' </summary>
    ''' <param name="e">ドラッグアンドドロップのイベントパラメータ</param>
    ''' <param name="CtrlRef_LBox">リストボックス</param>
    Public Function DragDropContentsFolder(ByRef e As DragEventArgs,
                                         ByRef CtrlRef_LBox As CheckedListBox) As Boolean

        ' Appends each dropped folder's full path to the checked list box. The box is not cleared
        ' first, so entries build up over several drops. Dropped files are skipped, and any mode
        ' other than Folder adds nothing but still returns True.
        Dim BlnLoc_Ret As Boolean = False

        Try
            Select Case IntMdl_FileOrFolder
                Case FileOrFolder.Folder
                    Dim ObjLoc_DropData As Object = e.Data.GetData("FileDrop", True)
                    Dim BlnLoc_Ok As Boolean
                    With CtrlRef_LBox.Items
                        For Each StrLoc_Dir As Object In CType(ObjLoc_DropData, IEnumerable)
                            If Not Directory.Exists(CStr(StrLoc_Dir)) Then
                                Continue For
                            End If
                            Dim DirLoc_Dir As New System.IO.DirectoryInfo(CStr(StrLoc_Dir))

                            ' すでに登録していないか調べる
                            BlnLoc_Ok = False
                            For IntLoc_Index As Integer = 0 To .Count - 1
                                ' Compares in upper case against each existing entry's text, so
                                ' "C:\Data" and "c:\data" count as the same folder and are added
                                ' once.
                                If CtrlRef_LBox.Items(IntLoc_Index).ToString.ToUpper = DirLoc_Dir.FullName.ToUpper Then
                                    BlnLoc_Ok = True
                                    Exit For
                                End If
                            Next
                            ' 登録させる
                            If Not BlnLoc_Ok Then
                                ' Entries here are plain strings, not strcFileListItem values.
                                .Add(DirLoc_Dir.FullName)
                            End If
                        Next
                    End With
            End Select

            BlnLoc_Ret = True
        Catch ex As Exception

        End Try

        Return BlnLoc_Ret

    End Function

#End Region


#Region " *** ファイルリストのデータを返す *** "

    ''' <summary>
    ''' ファイルリストのデータを返す
    ''' </summary>
    Public Function GetDropListItem(ByRef CtrlRef_LBox As ListBox,
                                    ByVal IntVal_Index As Integer) As strcFileListItem

        ' Returns the structure at the index, or an empty strcFileListItem with all fields Nothing
        ' in three cases: the index is past the end, the index is negative (the indexer throws and
        ' the handler swallows it), or the entry is not a strcFileListItem, such as a plain string
        ' entry.
        Dim StrLoc_Ret As strcFileListItem = Nothing

        Try
            If CtrlRef_LBox.Items.Count > IntVal_Index Then              ' データがあるならば
                StrLoc_Ret = CType(CtrlRef_LBox.Items(IntVal_Index), strcFileListItem)
            End If
        Catch ex As Exception
        End Try

        Return StrLoc_Ret

    End Function

#End Region

#Region " *** ファイルの中身を読み込む処理 *** "

    ''' <summary>
    ''' ファイルの中身を読み込む処理
    ''' </summary>
    Private Function ReadFileContents(ByVal StrVal_FileName As String) As String

        ' Reads the whole file with the platform's default text encoding. Unlike the public
        ' routines, it passes any failure on to the caller, whose own handler then returns False.
        Dim StrLoc_Ret As String = ""

        Try
            Using sr As New StreamReader(StrVal_FileName, System.Text.Encoding.Default)
                StrLoc_Ret = sr.ReadToEnd()
                sr.Close()
            End Using
        Catch ex As Exception
            Throw
        End Try

        Return StrLoc_Ret

    End Function

#End Region

End Module
