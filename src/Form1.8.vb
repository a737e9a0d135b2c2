' Builds sorted folder and file lists for a set of source roots and one destination folder by
' running Cls_CYRIBEXFile scans and collecting what their callbacks report. GetSourceFile and
' GetDestinationFolderList start folder scans. GetFolderListOneAdd_Callback turns each folder
' found into an Item_StringSort whose key is the upper-cased path relative to the scan root. Each
' list is shell-sorted, and each listed folder is then scanned for files, which
' GetFileListOneAdd_Callback filters by extension and name list before adding them with keys built
' the same way. The info object passed as SenderObject carries the root, side and index into each
' callback and picks which shared list gets the item, while OneSearchFile_Events and the callbacks
' feed the progress count and turn IsStop into e.SearchStop. Each method swallows exceptions, so a
' failure shows only as a False result or a missing item.
Imports Microsoft.VisualBasic
Partial Public Class Form1
	Inherits System.Windows.Forms.Form

	'フォルダ取得クラス


    ''' <summary>
    ''' 抽出元 フォルダリストの取得
    ''' </summary>
    Private Function GetSourceFile(ByVal StrVal_FolderList() As String) As Boolean
        ' Returns True only when each folder scan and each file scan succeeded and no stop was
        ' requested; a failed scan or an exception leaves it False with the lists partly filled.
        Dim BlnRet As Boolean = False
        Try

            Dim FaFolderAttribute As IO.FileAttributes = 0
            Dim FaFileAttribute As IO.FileAttributes = 0
            Dim FaGetlistFolderAttribute As IO.FileAttributes = 0

            ' The shared lists are created on first use and emptied on each call so an earlier run
            ' never mixes in; the callbacks append to these same instances.
            If Cls_SourceFolderList Is Nothing Then Cls_SourceFolderList = New ArrayList
            Cls_SourceFolderList.Clear()

            If Cls_SourceFileList Is Nothing Then Cls_SourceFileList = New ArrayList
            Cls_SourceFileList.Clear()

            Me.BlnCls_GetFileFolder = False
            Try

                IntCls_GetFolderCounter = 0
                ' Roots are scanned one after another into the same folder list, and ii becomes
                ' Int_No, which the folder callback appends to each key so equal relative paths
                ' under different roots stay distinct: "C:\A\Sub" under root 0 and "D:\B\Sub"
                ' under root 1 get "\SUB|0" and "\SUB|1".
                For ii As Integer = 0 To StrVal_FolderList.Length - 1
                    Dim ChkSub_Bool As Boolean

                    ' The progress counter restarts for each root.
                    Me.IntCls_ProgressMsgCount = 0
                    Dim CYRIBEXInfo As New CYRIBEX_FileFolder_Item_Info
                    CYRIBEXInfo.SourcePath = StrVal_FolderList(ii).Clone()
                    CYRIBEXInfo.Int_SourceStyle = CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE
                    CYRIBEXInfo.Int_No = ii

                    Me.BlnCls_GetOneFolder = False
                    ' Cls_CYRIBEXFile is reused for every root, so its sub-folder settings are
                    ' reset before each scan.
                    Me.Cls_CYRIBEXFile.SetSubFolderCheckCount = False
                    Me.Cls_CYRIBEXFile.GetFolderList_SubFolderClassNoCheck = False
                    Me.Cls_CYRIBEXFile.SubFolderCheckCount = 0
                    ' When this test is false only the no-check flag is written, so the values
                    ' from the reset above stay in place.
                    If BlnPub_SampleProgram = False Or DatePub_RegkeyDate <> DatePub_OkProgramDate Then
                        Me.Cls_CYRIBEXFile.SetSubFolderCheckCount = True
                        Me.Cls_CYRIBEXFile.GetFolderList_SubFolderClassNoCheck = True
                        Me.Cls_CYRIBEXFile.SubFolderCheckCount = 0
                    Else
                        Me.Cls_CYRIBEXFile.GetFolderList_SubFolderClassNoCheck = False
                    End If


                    ' Because this runs after the block above, it overrides that block whenever
                    ' the destination-subfolder flag is off, and SubFolderCheckCount ends at -1
                    ' whichever branch ran.
                    If ClsPub_PgInfo.Cls_DIFF.Bln_DestinationSubFolder = False Then
                        Me.Cls_CYRIBEXFile.SetSubFolderCheckCount = True
                        Me.Cls_CYRIBEXFile.GetFolderList_SubFolderClassNoCheck = True
                        Me.Cls_CYRIBEXFile.SubFolderCheckCount = -1
                    End If

                    ' CYRIBEXInfo reaches GetFolderListOneAdd_Callback as e.SenderObject, and its
                    ' STYLE_SOURCE sends the folders found into Cls_SourceFolderList.
                    ChkSub_Bool = Me.Cls_CYRIBEXFile.GetFolderList(StrVal_FolderList(ii), ClsPub_PgInfo.Cls_DIFF.Bln_DestinationSubFolder, FaFolderAttribute, FaFileAttribute, True, AddressOf Me.GetFolderListOneAdd_Callback, Nothing, CYRIBEXInfo, True, True, AddressOf Me.OneSearchFile_Events)
                    ' Exit Try leaves the inner Try with BlnRet still False, skipping the sort and
                    ' the whole file phase.
                    If ChkSub_Bool = False Then Exit Try
                Next
                ' The sort has to finish before the file loop, because that loop stores its index
                ' ii as each file's Int_No, tying files to a folder's position in the sorted list.
                If Cls_SourceFolderList.Count > 0 Then
                    Using CYRIBEXDataSort As New CYRIBEXSort.CYRIBEXArrayListDataSort
                        CYRIBEXDataSort.List = Cls_SourceFolderList
                        CYRIBEXDataSort.ShellSort_ItemStringSort()
                    End Using
                End If

                ' Clears the progress display before the file phase starts.
                Me.IntCls_ProgressMsgCount = 0
                Me.Cls_FromMsg.ProgressCount = Me.IntCls_ProgressMsgCount

                If Me.IsStop = False Then

                    IntCls_GetFileCounter = 0
                    For ii As Integer = 0 To Cls_SourceFolderList.Count - 1
                        If Me.IsStop = True Then Exit For

                        ' Each list entry is an Item_StringSort whose Data holds the
                        ' CYRIBEX_FileFolder_Item.
                        Dim Item As CYRIBEX_FileFolder_Item = CType(CType(Cls_SourceFolderList(ii), CYRIBEXSort.Item_StringSort).Data, CYRIBEX_FileFolder_Item)

                        Dim OneFileInfo As New CYRIBEX_FileListOneCallBackInfo
                        OneFileInfo.Cls_FolderItemInfo = New CYRIBEX_FileFolder_Item_Info
                        With OneFileInfo.Cls_FolderItemInfo
                            ' SourcePath is the scan root taken from the folder item, not the
                            ' folder itself, so file keys are relative to the root: under root
                            ' "C:\A", file "C:\A\Sub\x.txt" starts from "\SUB\X.TXT".
                            .SourcePath = Item.SourcePath.Clone()
                            .Int_SourceStyle = CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE
                            .Int_No = ii
                        End With
                        ' Each folder scan gets the same extension settings object from the
                        ' program info.
                        OneFileInfo.Cls_ExName = ClsPub_PgInfo.Cls_DIFF.Cls_ExName

                        Me.BlnCls_GetOneFile = False
                        Dim Ret_Bool As Boolean = Me.Cls_CYRIBEXFile.GetFileList(Item.FullPath, Nothing, False, FaFolderAttribute, FaFileAttribute, FaGetlistFolderAttribute, AddressOf Me.GetFileListOneAdd_Callback, Nothing, Nothing, Nothing, OneFileInfo, True)
                        If Ret_Bool = False Then Exit Try

                        ' Only this info object's references are dropped; Cls_ExName is shared
                        ' program state and is unlinked here, not cleared.
                        OneFileInfo.Cls_Condition = Nothing
                        OneFileInfo.Cls_ExName = Nothing
                        OneFileInfo.Cls_FolderItemInfo = Nothing
                        If OneFileInfo.Cls_GetFileList IsNot Nothing Then
                            OneFileInfo.Cls_GetFileList.Clear()
                            OneFileInfo.Cls_GetFileList = Nothing
                        End If
                        OneFileInfo = Nothing
                    Next
                    ' A stop during the file loop leaves BlnRet False and the file list unsorted.
                    If Me.IsStop = False Then
                        If Cls_SourceFileList.Count > 0 Then
                            Using CYRIBEXDataSort As New CYRIBEXSort.CYRIBEXArrayListDataSort
                                CYRIBEXDataSort.List = Cls_SourceFileList
                                CYRIBEXDataSort.ShellSort_ItemStringSort()
                            End Using
                        End If
                        BlnRet = True
                    End If
                End If

            Catch ex As Exception
            End Try

        Catch ex As Exception
        End Try

        Return BlnRet
    End Function


	''' <summary>
	''' フォルダ・ファイルチェックイベント
	''' </summary>
	Private Sub OneSearchFile_Events(ByVal sender As Object, ByVal e As CYRIBEXFile.CYRIBEXFileFolderListEventArgs)
		Try
			' Counts every event but passes the count to the form only when more than 200 ms
			' separate the stopwatch from Lng_BeforeTime: with Lng_BeforeTime at 1000, an event at
			' 1150 is only counted, while one at 1201 updates the display and moves Lng_BeforeTime
			' to 1201.
			Me.IntCls_ProgressMsgCount += 1

			If Math.Abs(Lng_BeforeTime - SWatch.ElapsedMilliseconds) > 200 Then
				Lng_BeforeTime = SWatch.ElapsedMilliseconds
				Me.Cls_FromMsg.ProgressCount = Me.IntCls_ProgressMsgCount
			End If

            ' Setting e.SearchStop is how a stop request reaches the scan running inside
            ' Cls_CYRIBEXFile.
            If IsStop() = True Then
                e.SearchStop = True
            End If

		Catch ex As Exception
		End Try
	End Sub


    ''' <summary>
    ''' フォルダリスト・イベント(S-MODE)(N-MODE)
    ''' </summary>
    Private Sub GetFolderListOneAdd_Callback(ByVal sender As Object, ByVal e As CYRIBEXFile.CYRIBEXFileFolderListEventArgs)

        Try

            Dim Item As New CYRIBEX_FileFolder_Item

            ' e.SenderObject is the CYRIBEX_FileFolder_Item_Info given to GetFolderList; any other
            ' type makes CType throw, and the Catch drops the folder.
            Dim CYRIBEXInfo As CYRIBEX_FileFolder_Item_Info = CType(e.SenderObject, CYRIBEX_FileFolder_Item_Info)

            Dim SortName_STR1 As String = Nothing
            With Item
                .FullPath = e.AddPath
                .SourcePath = CYRIBEXInfo.SourcePath.Clone()
                .Int_SourceStyle = CYRIBEXInfo.Int_SourceStyle

                ' When the reported path is the root itself the lengths are equal and SortName
                ' stays Nothing, so the key becomes just "|" plus Int_No, such as "|0".
                If .FullPath.Length <> .SourcePath.Length Then
                    .SortName = .FullPath.Substring(.SourcePath.Length)
                End If

                ' SortName2 keeps the relative path in its original case and without the index
                ' suffix; for the root it stays Nothing.
                If String.IsNullOrEmpty(.SortName) = False Then
                    .SortName2 = .SortName.Clone()
                End If

                .SortName &= "|" & CYRIBEXInfo.Int_No.ToString()

                ' Upper-casing makes paths that differ only in letter case give the same key text.
                .SortName = .SortName.ToUpper()

                SortName_STR1 = .SortName

            End With

            Dim SortData As New CYRIBEXSort.Item_StringSort(SortName_STR1, Item)

            ' Int_SourceStyle picks the list that grows; any other style adds nothing but still
            ' resets progress below.
            Select Case CYRIBEXInfo.Int_SourceStyle

                Case CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE
                    Cls_SourceFolderList.Add(SortData)
                    Me.SetFormMsg(Cls_SourceFolderList.Count.ToString(), CYRIBEX_PG_FromMsg_Style.FolderCount)
                Case CYRIBEX_PG_SOURCE_STYLE.STYLE_DESTINATION
                    Cls_DestinationFolderList.Add(SortData)
                    Me.SetFormMsg(Cls_DestinationFolderList.Count.ToString(), CYRIBEX_PG_FromMsg_Style.FolderCount)
            End Select

            ' Each added folder resets the counter to 0, so progress shows the events since the
            ' last folder was added.
            Me.IntCls_ProgressMsgCount = 0
            Me.Cls_FromMsg.ProgressCount = Me.IntCls_ProgressMsgCount
            If IsStop() = True Then
                e.SearchStop = True
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' ファイルリスト・イベント(S-MODE)(N-MODE)
    ''' </summary>
    Private Sub GetFileListOneAdd_Callback(ByVal sender As Object, ByVal e As CYRIBEXFile.CYRIBEXFileFolderListEventArgs)

        Try
            ' Once a stop is requested, reported files are no longer added.
            If Me.IsStop Then
                e.SearchStop = True
            Else
                Dim BlnListAdd As Boolean = True

                Dim CYRIBEXInfo As CYRIBEX_FileListOneCallBackInfo = CType(e.SenderObject, CYRIBEX_FileListOneCallBackInfo)
                Dim ClsInfo As Cls_Main.CYRIBEXPgInfo_ExName = CYRIBEXInfo.Cls_ExName

                If ClsInfo IsNot Nothing Then
                    ' STYLE_UNSELECT, or an empty extension list, applies no extension filter.
                    ' Otherwise STYLE_SELECT keeps only files whose extension is listed, and any
                    ' other style drops files whose extension is listed; a file with no extension
                    ' is dropped only under STYLE_SELECT.
                    Select Case ClsInfo.Int_Get_ExName_Style
                        Case Cls_Main.CYRIBEX_DIFFERENCE_GET_EXNAME_STYLE.STYLE_UNSELECT
                        Case Else
                            If String.IsNullOrEmpty(ClsInfo.Str_Get_ExName) = False Then
                                Dim ExName As String = Mdl_FileFolder.GetExtension(e.AddPath)

                                ' A file with no extension is not one of the listed extensions.
                                If String.IsNullOrEmpty(ExName) = False Then
                                    ExName = ExName.ToUpper
                                    ' The allowed-extension list is wrapped in commas and searched
                                    ' for ",ExName,". With Str_Get_ExName "txt,doc", the search
                                    ' runs on ",TXT,DOC," and ",DOC," is found at index 4.
                                    If ("," & ClsInfo.Str_Get_ExName.ToUpper() & ",").IndexOf("," & ExName & ",") <> -1 Then
                                        If ClsInfo.Int_Get_ExName_Style <> Cls_Main.CYRIBEX_DIFFERENCE_GET_EXNAME_STYLE.STYLE_SELECT Then
                                            BlnListAdd = False
                                        End If
                                    Else
                                        If ClsInfo.Int_Get_ExName_Style = Cls_Main.CYRIBEX_DIFFERENCE_GET_EXNAME_STYLE.STYLE_SELECT Then
                                            BlnListAdd = False
                                        End If

                                    End If
                                ElseIf ClsInfo.Int_Get_ExName_Style = Cls_Main.CYRIBEX_DIFFERENCE_GET_EXNAME_STYLE.STYLE_SELECT Then
                                    BlnListAdd = False
                                End If
                            End If
                    End Select
                End If

                ' Each later check runs only while the file is still accepted, and IsCopyOkFile's
                ' result replaces the flag; neither caller in this file assigns Cls_Condition or
                ' Cls_GetFileList.
                If BlnListAdd = True AndAlso CYRIBEXInfo.Cls_Condition IsNot Nothing Then
                    BlnListAdd = IsCopyOkFile(e.AddPath)
                End If

                If BlnListAdd = True AndAlso CYRIBEXInfo.Cls_GetFileList IsNot Nothing Then
                    ' An empty name list applies no name filter.
                    If CYRIBEXInfo.Cls_GetFileList.Count > 0 Then
                        Dim Bln_CheckOK As Boolean = False
                        Dim StrFN As String = e.AddPath.ToUpper

                        For ff As Integer = 0 To CYRIBEXInfo.Cls_GetFileList.Count - 1
                            ' The path is upper-cased like the list entries (CopyStart_GetCopyList)
                            ' and compared ordinally. An entry matches the whole name or a tail of
                            ' the path that starts after a folder separator, or any tail when it
                            ' begins with a separator itself, so "A.TXT" and "\A.TXT" match
                            ' "\DIR\A.TXT" but not "\DIR\XA.TXT".
                            Dim StrEntry As String = CYRIBEXInfo.Cls_GetFileList(ff).ToString
                            If StrFN.EndsWith(StrEntry, StringComparison.Ordinal) AndAlso (StrFN.Length = StrEntry.Length OrElse "\/".IndexOf(StrEntry(0)) <> -1 OrElse "\/".IndexOf(StrFN(StrFN.Length - StrEntry.Length - 1)) <> -1) Then
                                Bln_CheckOK = True
                                Exit For
                            End If
                        Next

                        ' STYLE_LIST_COPY keeps only files that match an entry, STYLE_LIST_NOTCOPY
                        ' keeps only files that match none, and any other style keeps the file
                        ' whatever the match.
                        Select Case CYRIBEXInfo.Int_GetFileListTargetStyle
                            Case Cls_Main.CYRIBEX_COPY_TARGET_STYLE.STYLE_LIST_COPY
                                BlnListAdd = Bln_CheckOK

                            Case Cls_Main.CYRIBEX_COPY_TARGET_STYLE.STYLE_LIST_NOTCOPY
                                BlnListAdd = (Bln_CheckOK = False)
                        End Select
                    End If
                End If


                If BlnListAdd = True Then

                    Dim Item As New CYRIBEX_FileFolder_Item
                    Dim SortName_STR1 As String = Nothing
                    With Item
                        .FullPath = e.AddPath
                        .SourcePath = CYRIBEXInfo.Cls_FolderItemInfo.SourcePath.Clone()
                        .Int_SourceStyle = CYRIBEXInfo.Cls_FolderItemInfo.Int_SourceStyle

                        ' As for folders, the key starts from the path relative to the root, and
                        ' it stays Nothing when the path equals the root.
                        If .FullPath.Length <> .SourcePath.Length Then
                            .SortName = .FullPath.Substring(.SourcePath.Length)
                        End If

                        ' SortName2 is copied before the suffixes are added and before
                        ' upper-casing, so it keeps the original case.
                        .SortName2 = .SortName

                        ' The key adds the numeric side and the folder index: "\Sub\x.txt" from
                        ' folder entry 3 becomes "\SUB\X.TXT|n|3", where n is the integer value of
                        ' Int_SourceStyle.
                        .SortName &= "|" & Convert.ToInt32(CYRIBEXInfo.Cls_FolderItemInfo.Int_SourceStyle).ToString() & "|" & CYRIBEXInfo.Cls_FolderItemInfo.Int_No.ToString()

                        .SortName = .SortName.ToUpper()
                        ' File details come from the last entry of e.List, so this relies on the
                        ' scan adding the record for e.AddPath just before it raises the callback.
                        .cyribexFileInfo = CType(e.List(e.List.Count - 1), CYRIBEXFile.CYRIBEXFileInfo)
                        SortName_STR1 = .SortName
                    End With

                    Dim SortData As New CYRIBEXSort.Item_StringSort(SortName_STR1, Item)

                    ' The side stored with the folder decides which shared file list gets the
                    ' item.
                    Select Case CYRIBEXInfo.Cls_FolderItemInfo.Int_SourceStyle
                        Case CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE
                            Cls_SourceFileList.Add(SortData)
                            Me.SetFormMsg(Cls_SourceFileList.Count.ToString(), CYRIBEX_PG_FromMsg_Style.FileCount)

                        Case CYRIBEX_PG_SOURCE_STYLE.STYLE_DESTINATION
                            Cls_DestinationFileList.Add(SortData)
                            Me.SetFormMsg(Cls_DestinationFileList.Count.ToString(), CYRIBEX_PG_FromMsg_Style.FileCount)
                    End Select

                    ' Unlike the folder callback, each accepted file raises the count by one and
                    ' pushes it at once, without the 200 ms throttle.
                    Me.IntCls_ProgressMsgCount += 1
                    Me.Cls_FromMsg.ProgressCount = Me.IntCls_ProgressMsgCount
                End If
            End If

        Catch ex As Exception
        End Try

    End Sub

	''' <summary>
	''' 抽出先 フォルダリストの取得
	''' </summary>
    Private Function GetDestinationFolderList(ByVal StrVal_Folder As String, ByVal BlnVal_SubFolder As Boolean) As Boolean
        ' The result is GetFolderList's own return value; the stop check below only decides
        ' whether the list is sorted.
        Dim BlnRet As Boolean = False
        Try
            Dim FaFolderAttribute As IO.FileAttributes = 0
            Dim FaGetlistFolderAttribute As IO.FileAttributes = 0

            If Cls_DestinationFolderList Is Nothing Then Cls_DestinationFolderList = New ArrayList
            Cls_DestinationFolderList.Clear()

            Try
                ' There is one root only, so Int_No is 0 and each destination folder key ends in
                ' "|0".
                Dim CYRIBEXInfo As New CYRIBEX_FileFolder_Item_Info
                CYRIBEXInfo.SourcePath = StrVal_Folder.Clone()
                CYRIBEXInfo.Int_SourceStyle = CYRIBEX_PG_SOURCE_STYLE.STYLE_DESTINATION
                CYRIBEXInfo.Int_No = 0

                Me.BlnCls_GetOneFolder = False
                ' Same reset and overrides as in GetSourceFile, except that the caller's
                ' BlnVal_SubFolder drives the -1 override.
                Me.Cls_CYRIBEXFile.SetSubFolderCheckCount = False
                Me.Cls_CYRIBEXFile.GetFolderList_SubFolderClassNoCheck = False
                Me.Cls_CYRIBEXFile.SubFolderCheckCount = 0
                If BlnPub_SampleProgram = False Or DatePub_RegkeyDate <> DatePub_OkProgramDate Then
                    Me.Cls_CYRIBEXFile.SetSubFolderCheckCount = True
                    Me.Cls_CYRIBEXFile.GetFolderList_SubFolderClassNoCheck = True
                    Me.Cls_CYRIBEXFile.SubFolderCheckCount = 0
                Else
                    Me.Cls_CYRIBEXFile.GetFolderList_SubFolderClassNoCheck = False
                End If

                If BlnVal_SubFolder = False Then
                    Me.Cls_CYRIBEXFile.SetSubFolderCheckCount = True
                    Me.Cls_CYRIBEXFile.GetFolderList_SubFolderClassNoCheck = True
                    Me.Cls_CYRIBEXFile.SubFolderCheckCount = -1
                End If

                ' FaGetlistFolderAttribute is passed here where GetSourceFile passes
                ' FaFileAttribute; both are zero.
                BlnRet = Me.Cls_CYRIBEXFile.GetFolderList(StrVal_Folder, BlnVal_SubFolder, FaFolderAttribute, FaGetlistFolderAttribute, True, AddressOf Me.GetFolderListOneAdd_Callback, Nothing, CYRIBEXInfo, True, True, AddressOf Me.OneSearchFile_Events)

                Me.IntCls_ProgressMsgCount = 0
                Me.Cls_FromMsg.ProgressCount = Me.IntCls_ProgressMsgCount
                If Me.IsStop = False Then
                    If Form1.Cls_DestinationFolderList.Count > 0 Then
                        Using CYRIBEXDataSort As New CYRIBEXSort.CYRIBEXArrayListDataSort
                            CYRIBEXDataSort.List = Form1.Cls_DestinationFolderList
                            CYRIBEXDataSort.ShellSort_ItemStringSort()
                        End Using
                    End If
                End If

            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try

        Return BlnRet
    End Function



	''' <summary>
	''' 抽出先　ファイルリストの取得
	''' </summary>
    Private Function GetDestinationFileList() As Boolean
        ' Must follow GetDestinationFolderList because it walks Cls_DestinationFolderList; if that
        ' list was never created, Count throws and the Catch returns False.
        Dim BlnRet As Boolean = False
        Try

            If Cls_DestinationFileList Is Nothing Then Cls_DestinationFileList = New ArrayList
            Cls_DestinationFileList.Clear()

            Dim FaFolderAttribute As IO.FileAttributes = 0
            Dim FaFileAttribute As IO.FileAttributes = 0
            Dim FaGetlistFolderAttribute As IO.FileAttributes = 0

            For ii As Integer = 0 To Cls_DestinationFolderList.Count - 1
                If Me.IsStop Then Exit For

                Dim Item As CYRIBEX_FileFolder_Item = CType(CType(Cls_DestinationFolderList(ii), CYRIBEXSort.Item_StringSort).Data, CYRIBEX_FileFolder_Item)

                Dim OneFileInfo As New CYRIBEX_FileListOneCallBackInfo
                OneFileInfo.Cls_FolderItemInfo = New CYRIBEX_FileFolder_Item_Info
                With OneFileInfo.Cls_FolderItemInfo
                    .SourcePath = Item.SourcePath.Clone()
                    ' The style is taken from the folder item, which the folder scan set to
                    ' STYLE_DESTINATION, so GetFileListOneAdd_Callback sends these files to
                    ' Cls_DestinationFileList.
                    .Int_SourceStyle = Item.Int_SourceStyle
                    .Int_No = ii
                End With
                ' Destination files get the same extension settings as source files, so both sides
                ' are filtered alike.
                OneFileInfo.Cls_ExName = ClsPub_PgInfo.Cls_DIFF.Cls_ExName

                Me.BlnCls_GetOneFile = False
                Dim Ret_Bool As Boolean = Me.Cls_CYRIBEXFile.GetFileList(Item.FullPath, Nothing, False, FaFolderAttribute, FaFileAttribute, FaGetlistFolderAttribute, AddressOf Me.GetFileListOneAdd_Callback, Nothing, Nothing, Nothing, OneFileInfo, True)
                ' As on the source side, a failed scan returns False with the list incomplete.
                If Ret_Bool = False Then Exit Try
            Next
            ' A stop during the loop returns False with the file list unsorted.
            If Me.IsStop = False Then
                If Cls_DestinationFileList.Count > 0 Then
                    Using CYRIBEXDataSort As New CYRIBEXSort.CYRIBEXArrayListDataSort
                        CYRIBEXDataSort.List = Cls_DestinationFileList
                        CYRIBEXDataSort.ShellSort_ItemStringSort()
                    End Using
                End If
                BlnRet = True
            End If

        Catch ex As Exception
        End Try
        Return BlnRet
    End Function


End Class
