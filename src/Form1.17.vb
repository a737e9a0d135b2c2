' Implements the mirror-copy bookkeeping and several menu handlers of the main form. The mirror
' info file is a header plus one pipe-separated line per item. The source root comes first, then a
' depth-first walk in which each folder line is followed by its files and then its subfolders.
' Mirror_Copy_ConvertOneLineReadData parses the same seven-field layout back into an item.
' Mirror_Copy_GetInfoFileName decides where that file lives: either a fixed name in the
' destination folder, or an entry in a management file that maps source/destination pairs to info
' file names. A shared flag array, polled in busy-wait loops, hands out free copy slots and waits
' for every copy to finish.
Imports System.IO
Imports System.Text

Imports password_interface
Imports CYRIBEXDir
Imports CYRIBEXSort
Imports CYRIBEXRegex

Imports CYRIBEXDate
Imports CYRIBEXMirror

Imports DCopy9.Cls_Main
Imports DCopy9.Mdl_Main

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'ミラーコピーで使用日付

#Region "ミラー処理"

    ''' <summary>アイテム情報を挿入</summary>
    ''' <param name="ClsRef_Item">情報アイテム</param>
    ''' <param name="ClsVal_InsertItem">挿入するアイテム</param>
    ''' <param name="ClsVal_BeforeItem">挿入基準アイテム</param>
    ''' <param name="BlnRef_Ok">挿入ＯＫフラグ</param>
    ''' <returns>True:正常終了 False:異常終了</returns>
    Private Function Mirror_Copy_InsertItem(ByRef ClsRef_Item() As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM, ByVal ClsVal_InsertItem As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM,
                                            ByVal ClsVal_BeforeItem As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM, ByRef BlnRef_Ok As Boolean) As Boolean

        ' Searches the item tree depth first for the entry equal to ClsVal_BeforeItem and passes
        ' that entry's array and index to CYRIBEXMirror.InsertInfoItem. The return value only says
        ' whether this level had an array. Whether the insert happened is reported through
        ' BlnRef_Ok, which this method sets True but never resets, so the caller must pass it in
        ' as False.
        Dim RtnChar As Boolean = False
        Dim BlnLc_Ok As Boolean = False

        Try


            ' A Nothing array, such as a leaf's Cls_UnderInfo, returns False and leaves BlnRef_Ok
            ' untouched, which simply ends that branch of the search.
            If ClsRef_Item IsNot Nothing Then
                Dim IntLc_i As Integer = 0
                For IntLc_i = 0 To ClsRef_Item.Length - 1

                    Dim CtlLc_Item As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM = ClsRef_Item(IntLc_i)
                    ' The shared Object.Equals is used, so the match is by reference unless the
                    ' item type overrides Equals.
                    If Equals(ClsVal_BeforeItem, CtlLc_Item) Then

                        Using Cls_Mirror As New CYRIBEXMirror
                            ' The insert goes at the matched entry's index in the array where it
                            ' was found, which may be a nested child array rather than the
                            ' top-level one.
                            Cls_Mirror.InsertInfoItem(ClsRef_Item, IntLc_i, ClsVal_InsertItem)
                        End Using
                        BlnLc_Ok = True
                        BlnRef_Ok = True
                        Exit For

                    Else

                        ' Recurses into the children. The child field is passed ByRef, so if a
                        ' deeper insert replaces that array, the new one is stored back on this
                        ' item. The first match anywhere stops every enclosing loop through the
                        ' Exit For below.
                        Mirror_Copy_InsertItem(CtlLc_Item.Cls_UnderInfo, ClsVal_InsertItem, ClsVal_BeforeItem, BlnLc_Ok)
                        If BlnLc_Ok Then
                            BlnRef_Ok = BlnLc_Ok
                            Exit For
                        End If
                    End If

                Next IntLc_i
                RtnChar = True

            End If

        Catch ex As Exception
            Exit Try
        End Try

        Return RtnChar

    End Function

    Private Function Mirror_Copy_SetFolerTime() As Boolean

        ' Applies each mirrored folder's recorded creation time, last write time and attributes to
        ' its destination folder. Each FolderList entry is a sort item whose Data holds a folder
        ' info whose Obj_Object is the mirror item; an entry of any other type throws and the
        ' method returns False.
        Dim RtnChar As Boolean = False

        Try

            ' No folders means nothing to stamp, and that counts as success.
            If Me.Cls_Mirror.FolderList Is Nothing OrElse Me.Cls_Mirror.FolderList.Count = 0 Then
                RtnChar = True
                Exit Try
            End If

            Dim IntLc_i As Integer = 0

            ' Walks the list from its last entry back to the first.
            For IntLc_i = Me.Cls_Mirror.FolderList.Count - 1 To 0 Step -1

                Dim DirInfo As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM = CType(CType(CType(Me.Cls_Mirror.FolderList(IntLc_i), CYRIBEXSort.Item_StringSort).Data, CYRIBEXMirror.CYRIBEX_MIRROR_FOLDER_INFO).Obj_Object, CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM)

                ' Only entries whose details were filled and flagged valid, as
                ' Mirror_Copy_ConvertOneLineReadData does, are stamped.
                If DirInfo.Cls_DestinationDetails Is Nothing OrElse DirInfo.Cls_DestinationDetails.Bln_DataOk = False Then
                    'ディレクトリ作成処理で入れている筈
                    Continue For
                End If

                With DirInfo.Cls_DestinationDetails

                    ' A destination that is not an existing folder is skipped quietly instead of
                    ' failing the whole pass.
                    If Me.Cls_CYRIBEXFile.IsFolder(DirInfo.Str_DestinationPath) Then

                        ' The recorded last write time is passed for both of the last two time
                        ' arguments.
                        Me.Cls_CYRIBEXFile.SetDirectryTime(DirInfo.Str_DestinationPath, .Data_CreateDateTime, .Date_LastDateTime, .Date_LastDateTime)
                        ' The stored integer is cast straight to FileAttribute, so it must use the
                        ' same bit values as System.IO.FileAttributes, for example 16 for
                        ' Directory.
                        Me.Cls_CYRIBEXFile.SetAttributes(DirInfo.Str_DestinationPath, CType(.Int_Attribute, FileAttribute))

                    End If

                End With

            Next


            RtnChar = True


        Catch ex As Exception

            Exit Try

        End Try

        Return RtnChar

    End Function

    Private Function Mirror_Copy_CreateInfoFile() As Boolean

        ' Writes the whole mirror info file: a fixed header, one line for the source root folder,
        ' then the tree from Me.Cls_Mirror.MirrorInfo. Any failure, including one rethrown from
        ' the inner block, makes it return False and may leave a partly written file.
        Dim RtnChar As Boolean = False

        Try

            Dim StrLc_File As String = Nothing

            ' This can be Nothing when the configured info-file mode matches neither case; a later
            ' step then throws and the method returns False.
            StrLc_File = Mirror_Copy_GetInfoFileName()

            ' The old file must be removed first because the stream below uses FileMode.CreateNew,
            ' which fails when the file already exists.
            If Me.Cls_CYRIBEXFile.IsFile(StrLc_File) Then
                'ファイルあればファイル削除
                Me.Cls_CYRIBEXFile.DeleteFile(StrLc_File)
            End If

            ' Used only for IsNothingDate checks.
            Dim DateCls_Nothing As New CYRIBEXDate

            Dim IntLc_No As Integer = 0

            'ミラー情報ファイル
            '内部的情報
            'ソースフォルダ情報も入れておく
            'ソースフォルダはフルパス
            'コピー先データはフルパス。＋ソースフォルダと違うコピー先データも記録
            Using FS As New FileStream(StrLc_File, FileMode.CreateNew, FileAccess.ReadWrite, FileShare.ReadWrite)

                Using SW As New StreamWriter(FS, Me.Cls_EncMirrorInfoFile)

                    SW.NewLine = vbCrLf

                    Dim Di As DirectoryInfo = Nothing

                    Try

                        'ヘッダーのみ
                        SW.WriteLine("* Example Works Ltd. * DCopy7 Info Data Version 1.0 *")

                        Di = New DirectoryInfo(Mdl_Main.ClsPub_PgInfo.Cls_Mirror.Str_SourceFolder)

                        Dim ClsLc_Folder As New CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM

                        ' A new item has no mirror date yet, so the run's start time is recorded
                        ' for it. The file and folder writers apply the same rule to every line.
                        If DateCls_Nothing.IsNothingDate(ClsLc_Folder.Date_MirrorDay) Then
                            ClsLc_Folder.Date_MirrorDay = Me.DateCls_StartDateTime
                        End If

                        ' The root line carries the live timestamps and attributes of the source
                        ' folder, read through DirectoryInfo when the file is written.
                        ClsLc_Folder.Cls_DestinationDetails = New CYRIBEXMirror.CYRIBEX_MIRROR_DETAILS_INFO_ITEM With {
                                    .Data_CreateDateTime = Di.CreationTime,
                                    .Date_LastDateTime = Di.LastWriteTime,
                                    .Int_Attribute = CInt(Di.Attributes)
                                }
                        ' Setting Str_Name makes Mirror_Copy_GetOneLineWriteData store this full
                        ' path instead of Str_FullPath. IntLc_No is still 0 here, so the root line
                        ' has level 0.
                        ClsLc_Folder.Str_Name = Di.FullName
                        Dim StrLc_OneLine As String = Mirror_Copy_GetOneLineWriteData(ClsLc_Folder, IntLc_No)
                        SW.WriteLine(StrLc_OneLine)

                        ' Top-level files are written at level 0 and top-level folders at level 1,
                        ' because the folder writer adds one to the number it is given.
                        Mirror_Copy_CreateInfoFile_FileSub(SW, Me.Cls_Mirror.MirrorInfo.Cls_FileInfo)
                        Mirror_Copy_CreateInfoFile_FolderSub(SW, Me.Cls_Mirror.MirrorInfo.Cls_FolderInfo, IntLc_No)

                    Catch ex As Exception

                        ' Rethrown so that the outer handler turns it into a False result after
                        ' both streams are closed.
                        Throw

                    Finally

                        Di = Nothing

                    End Try

                End Using

            End Using

            RtnChar = True

        Catch ex As Exception
            Exit Try

        End Try

        Return RtnChar

    End Function

    Private Function Mirror_Copy_CreateInfoFile_FileSub(ByRef ClsRef_SW As StreamWriter, ByVal ClsRef_Item() As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM) As Boolean

        ' Writes one line for each file entry, always with level number 0, so a file belongs to
        ' the folder line written just before it. It returns False for a Nothing array or when
        ' stopped, but the callers in this file ignore that result.
        Dim RtnChar As Boolean = False

        Try

            Dim DateCls_Nothing As New CYRIBEXDate

            '1行を情報として書く
            'ファイル名
            '作成日時
            '最終書込日時
            'ファイルサイズ
            'ソースファイル情報。フォルダ番号
            If ClsRef_Item IsNot Nothing Then

                Dim IntLc_i As Integer = 0
                For IntLc_i = 0 To ClsRef_Item.Length - 1

                    ' A stop request ends this list at once; the calling folder loop then checks
                    ' IsStop again for itself.
                    If IsStop() Then
                        Exit Try
                    End If

                    Dim ClsLc_FileInfo As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM = ClsRef_Item(IntLc_i)
                    ' Empty array slots are skipped and produce no line.
                    If ClsLc_FileInfo Is Nothing Then
                        Continue For
                    End If

                    If DateCls_Nothing.IsNothingDate(ClsLc_FileInfo.Date_MirrorDay) Then
                        ClsLc_FileInfo.Date_MirrorDay = Me.DateCls_StartDateTime
                    End If
                    Dim StrLc_OneLine As String = Mirror_Copy_GetOneLineWriteData(ClsLc_FileInfo, 0)
                    ClsRef_SW.WriteLine(StrLc_OneLine)

                Next

                RtnChar = True

            End If

        Catch ex As Exception

            Exit Try

        End Try

        Return RtnChar


    End Function

    Private Function Mirror_Copy_CreateInfoFile_FolderSub(ByRef ClsRef_SW As StreamWriter, ByVal ClsRef_Item() As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM, _
                                                          ByVal IntVal_ClassNo As Integer) As Boolean

        ' Writes each folder's line one level deeper than its parent, then that folder's files,
        ' then its subfolders. Example: root at 0, folder A at 1, A's files at 0, A\B at 2, and
        ' the next top-level folder back at 1.
        Dim RtnChar As Boolean = False

        Try

            Dim DateCls_Nothing As New CYRIBEXDate

            If ClsRef_Item IsNot Nothing Then

                Dim IntLc_No As Integer = IntVal_ClassNo + 1

                Dim IntLc_i As Integer = 0
                For IntLc_i = 0 To ClsRef_Item.Length - 1

                    ' Stopping leaves RtnChar False. The recursive caller ignores that and checks
                    ' IsStop on its own next item, so the whole walk unwinds.
                    If IsStop() Then
                        Exit Try
                    End If

                    Dim DirInfo As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM = ClsRef_Item(IntLc_i)

                    If DateCls_Nothing.IsNothingDate(DirInfo.Date_MirrorDay) Then
                        DirInfo.Date_MirrorDay = Me.DateCls_StartDateTime
                    End If
                    Dim StrLc_OneLine As String = Mirror_Copy_GetOneLineWriteData(DirInfo, IntLc_No)
                    ClsRef_SW.WriteLine(StrLc_OneLine)

                    Mirror_Copy_CreateInfoFile_FileSub(ClsRef_SW, DirInfo.Cls_FileInfo)
                    Mirror_Copy_CreateInfoFile_FolderSub(ClsRef_SW, DirInfo.Cls_UnderInfo, IntLc_No)

                Next

                RtnChar = True

            End If


        Catch ex As Exception

            Exit Try

        End Try

        Return RtnChar

    End Function

    ''' <summary>1行変換</summary>
    ''' <param name="StrVal_ReadData">読込文字列</param>
    ''' <param name="ClsRef_Item">返し NSD_MIRROR_INFO_ITEM</param>
    ''' <param name="IntRef_ClassNo">返し クラスレベル番号</param>
    ''' <returns>True:正常終了 False:異常終了</returns>
    Private Function Mirror_Copy_ConvertOneLineReadData(ByVal StrVal_ReadData As String, ByRef ClsRef_Item As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM, _
                                                        ByRef IntRef_ClassNo As Integer) As Boolean

        ' Parses one info-file line back into an item, reversing Mirror_Copy_GetOneLineWriteData.
        ' The line must split on '|' into exactly seven fields, or the method returns False and
        ' leaves the item untouched. If a field fails to convert, the method returns False and any
        ' fields assigned before it keep their new values.
        Dim RtnChar As Boolean = False

        Try

            If String.IsNullOrEmpty(StrVal_ReadData) = False Then

                ' Splitting on '|' works because every field is hex or decimal text; names are
                ' hex-encoded, so a '|' inside a path cannot add fields.
                Dim StrLc() As String = StrVal_ReadData.Split(CType("|", Char))

                Dim IntLc_Count As Integer = 7
                If StrLc.Length = IntLc_Count Then

                    ' The caller may pass Nothing or an existing item to fill. A new item or
                    ' details object is created only when missing.
                    If ClsRef_Item Is Nothing Then
                        ClsRef_Item = New CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM
                    End If

                    With ClsRef_Item

                        If .Cls_DestinationDetails Is Nothing Then
                            .Cls_DestinationDetails = New CYRIBEXMirror.CYRIBEX_MIRROR_DETAILS_INFO_ITEM
                        End If

                        '1.	コピー元データがミラーコピーした日付
                        .Date_MirrorDay = DateTime.FromBinary(BitConverter.ToInt64(HexToDimByte(StrLc(0)), 0))
                        '2.	コピー元フラグ情報（Int）
                        .Cls_DestinationDetails.Int_Attribute = Convert.ToInt32(StrLc(1), 16)
                        '3.	コピー元ファイル作成_日時
                        .Cls_DestinationDetails.Data_CreateDateTime = DateTime.FromBinary(BitConverter.ToInt64(HexToDimByte(StrLc(2)), 0))
                        '4.	コピー元最終書込み_日時
                        .Cls_DestinationDetails.Date_LastDateTime = DateTime.FromBinary(BitConverter.ToInt64(HexToDimByte(StrLc(3)), 0))
                        '5.	コピー元ファイルサイズ（Int64）
                        .Cls_DestinationDetails.Int64_Size = Convert.ToInt64(StrLc(4), 16)
                        ' Marks the details as read from a line, which Mirror_Copy_SetFolerTime
                        ' requires before it stamps a folder.
                        .Cls_DestinationDetails.Bln_DataOk = True
                        '6.	コピー元フォルダパス情報
                        .Str_Name = Me.Cls_EncMirrorInfoFile.GetString(HexToDimByte(StrLc(5)))
                        '7.	クラスレベル番号
                        IntRef_ClassNo = Convert.ToInt32(StrLc(6))

                        ' The file/folder kind comes from the Directory bit of the stored
                        ' attributes. Hex '10' gives 16 and a folder; hex '20' gives 32 (Archive
                        ' only) and a file.
                        If (.Cls_DestinationDetails.Int_Attribute And FileAttribute.Directory) <> 0 Then
                            .Int_FileOrFolder = CYRIBEXMirror.CYRIBEX_MIRROR_FILEFOLDER_STYLE.STYLE_FOLDER
                        Else
                            .Int_FileOrFolder = CYRIBEXMirror.CYRIBEX_MIRROR_FILEFOLDER_STYLE.STYLE_FILE
                        End If

                    End With

                    RtnChar = True

                End If

            End If

        Catch ex As Exception

            Exit Try

        End Try

        Return RtnChar

    End Function

    ''' <summary>１行文字列変換取得</summary>
    ''' <param name="ClsVal_Item">NSD_MIRROR_INFO_ITEM</param>
    Private Function Mirror_Copy_GetOneLineWriteData(ByVal ClsVal_Item As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM, ByVal IntVal_No As Integer) As String

        ' Builds one seven-field line: mirror date, attributes, creation time, last write time,
        ' size, name, level number. Dates are the eight bytes of DateTime.ToBinary in hex, so kind
        ' and ticks round-trip exactly. Attributes and size are unpadded hex, so 16 gives '10' and
        ' 1024 gives '400'. The name is hex of its Cls_EncMirrorInfoFile bytes, and the level is
        ' plain decimal. On an exception the string built so far is returned.
        Dim RtnChar As String = Nothing

        Try

            With ClsVal_Item

                'ミラーコピーした日付
                '　Info時点の日付
                RtnChar &= ByteDimToHex(BitConverter.GetBytes(.Date_MirrorDay.ToBinary))

                ' Missing destination details are filled from the source details and stored on the
                ' item itself, so later reads of that item see them too.
                If .Cls_DestinationDetails Is Nothing AndAlso .Cls_SourceDetails IsNot Nothing Then
                    '　コピー先情報がない場合はソース情報をコピー
                    .Cls_DestinationDetails = New CYRIBEXMirror.CYRIBEX_MIRROR_DETAILS_INFO_ITEM
                    With .Cls_DestinationDetails
                        .Int_Attribute = ClsVal_Item.Cls_SourceDetails.Int_Attribute
                        .Data_CreateDateTime = ClsVal_Item.Cls_SourceDetails.Data_CreateDateTime
                        .Date_LastDateTime = ClsVal_Item.Cls_SourceDetails.Date_LastDateTime
                        .Int64_Size = ClsVal_Item.Cls_SourceDetails.Int64_Size
                    End With
                End If

                RtnChar &= "|"

                '属性
                RtnChar &= Convert.ToString(.Cls_DestinationDetails.Int_Attribute, 16)

                RtnChar &= "|"

                '作成日時
                RtnChar &= ByteDimToHex(BitConverter.GetBytes(.Cls_DestinationDetails.Data_CreateDateTime.ToBinary))

                RtnChar &= "|"

                '最終書込み日時
                RtnChar &= ByteDimToHex(BitConverter.GetBytes(.Cls_DestinationDetails.Date_LastDateTime.ToBinary))

                RtnChar &= "|"

                'ファイルサイズ
                RtnChar &= Convert.ToString(.Cls_DestinationDetails.Int64_Size, 16)

                RtnChar &= "|"

                ' Entries given a Str_Name, like the root line, store that name; all others fall
                ' back to Str_FullPath.
                If String.IsNullOrEmpty(.Str_Name) Then
                    'フォルダ以外はフルパス
                    RtnChar &= ByteDimToHex(Me.Cls_EncMirrorInfoFile.GetBytes(.Str_FullPath))
                Else
                    RtnChar &= ByteDimToHex(Me.Cls_EncMirrorInfoFile.GetBytes(.Str_Name))
                End If

                RtnChar &= "|"

                '番号
                RtnChar &= IntVal_No.ToString

            End With

        Catch ex As Exception

        End Try

        Return RtnChar

    End Function

    Private Function Mirror_Copy_GetInfoFileName(Optional ByVal BlnVal_NotCreate As Boolean = False) As String

        ' Returns the info file path for the configured mode: a fixed name in the destination
        ' folder, or an entry from the management file in a chosen folder. Any other mode value,
        ' or an error, returns Nothing. BlnVal_NotCreate matters only in the management-file case.
        Dim RtnChar As String = Nothing

        Try

            Select Case Mdl_Main.ClsPub_PgInfo.Cls_Mirror.Int_CreateInfoFile

                Case Cls_Main.CYRIBEX_MIRROR_CREATE_INFO_FILE.CREATE_MIRROR_FOLDER
                    'ミラーコピー先フォルダに作成
                    RtnChar = Me.Cls_CYRIBEXFile.AddLastDirectorySeparatorChar(Mdl_Main.ClsPub_PgInfo.Cls_Mirror.Str_DestinationFolder)
                    RtnChar &= Mdl_Main.ClsPub_PgInfo.Cls_Mirror.Str_InfoFileName
                    RtnChar = Me.Cls_CYRIBEXFile.ChangeExName(RtnChar, "FMIF")

                Case Cls_Main.CYRIBEX_MIRROR_CREATE_INFO_FILE.CREATE_SELECT_FOLDER
                    '指定フォルダに作成
                    '管理ファイル
                    RtnChar = Mirror_Copy_GetKanriInfoFileName(BlnVal_NotCreate)

            End Select

        Catch ex As Exception

            Exit Try

        End Try

        Return RtnChar

    End Function

    Private Function Mirror_Copy_GetKanriInfoFileName(Optional ByVal BlnVal_NotCreate As Boolean = False) As String

        ' Looks up the info file for the current source/destination pair in the management file,
        ' and registers it there unless BlnVal_NotCreate is True. Each data line is
        ' hex(source)|hex(destination)|info file name, and the file is rewritten on every call
        ' that is not a lookup-only call.
        Dim RtnChar As String = Nothing

        Try

            Dim StrLc_FolderPath As String = Me.Cls_CYRIBEXFile.AddLastDirectorySeparatorChar(Mdl_Main.ClsPub_PgInfo.Cls_Mirror.Str_CreateInfoFileFolder)
            Dim StrLc_KanriFile As String = StrLc_FolderPath & Mdl_Main.ClsPub_PgInfo.Cls_Mirror.Str_KanriFileName

            StrLc_KanriFile = Me.Cls_CYRIBEXFile.ChangeExName(StrLc_KanriFile, "FMIF")

            Dim StrLc_FileName() As String = Nothing
            Dim IntLc_FileNo As Integer = 0

            ' With no management file yet, the list stays Nothing and only a new entry can be
            ' written.
            If Me.Cls_CYRIBEXFile.IsFile(StrLc_KanriFile) Then

                '管理ファイルが既にある

                Using FS As New FileStream(StrLc_KanriFile, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)

                    Dim BlnLc_Header As Boolean = False

                    Using SR As New StreamReader(FS, Me.Cls_EncMirrorInfoFile)

                        Do

                            If SR.EndOfStream Then
                                Exit Do
                            End If

                            Dim StrLc_Read As String = SR.ReadLine

                            '先頭行がヘッダー行の場合は読み込まない
                            If BlnLc_Header = False Then
                                BlnLc_Header = True
                                ' Only the very first line is tested. If it is not exactly the
                                ' header text, it is kept as data like any other line.
                                If StrLc_Read = "* Example Works Ltd. * DCopy7 Management Data Version 1.0 *" Then
                                    Continue Do
                                End If
                            End If

                            ' Lines are collected by growing the array one slot at a time through
                            ' PreserveAddIndex.
                            IntLc_FileNo = PreserveAddIndex(StrLc_FileName)
                            StrLc_FileName(IntLc_FileNo) = StrLc_Read

                        Loop

                    End Using

                End Using

            End If

            Dim StrLc_CreateFile As String = Nothing


            If StrLc_FileName IsNot Nothing Then

                '読み込んだデータを使ってソース、コピー先フォルダ一致比較
                'ソースフォルダも存在チェック

                Dim StrLc_NewLine() As String = Nothing

                Dim IntLc_i As Integer = 0

                ' Keeps only lines that parse into three fields and whose source folder still
                ' exists, so entries for removed sources are dropped when the file is rewritten.
                For IntLc_i = 0 To StrLc_FileName.Length - 1

                    Dim StrLc_ConvertData() As String = Nothing

                    If Mirror_Copy_GetKanriInfoFileName_ConvertReadData(StrLc_FileName(IntLc_i), StrLc_ConvertData) AndAlso _
                        Me.Cls_CYRIBEXFile.IsFolder(StrLc_ConvertData(0)) Then

                        ' The comparison is exact and case-sensitive, so 'C:\Data' and 'c:\data'
                        ' do not match. If several lines match, the last one wins.
                        If StrLc_ConvertData(0) = Mdl_Main.ClsPub_PgInfo.Cls_Mirror.Str_SourceFolder AndAlso _
                            StrLc_ConvertData(1) = Mdl_Main.ClsPub_PgInfo.Cls_Mirror.Str_DestinationFolder Then
                            '指定フォルダ存在
                            StrLc_CreateFile = StrLc_FolderPath & StrLc_ConvertData(2)
                        End If

                        Dim IntLc_LineNo As Integer = PreserveAddIndex(StrLc_NewLine)
                        StrLc_NewLine(IntLc_LineNo) = StrLc_FileName(IntLc_i)

                    End If

                Next

                ' No surviving lines means no match, and the list stays Nothing for the steps
                ' below.
                If StrLc_NewLine Is Nothing Then
                    StrLc_CreateFile = Nothing
                End If

                StrLc_FileName = StrLc_NewLine

            End If

            ' With no match, a new temporary file name is made in the chosen folder and a line for
            ' the pair is appended. In lookup-only mode Nothing is returned instead.
            If BlnVal_NotCreate = False AndAlso StrLc_CreateFile Is Nothing Then

                '新規作成
                StrLc_CreateFile = Me.Cls_CYRIBEXFile.CreateTmpFile(Mdl_Main.ClsPub_PgInfo.Cls_Mirror.Str_CreateInfoFileFolder, "NSD", "FMIF")

                Dim IntLc_LineNo As Integer = PreserveAddIndex(StrLc_FileName)
                StrLc_FileName(IntLc_LineNo) = ByteDimToHex(Me.Cls_EncMirrorInfoFile.GetBytes(Mdl_Main.ClsPub_PgInfo.Cls_Mirror.Str_SourceFolder))
                StrLc_FileName(IntLc_LineNo) &= "|" & ByteDimToHex(Me.Cls_EncMirrorInfoFile.GetBytes(Mdl_Main.ClsPub_PgInfo.Cls_Mirror.Str_DestinationFolder))
                StrLc_FileName(IntLc_LineNo) &= "|" & Me.Cls_CYRIBEXFile.GetFileName(StrLc_CreateFile)

            End If

            ' The management file is rewritten in full. FileMode.Create plus SetLength(0) discards
            ' the old contents; then the header and the kept lines are written, which prunes stale
            ' entries.
            If BlnVal_NotCreate = False Then

                Using FS As New FileStream(StrLc_KanriFile, FileMode.Create, FileAccess.ReadWrite, FileShare.ReadWrite)

                    FS.SetLength(0)

                    Using SW As New StreamWriter(FS, Me.Cls_EncMirrorInfoFile)

                        SW.NewLine = vbCrLf
                        SW.WriteLine("* Example Works Ltd. * DCopy7 Management Data Version 1.0 *")

                        Dim IntLc_i As Integer = 0
                        For IntLc_i = 0 To StrLc_FileName.Length - 1
                            SW.WriteLine(StrLc_FileName(IntLc_i))
                        Next

                        SW.Close()

                    End Using

                End Using

            End If

            ' This is the matched or newly created info file path, or Nothing.
            RtnChar = StrLc_CreateFile

        Catch ex As Exception

            Exit Try

        End Try

        Return RtnChar

    End Function

    ''' <summary>1行変換</summary>
    ''' <param name="StrVal_ReadData">読込文字列</param>
    ''' <param name="StrRef_ConvertData">返し ソースフォルダ,コピー先フォルダ,情報ファイル名</param>
    ''' <returns>True:正常終了 False:異常終了</returns>
    Private Function Mirror_Copy_GetKanriInfoFileName_ConvertReadData(ByVal StrVal_ReadData As String, ByRef StrRef_ConvertData() As String) As Boolean

        ' Splits a management line into source folder, destination folder and info file name. The
        ' first two are hex-decoded with Cls_EncMirrorInfoFile; the third is kept as plain text.
        ' Any field count other than three, or an odd-length hex field, returns False.
        Dim RtnChar As Boolean = False

        Try

            If String.IsNullOrEmpty(StrVal_ReadData) = False Then

                Dim StrLc() As String = StrVal_ReadData.Split(CType("|", Char))

                Dim IntLc_Count As Integer = 3
                If StrLc.Length = IntLc_Count Then

                    ReDim StrRef_ConvertData(IntLc_Count - 1)
                    StrRef_ConvertData(0) = Me.Cls_EncMirrorInfoFile.GetString(HexToDimByte(StrLc(0)))
                    StrRef_ConvertData(1) = Me.Cls_EncMirrorInfoFile.GetString(HexToDimByte(StrLc(1)))
                    StrRef_ConvertData(2) = StrLc(2)

                    RtnChar = True

                End If

            End If

        Catch ex As Exception

            Exit Try

        End Try

        Return RtnChar

    End Function

    Private Function HexToDimByte(ByVal StrVal_Hex As String) As Byte()

        ' Turns pairs of hex digits into bytes, so '0aff' gives {&H0A, &HFF}. Empty or Nothing
        ' input, or an odd length, returns Nothing.
        Dim RtnData() As Byte = Nothing

        Try

            If String.IsNullOrEmpty(StrVal_Hex) Then
                'データなし
                Exit Try
            End If

            Dim IntLc_Len As Integer = StrVal_Hex.Length
            If (IntLc_Len Mod 2) = 1 Then
                '奇数
                Exit Try
            End If

            ReDim RtnData((IntLc_Len \ 2) - 1)

            Dim IntLc_Index As Integer = 0
            Dim IntLc_i As Integer = 0
            ' Steps two characters at a time. Convert.ToByte with base 16 accepts both upper and
            ' lower case digits.
            For IntLc_i = 0 To StrVal_Hex.Length - 1 Step 2

                Dim StrLc_1_2 As String = StrVal_Hex.Substring(IntLc_i, 2)
                RtnData(IntLc_Index) = Convert.ToByte(StrLc_1_2, 16)

                IntLc_Index += 1

            Next

        Catch ex As Exception

        End Try

        Return RtnData

    End Function

    Private Function ByteDimToHex(ByVal ByteVal_Data() As Byte) As String

        ' Writes each byte as two lowercase hex digits, padded so the width stays fixed and
        ' HexToDimByte can split the pairs: {10, 255} gives '0aff'. A Nothing or empty array
        ' returns Nothing.
        Dim RtnChar As String = Nothing

        Try

            If ByteVal_Data IsNot Nothing Then

                Dim IntLc_i As Integer = 0

                For IntLc_i = 0 To ByteVal_Data.Length - 1

                    RtnChar &= Convert.ToString(ByteVal_Data(IntLc_i), 16).PadLeft(2, "0"c)

                Next

            End If

        Catch ex As Exception

        End Try

        Return RtnChar

    End Function

    ''' <summary>コピー処理時、NSDCopyFiles配列を設定</summary>
    ''' <param name="IntVal_MaxFileCopyCount">ファイルコピー最大値</param>
    ''' <returns>True:正常終了 False:異常終了</returns>
    Private Function Init_CYRIBEXCopyFiles(ByVal IntVal_MaxFileCopyCount As Integer) As Boolean

        ' Creates the copier objects only when none exist, but always reallocates the flag array
        ' to IntVal_MaxFileCopyCount entries, all False, which the slot methods below read as
        ' free.
        Dim BlnRtnChar As Boolean = False

        Try

            If Cls_CYRIBEXCopyFiles Is Nothing Then

                ' ReDim with the count minus one gives exactly IntVal_MaxFileCopyCount slots; a
                ' count of 0 gives an empty array.
                ReDim Cls_CYRIBEXCopyFiles(IntVal_MaxFileCopyCount - 1)

                Dim IntLc_i As Integer = 0
                For IntLc_i = 0 To Cls_CYRIBEXCopyFiles.Length - 1
                    Cls_CYRIBEXCopyFiles(IntLc_i) = New CYRIBEXFile.CYRIBEXCopyFile
                Next

            End If

            ReDim BlnCls_CopyFiles_CopyFileEnd_Callback(IntVal_MaxFileCopyCount - 1)

            Dim IntLc_j As Integer = 0
            For IntLc_j = 0 To BlnCls_CopyFiles_CopyFileEnd_Callback.Length - 1
                BlnCls_CopyFiles_CopyFileEnd_Callback(IntLc_j) = False
            Next

            BlnRtnChar = True

        Catch ex As Exception

        End Try

        Return BlnRtnChar

    End Function

    Private Function Dispose_CYRIBEXCopyFiles() As Boolean

        ' Disposes every copier and sets the array to Nothing, so the next Init_CYRIBEXCopyFiles
        ' builds fresh ones. The flag array is left as it is.
        Dim BlnRtnChar As Boolean = False

        Try

            If Cls_CYRIBEXCopyFiles IsNot Nothing Then

                Dim IntLc_i As Integer = 0
                For IntLc_i = 0 To Cls_CYRIBEXCopyFiles.Length - 1
                    If Cls_CYRIBEXCopyFiles(IntLc_i) IsNot Nothing Then
                        Cls_CYRIBEXCopyFiles(IntLc_i).Dispose()
                        Cls_CYRIBEXCopyFiles(IntLc_i) = Nothing
                    End If
                Next

                Cls_CYRIBEXCopyFiles = Nothing

            End If

            BlnRtnChar = True

        Catch ex As Exception

        End Try

        Return BlnRtnChar

    End Function

    Private Function Get_CYRIBEXCopyFiles_CopyNo() As Integer

        ' Blocks until some flag is False and returns the first such index. Application.DoEvents
        ' keeps the form and its events running during the wait. This method never changes a flag
        ' itself, so it returns only once an entry becomes False. A Nothing flag array throws and
        ' yields 0.
        Dim IntRtnChar As Integer = Nothing

        Try

            Dim IntLc_i As Integer = 0

            Do

                Application.DoEvents()

                For IntLc_i = 0 To BlnCls_CopyFiles_CopyFileEnd_Callback.Length - 1
                    If BlnCls_CopyFiles_CopyFileEnd_Callback(IntLc_i) = False Then
                        IntRtnChar = IntLc_i
                        Exit Do
                    End If
                Next

            Loop

        Catch ex As Exception

        End Try

        Return IntRtnChar

    End Function

    Private Function Waite_CYRIBEXCopyFiles_CopyEnd() As Boolean

        ' Blocks, pumping window messages, until no flag is True, meaning every slot reads as
        ' free. A Nothing flag array counts as finished at once.
        Dim BlnRtnChar As Boolean = False

        Try

            Dim BlnLc_EndOk As Boolean = Nothing

            Do

                Application.DoEvents()

                BlnLc_EndOk = True

                If BlnCls_CopyFiles_CopyFileEnd_Callback IsNot Nothing Then

                    Dim IntLc_i As Integer = 0
                    For IntLc_i = 0 To BlnCls_CopyFiles_CopyFileEnd_Callback.Length - 1
                        If BlnCls_CopyFiles_CopyFileEnd_Callback(IntLc_i) Then
                            BlnLc_EndOk = False
                            Exit For
                        End If
                    Next

                End If

            Loop Until BlnLc_EndOk

            BlnRtnChar = True

        Catch ex As Exception

        End Try

        Return BlnRtnChar

    End Function

#End Region

    Private Sub Mode_ChangeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' The clicked item's Tag holds the tab index to switch to. Nothing happens while the tab
        ' control is disabled.
        Try

            'モード変更
            If Me.TabControl1.Enabled Then

                Me.TabControl1.SelectedIndex = CType(CType(sender, System.Windows.Forms.ToolStripMenuItem).Tag, Integer)

            End If

        Catch ex As Exception
            Exit Try

        End Try

    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged

        Try

            TabControl1_SelectedIndexChanged_Sub()

        Catch ex As Exception
            Exit Try

        End Try

    End Sub

    Private Sub TabControl1_SelectedIndexChanged_Sub()

        ' Enables all three mode items, then disables the one whose position in Cls_ModeMenu
        ' equals the selected tab, so Cls_ModeMenu must be ordered like the tabs.
        Try

            Me.Mode_D_ToolStripMenuItem.Enabled = True
            Me.Mode_C_ToolStripMenuItem.Enabled = True
            Me.Mode_M_ToolStripMenuItem.Enabled = True

            Me.Cls_ModeMenu(Me.TabControl1.SelectedIndex).Enabled = False

        Catch ex As Exception
            Exit Try

        End Try

    End Sub

    Private Sub Account_SetToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try

            'アカウント設定
            Using DlgLc As New Dialog_Account

                ' The clicked item's Tag is read as the copy mode the account dialog works on.
                DlgLc.Mode = CType(CType(sender, System.Windows.Forms.ToolStripMenuItem).Tag, CYRIBEX_DIFFERENCE_COPY_MODE)

                With DlgLc

                    '設定
                    SetControl(False)
                    ' SetControl(False) first stores the screen contents into the settings, and
                    ' SetControl(True) runs once the dialog closes. The read handler uses the same
                    ' pairing around loading a file.
                    .ShowDialog()
                    SetControl(True)

                End With

            End Using

        Catch ex As Exception
            Exit Try

        End Try

    End Sub

    Private Sub Option_ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option_ToolStripMenuItem.Click

        Try

            'オプション
            Using DlgLc As New Dialog_Option
                DlgLc.ShowDialog()
            End Using

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Option_D_ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option_D_ToolStripMenuItem.Click

        Try

            'オプション
            Using DlgLc As New Dialog_DIFF_Option
                ' Stores the screen contents into the settings before the dialog opens.
                SetControl(False)
                DlgLc.ShowDialog()
            End Using

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Option_C_ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option_C_ToolStripMenuItem.Click

        Try

            'オプション
            Using DlgLc As New Dialog_COPY_Option
                DlgLc.ShowDialog()
            End Using

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Option_M_ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option_M_ToolStripMenuItem.Click

        Try

            'オプション
            Using DlgLc As New Dialog_MIRROR_Option
                DlgLc.ShowDialog()
            End Using

        Catch ex As Exception

        End Try
    End Sub

    Private Sub File_TSMI_Read_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File_TSMI_Read.Click

        Try

            Using Ofd As New OpenFileDialog

                With Ofd

                    Dim StrLc_Message As String = Nothing

                    ' Filter entries come in description|pattern pairs. The settings file type is
                    ' listed first and so is the default.
                    StrLc_Message = "設定ファイル(*.DCIF)|*.DCIF"
                    StrLc_Message &= "|"
                    StrLc_Message &= "すべてのファイル (*.*)|*.*"

                    .Filter = StrLc_Message

                    If .ShowDialog = Windows.Forms.DialogResult.OK Then

                        ' 読めないファイルでは設定が変わらないため、画面の内容を先に設定へ入れておく
                        SetControl(False)
                        ReadProgramIni(.FileName, Mdl_Main.ClsPub_PgInfo)
                        SetControl(True)

                    End If

                End With

            End Using

        Catch ex As Exception

        End Try

    End Sub

    Private Sub File_TSMI_Write_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File_TSMI_Write.Click

        Try

            Using Sfd As New SaveFileDialog

                With Sfd

                    Dim StrLc_Message As String = Nothing

                    StrLc_Message = "設定ファイル(*.DCIF)|*.DCIF"
                    StrLc_Message &= "|"
                    StrLc_Message &= "すべてのファイル (*.*)|*.*"

                    .Filter = StrLc_Message

                    If .ShowDialog = Windows.Forms.DialogResult.OK Then

                        ' 画面の内容を保存する設定に入れる
                        SetControl(False)
                        ' The tab position is taken as the copy mode value, so tab index n is
                        ' saved as mode n.
                        Mdl_Main.ClsPub_PgInfo.Int_CopyMode = CType(Me.TabControl1.SelectedIndex, CYRIBEX_DIFFERENCE_COPY_MODE)

                        WriteProgramIni(Mdl_Main.ClsPub_PgInfo, .FileName)

                    End If

                End With

            End Using

        Catch ex As Exception

        End Try

    End Sub

End Class
