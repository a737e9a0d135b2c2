' Checks and runs a folder copy job configured in ClsPub_PgInfo.Cls_Copy, in either a
' single-source or a multi-source layout. IsCopyStart validates the source and destination folders
' before anything runs. CopyStart then moves through fixed steps: it lists the source folders,
' collects folders and files on a background delegate, copies the files, aligns file times and
' optionally creates folders. During collection, Cls_SourceFolderList and Cls_SourceFileList are
' shared form fields, and an optional list file narrows which files are taken. A stop request is
' checked between steps and inside loops, and the run then ends with a False result.
Option Explicit On
Option Strict Off

Imports Microsoft.Win32
Imports System.Drawing
Imports System.Security.AccessControl
Imports CYRIBEX_Compress_Lib

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 存在するコピー元フォルダーリスト
    ''' </summary>
    ''' <remarks></remarks>
#Region "CopyStart_各種Delegate,など定義"
    ''' <summary>
    ''' Holds the result of CopyStart_GetSourceFile when it runs on the background delegate.
    ''' CopyStart resets it to False before each start and reads it only after IsInvokeEnd reports
    ''' completion.
    ''' </summary>
    Private BlnCls_CopyStartGetSourceFileResult As Boolean = False

    ''' <summary>
    ''' Wraps CopyStart_GetSourceFile as a Sub so it fits the delegate started by BeginInvoke. The
    ''' Boolean result goes back through BlnCls_CopyStartGetSourceFileResult instead of a return
    ''' value.
    ''' </summary>
    Private Sub CopyStart_GetSourceFile_Run(ByVal StrVal_FolderList() As String)
        BlnCls_CopyStartGetSourceFileResult = CopyStart_GetSourceFile(StrVal_FolderList)
    End Sub
#End Region

#Region "コピー処理"

    ''' <summary>
    ''' Returns True only when no check below leaves the Try early. Each failure records an error
    ''' through SetErrMsg. It shows a message box only when IsErrMsgDisp returns True, and the
    ''' result stays False either way. Any exception is swallowed and also gives False.
    ''' </summary>
    Private Function IsCopyStart() As Boolean
        IsCopyStart = False
        Try
            With ClsPub_PgInfo.Cls_Copy
                Select Case .Int_CopySourceStyle
                    Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER
                        ' In the single-source layout, an empty source folder is rejected before
                        ' any destination is examined.
                        If String.IsNullOrEmpty(.Str_CopySourceFolder1) Then
                            SetErrMsg("コピー元フォルダーが見つかりません。", True)
                            If Not IsErrMsgDisp() Then Exit Try
                            Mdl_Msg.CYRIBEXMsgBox("コピー元フォルダーが入力されていません。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Nothing)
                            Exit Try
                        End If
                        Dim BlnCopyOK As Boolean = False
                        Dim StrChkMsg As String = Nothing
                        ' A missing destination object, a null array or an empty array all lead to
                        ' the same "not specified" error.
                        If .Cls_CopySourceOne_DestinationFolders Is Nothing OrElse .Cls_CopySourceOne_DestinationFolders.Str_Folders Is Nothing OrElse .Cls_CopySourceOne_DestinationFolders.Str_Folders.Length = 0 Then
                            SetErrMsg("コピー先フォルダーが見つかりません。", True)
                            StrChkMsg = "コピー先フォルダーが指定されていません。"
                        Else
                            Dim WorkLastFolder As String = Nothing
                            ' When the last source folder should be recreated, its name is
                            ' appended to each destination before the comparisons below.
                            If .Bln_CopySourceOne_CreateLastFolder Then
                                Try
                                    ' The search starts one character before the end, so a
                                    ' trailing separator is skipped. For "C:\Data\Work\" (length
                                    ' 13), the search starts at index 11 and finds the separator
                                    ' at 7, giving "Work\". An exception leaves WorkLastFolder as
                                    ' Nothing, so no suffix is added.
                                    Dim WLoc As Integer = .Str_CopySourceFolder1.LastIndexOf(System.IO.Path.DirectorySeparatorChar, .Str_CopySourceFolder1.Length - 2)
                                    If WLoc <> -1 Then
                                        WorkLastFolder = .Str_CopySourceFolder1.Substring(WLoc + 1)
                                    End If
                                Catch ex As Exception
                                End Try
                                ' Guarantees a leading separator, so "Work\" becomes "\Work\" and
                                ' can be joined directly to a destination that has no trailing
                                ' separator.
                                If Not String.IsNullOrEmpty(WorkLastFolder) AndAlso Not WorkLastFolder.StartsWith(System.IO.Path.DirectorySeparatorChar) Then
                                    WorkLastFolder = System.IO.Path.DirectorySeparatorChar & WorkLastFolder
                                End If
                            End If
                            Dim WkCopySourceFolder1 As String = .Str_CopySourceFolder1.ToUpper
                            ' Only entries that are non-empty and enabled in Bln_Folders are
                            ' checked. The first destination that fails ends the loop with its
                            ' message, even if earlier ones passed.
                            For Apc As Integer = 0 To .Cls_CopySourceOne_DestinationFolders.Str_Folders.Length - 1
                                If Not String.IsNullOrEmpty(.Cls_CopySourceOne_DestinationFolders.Str_Folders(Apc)) AndAlso .Cls_CopySourceOne_DestinationFolders.Bln_Folders(Apc) Then
                                    Dim WorkFolder As String = .Cls_CopySourceOne_DestinationFolders.Str_Folders(Apc).ToUpper
                                    If Not String.IsNullOrEmpty(WorkLastFolder) Then
                                        If WorkFolder.EndsWith(System.IO.Path.DirectorySeparatorChar) Then
                                            ' Drops the suffix's leading separator when the
                                            ' destination already ends with one. For example,
                                            ' "D:\Backup\" plus "\Work\" gives "D:\Backup\Work\"
                                            ' rather than a doubled separator.
                                            WorkFolder = WorkFolder & WorkLastFolder.Substring(1)
                                        Else
                                            WorkFolder = WorkFolder & WorkLastFolder
                                        End If
                                    End If
                                    ' The comparison ignores case because both sides are
                                    ' upper-cased. A trailing-separator difference still counts as
                                    ' different here, and the nesting check below catches that
                                    ' case.
                                    If WorkFolder.ToUpper = .Str_CopySourceFolder1.ToUpper Then
                                        SetErrMsg("コピー元フォルダーとコピー先フォルダーが同じです。", True)
                                        StrChkMsg = "コピー元フォルダーとコピー先フォルダーが同じです。"
                                        Exit For
                                    Else
                                        ' Adding a trailing separator to both paths keeps
                                        ' "C:\DATA2\" from counting as being under "C:\DATA\".
                                        ' Only a real sub-folder such as "C:\DATA\X\" matches the
                                        ' StartsWith test.
                                        WkCopySourceFolder1 = Cls_CYRIBEXFile.AddLastDirectorySeparatorChar(WkCopySourceFolder1)
                                        Dim WkCopyDestinationFolder As String = WorkFolder.ToUpper
                                        WkCopyDestinationFolder = Cls_CYRIBEXFile.AddLastDirectorySeparatorChar(WkCopyDestinationFolder)
                                        If WkCopyDestinationFolder.StartsWith(WkCopySourceFolder1) Then
                                            SetErrMsg("コピー元フォルダーの階層下にコピー先フォルダーが指定されています。", True)
                                            StrChkMsg = "コピー元フォルダーの階層下にコピー先フォルダーが指定されています。"
                                            StrChkMsg &= vbCrLf
                                            StrChkMsg &= "コピー元のフォルダーの階層下以外にコピー先フォルダーを指定してください。"
                                            Exit For
                                        Else
                                            ' Marks that at least one destination is usable. The
                                            ' loop still goes on, so a later bad destination can
                                            ' turn the result into an error.
                                            BlnCopyOK = True
                                        End If
                                    End If
                                End If
                            Next
                        End If
                        ' When no non-empty enabled destination was found and no other error was
                        ' set, the input is treated as having no destination.
                        If Not BlnCopyOK AndAlso String.IsNullOrEmpty(StrChkMsg) Then
                            SetErrMsg("コピー先フォルダーが見つかりません。", True)
                            StrChkMsg = "コピー先フォルダーが指定されていません。"
                        End If
                        If Not String.IsNullOrEmpty(StrChkMsg) Then
                            ' When IsErrMsgDisp returns False, the message box is skipped but the
                            ' result is still a failure.
                            If Not IsErrMsgDisp() Then Exit Try
                            Mdl_Msg.CYRIBEXMsgBox(StrChkMsg, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Nothing)
                            Exit Try
                        End If
                    ' In the multi-source layout the single destination is checked against every
                    ' enabled source. Each source can add its own last folder name to that
                    ' destination.
                    Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ANY_FOLDER
                        If String.IsNullOrEmpty(.Str_CopySourceAny_DestinationFolder) Then
                            SetErrMsg("コピー先フォルダーが見つかりません。", True)
                            If Not IsErrMsgDisp() Then Exit Try
                            Mdl_Msg.CYRIBEXMsgBox("コピー先フォルダーが入力されていません。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Nothing)
                            Exit Try
                        End If
                        Dim BlnCopyOK As Boolean = False
                        Dim StrChkMsg As String = Nothing
                        If .Cls_CopySourceFolders Is Nothing OrElse .Cls_CopySourceFolders.Str_Folders Is Nothing OrElse .Cls_CopySourceFolders.Str_Folders.Length = 0 Then
                            SetErrMsg("コピー元フォルダーが見つかりません。", True)
                            StrChkMsg = "コピー元フォルダーが指定されていません。"
                        Else
                            For FolderPc As Integer = 0 To .Cls_CopySourceFolders.Str_Folders.Length - 1
                                If Not String.IsNullOrEmpty(.Cls_CopySourceFolders.Str_Folders(FolderPc)) AndAlso .Cls_CopySourceFolders.Bln_Folders(FolderPc) Then
                                    Dim WorkLastFolder As String = Nothing
                                    If .Bln_CopySourceAny_CreateLastFolder Then
                                        Try
                                            ' Uses the same last-folder extraction as the
                                            ' single-source branch, applied to the current source.
                                            ' "E:\Src\Photos" gives "\Photos".
                                            Dim WLoc As Integer = .Cls_CopySourceFolders.Str_Folders(FolderPc).LastIndexOf(System.IO.Path.DirectorySeparatorChar, .Cls_CopySourceFolders.Str_Folders(FolderPc).Length - 2)
                                            If WLoc <> -1 Then
                                                WorkLastFolder = .Cls_CopySourceFolders.Str_Folders(FolderPc).Substring(WLoc + 1)
                                            End If
                                        Catch ex As Exception
                                        End Try
                                        If Not String.IsNullOrEmpty(WorkLastFolder) AndAlso Not WorkLastFolder.StartsWith(System.IO.Path.DirectorySeparatorChar) Then
                                            WorkLastFolder = System.IO.Path.DirectorySeparatorChar & WorkLastFolder
                                        End If
                                    End If
                                    ' Each source starts again from the shared destination, so
                                    ' suffixes from earlier sources do not build up.
                                    Dim WorkFolder As String = .Str_CopySourceAny_DestinationFolder
                                    If Not String.IsNullOrEmpty(WorkLastFolder) Then
                                        If WorkFolder.EndsWith(System.IO.Path.DirectorySeparatorChar) Then
                                            WorkFolder = WorkFolder & WorkLastFolder.Substring(1)
                                        Else
                                            WorkFolder = WorkFolder & WorkLastFolder
                                        End If
                                    End If
                                    WorkFolder = WorkFolder.ToUpper
                                    If .Cls_CopySourceFolders.Str_Folders(FolderPc).ToUpper = WorkFolder Then
                                        SetErrMsg("コピー元フォルダーとコピー先フォルダーが同じです。", True)
                                        StrChkMsg = "コピー元フォルダーとコピー先フォルダーが同じです。"
                                        Exit For
                                    Else
                                        Dim WkCopyDestinationFolder As String = WorkFolder
                                        WkCopyDestinationFolder = Cls_CYRIBEXFile.AddLastDirectorySeparatorChar(WkCopyDestinationFolder)
                                        Dim WkCopySourceFolder As String = .Cls_CopySourceFolders.Str_Folders(FolderPc).ToUpper
                                        WkCopySourceFolder = Cls_CYRIBEXFile.AddLastDirectorySeparatorChar(WkCopySourceFolder)
                                        ' Both sides are upper-cased and end with a separator. A
                                        ' destination inside the current source, such as
                                        ' "E:\SRC\PHOTOS\OUT\" under "E:\SRC\PHOTOS\", is
                                        ' rejected.
                                        If WkCopyDestinationFolder.StartsWith(WkCopySourceFolder) Then
                                            SetErrMsg("コピー元フォルダーの階層下にコピー先フォルダーが指定されています。", True)
                                            StrChkMsg = "コピー元フォルダーの階層下にコピー先フォルダーが指定されています。"
                                            StrChkMsg &= vbCrLf
                                            StrChkMsg &= "コピー元のフォルダーの階層下以外にコピー先フォルダーを指定してください。"
                                            Exit For
                                        Else
                                            BlnCopyOK = True
                                        End If
                                    End If
                                End If
                            Next
                        End If
                        ' If no enabled non-empty source was found, the run fails with the "source
                        ' not specified" message.
                        If Not BlnCopyOK AndAlso String.IsNullOrEmpty(StrChkMsg) Then
                            SetErrMsg("コピー元フォルダーが指定されていません。", True)
                            StrChkMsg = "コピー元フォルダーが指定されていません。"
                        End If
                        If Not String.IsNullOrEmpty(StrChkMsg) Then
                            If Not IsErrMsgDisp() Then Exit Try
                            Mdl_Msg.CYRIBEXMsgBox(StrChkMsg, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Nothing)
                            Exit Try
                        End If
                End Select
            End With
            ' Reached only when no check left the Try. A copy style that matches neither Case
            ' passes without any checks.
            IsCopyStart = True
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Runs steps 0 to 4 in order, and the step counter starts at 0. Reaching the Case Else step is
    ''' the only way to return True. A failing step or a stop request leaves the result False.
    ''' StrList carries the folders found in step 0 into step 1.
    ''' </summary>
    Private Function CopyStart() As Boolean
        CopyStart = False
        Try
            Dim CopyStartProcessStepStyle As Integer
            Dim StrList() As String = Nothing
            Do
                ' Progress display is reset at the start of every step, so each phase counts from
                ' zero.
                IntCls_ProgressMsgCount = 0
                Cls_FromMsg.ProgressCount = IntCls_ProgressMsgCount
                Cls_FromMsg.SetProgressCountClear()
                Cls_FromMsg.ProgressVisible = True
                Select Case CopyStartProcessStepStyle
                    Case 0
                        StrList = CopyStart_GetSourceFolder()
                        ' Nothing means no configured source folder passed the checks in
                        ' CopyStart_GetSourceFolder.
                        If StrList Is Nothing Then
                            SetErrMsg("コピー元フォルダーが存在しません。", True)
                            Exit Try
                        End If
                    Case 1
                        BlnCls_CopyStartGetSourceFileResult = False
                        ' Collection runs on a delegate via BeginInvoke. The UI thread keeps
                        ' pumping messages with DoEvents until IsInvokeEnd reports the call
                        ' finished, and only then reads the shared result field.
                        Cls_CopyStartGetSourceFile_Delegate = New CopyStart_GetSourceFile_Delegate(AddressOf CopyStart_GetSourceFile_Run)
                        Cls_CopyStartGetSourceFile_IAsyncResult = Cls_CopyStartGetSourceFile_Delegate.BeginInvoke(StrList, Nothing, Nothing)
                        Do
                            Application.DoEvents()
                        Loop Until IsInvokeEnd(Cls_CopyStartGetSourceFile_IAsyncResult, Cls_CopyStartGetSourceFile_Delegate, Nothing)
                        If Not BlnCls_CopyStartGetSourceFileResult Then Exit Try
                    ' Copying depends on the source lists that step 1 filled.
                    Case 2
                        If Not CopyStart_FileCopy() Then Exit Try
                    Case 3
                        'すべてのコピーファイルの日時を一致させる
                        SetFileTime_AllCopyFile()
                    Case 4
                        ' Folder creation runs unless the NotCreateFolder flag of the active
                        ' layout is set. An unmatched layout leaves the flag False, so creation
                        ' runs.
                        Dim Bln_NotCreateFolder As Boolean = False
                        With ClsPub_PgInfo.Cls_Copy
                            Select Case .Int_CopySourceStyle
                                Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER
                                    Bln_NotCreateFolder = .Bln_CopySourceOne_NotCreateFolder
                                Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ANY_FOLDER
                                    Bln_NotCreateFolder = .Bln_CopySourceAny_NotCreateFolder
                            End Select
                        End With
                        If Not Bln_NotCreateFolder Then
                            If Not CopyStart_CreateFolder() Then Exit Try
                        End If
                    Case Else
                        CopyStart = True
                        Exit Try
                End Select
                ' The stop check comes after each step, so a step already underway finishes before
                ' the run ends with False.
                If IsStop() Then Exit Do
                CopyStartProcessStepStyle += 1
            Loop
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' コピー元のフォルダーリストを取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CopyStart_GetSourceFolder() As String()
        ' Starts as Nothing and stays Nothing if no entry passes the checks. CopyStart treats that
        ' as a failure.
        Dim StrFolderList() As String = Nothing
        Dim Cls_List As System.Collections.ArrayList = Nothing
        Try
            Using ClsFile As New CYRIBEXFile
                Cls_List = New System.Collections.ArrayList
                Select Case ClsPub_PgInfo.Cls_Copy.Int_CopySourceStyle
                    ' Single-source layout gives one candidate. Multi-source layout gives one
                    ' candidate per entry enabled in Bln_Folders.
                    Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER
                        Dim ItemInfo As New CYRIBEX_FileFolder_Item_Info
                        ItemInfo.Int_SourceStyle = CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE
                        ItemInfo.SourcePath = ClsPub_PgInfo.Cls_Copy.Str_CopySourceFolder1
                        ItemInfo.Int_No = 0
                        Cls_List.Add(ItemInfo)
                    Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ANY_FOLDER
                        For FolderPc As Integer = 0 To ClsPub_PgInfo.Cls_Copy.Cls_CopySourceFolders.Str_Folders.Length - 1
                            If ClsPub_PgInfo.Cls_Copy.Cls_CopySourceFolders.Bln_Folders(FolderPc) Then
                                Dim ItemInfo As New CYRIBEX_FileFolder_Item_Info
                                ItemInfo.Int_SourceStyle = CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE
                                ItemInfo.SourcePath = ClsPub_PgInfo.Cls_Copy.Cls_CopySourceFolders.Str_Folders(FolderPc)
                                ItemInfo.Int_No = 1
                                Cls_List.Add(ItemInfo)
                            End If
                        Next
                End Select
                If Cls_List.Count <> 0 Then
                    For ListPc As Integer = 0 To Cls_List.Count - 1
                        ' A stop request leaves the loop early, and whatever array has been built
                        ' so far, possibly Nothing, is still returned.
                        If IsStop() Then Exit Try
                        Dim StrPath As String = CType(Cls_List(ListPc), CYRIBEX_FileFolder_Item_Info).SourcePath
                        ' A path is kept only if IsNotConnectFolder is False and ClsFile.IsFolder
                        ' confirms it. Surviving paths keep their configured order.
                        If Not IsNotConnectFolder(StrPath) AndAlso ClsFile.IsFolder(StrPath) Then
                            ' StrFolderList starts as Nothing, so PreserveAddIndex has to provide
                            ' a valid slot before the assignment.
                            Dim AddIndex As Integer = PreserveAddIndex(StrFolderList)
                            StrFolderList(AddIndex) = StrPath
                        End If
                    Next
                End If
            End Using
        Catch ex As Exception
        Finally
            ' The temporary candidate list is cleared in Finally, so it is released even when an
            ' exception was swallowed.
            If Cls_List IsNot Nothing Then
                Cls_List.Clear()
                Cls_List = Nothing
            End If
        End Try
        Return StrFolderList
    End Function

    ''' <summary>
    ''' Works in two phases. It first walks each source folder with GetFolderList, then calls
    ''' GetFileList on every entry of Cls_SourceFolderList. Both shared lists are cleared first, so
    ''' a rerun starts empty. It returns True only after every folder has been processed without a
    ''' stop or a failed call.
    ''' </summary>
    Private Function CopyStart_GetSourceFile(ByVal StrVal_FolderList() As String) As Boolean
        CopyStart_GetSourceFile = False
        Dim Cls_CopyList As System.Collections.ArrayList = Nothing
        Try
            Dim FileAttr1 As System.IO.FileAttributes = 0
            Dim FileAttr2 As System.IO.FileAttributes = 0
            Dim FileAttr3 As System.IO.FileAttributes = 0
            If Cls_SourceFolderList Is Nothing Then
                Cls_SourceFolderList = New System.Collections.ArrayList
            End If
            Cls_SourceFolderList.Clear()
            If Cls_SourceFileList Is Nothing Then
                Cls_SourceFileList = New System.Collections.ArrayList
            End If
            Cls_SourceFileList.Clear()
            Try
                Dim BlnSubFolder As Boolean = False
                Dim Int_TargetStyle As Cls_Main.CYRIBEX_COPY_TARGET_STYLE = Cls_Main.CYRIBEX_COPY_TARGET_STYLE.STYLE_LIST_COPY
                ' Sub-folder recursion and the target style come from whichever layout is active.
                ' An unmatched layout keeps no recursion and STYLE_LIST_COPY.
                Select Case ClsPub_PgInfo.Cls_Copy.Int_CopySourceStyle
                    Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER
                        BlnSubFolder = ClsPub_PgInfo.Cls_Copy.Bln_CopySourceSubFolder1
                        Int_TargetStyle = ClsPub_PgInfo.Cls_Copy.Int_CopySourceOne_TargetStyle
                    Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ANY_FOLDER
                        BlnSubFolder = ClsPub_PgInfo.Cls_Copy.Bln_CopySourceFoldersSub
                        Int_TargetStyle = ClsPub_PgInfo.Cls_Copy.Int_CopySourceAny_TargetStyle
                End Select
                IntCls_GetFolderCounter = 0
                For FolderPc As Integer = 0 To StrVal_FolderList.Length - 1
                    If IsStop() Then Exit Try
                    Dim ItemInfo As New CYRIBEX_FileFolder_Item_Info
                    ItemInfo.SourcePath = CStr(StrVal_FolderList(FolderPc).Clone)
                    ItemInfo.Int_SourceStyle = CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE
                    ItemInfo.Int_No = FolderPc
                    BlnCls_GetOneFolder = False
                    ' These Cls_CYRIBEXFile settings are reset for every source folder, because
                    ' the GetFolderList call reads them.
                    Cls_CYRIBEXFile.SetSubFolderCheckCount = False
                    Cls_CYRIBEXFile.SubFolderCheckCount = 0
                    ' Uses non-short-circuit Or, so both operands are evaluated. The settings in
                    ' the first branch apply when BlnPub_SampleProgram is False or the two dates
                    ' differ.
                    If Not Mdl_ProgramRegKeyCheck.BlnPub_SampleProgram Or Mdl_ProgramRegKeyCheck.DatePub_RegkeyDate <> Mdl_ProgramRegKeyCheck.DatePub_OkProgramDate Then
                        Cls_CYRIBEXFile.SetSubFolderCheckCount = True
                        Cls_CYRIBEXFile.GetFolderList_SubFolderClassNoCheck = True
                        Cls_CYRIBEXFile.SubFolderCheckCount = 0
                    Else
                        Cls_CYRIBEXFile.GetFolderList_SubFolderClassNoCheck = False
                    End If
                    ' This block comes after the one above, so when sub-folders are off its
                    ' values, including SubFolderCheckCount = -1, always win.
                    If Not BlnSubFolder Then
                        Cls_CYRIBEXFile.SetSubFolderCheckCount = True
                        Cls_CYRIBEXFile.GetFolderList_SubFolderClassNoCheck = True
                        Cls_CYRIBEXFile.SubFolderCheckCount = -1
                    End If
                    ' A False result from GetFolderList ends collection and the method returns
                    ' False.
                    If Not Cls_CYRIBEXFile.GetFolderList(StrVal_FolderList(FolderPc), BlnSubFolder, FileAttr1, FileAttr2, True, New CYRIBEXFile.FileListEventHandler(AddressOf GetFolderListOneAdd_Callback), Nothing, ItemInfo, True, True, New CYRIBEXFile.FileListEventHandler(AddressOf OneSearchFile_Events)) Then Exit Try
                Next
                IntCls_ProgressMsgCount = 0
                Cls_FromMsg.ProgressCount = IntCls_ProgressMsgCount
                ' Unless a stop has been requested, the optional copy list is loaded before file
                ' collection. If loading fails, the method returns False without scanning any
                ' files.
                If Not IsStop() AndAlso CopyStart_GetCopyList(Cls_CopyList) AndAlso Not IsStop() Then
                    IntCls_GetFileCounter = 0
                    For ListPc As Integer = 0 To Cls_SourceFolderList.Count - 1
                        IntCls_ProgressMsgCount = 0
                        Cls_FromMsg.ProgressCount = IntCls_ProgressMsgCount
                        Cls_FromMsg.SetProgressCountClear()
                        If IsStop() Then Exit Try
                        ' Each entry must be an Item_StringSort whose Data is a
                        ' CYRIBEX_FileFolder_Item; otherwise the cast throws and the method
                        ' returns False.
                        Dim FolderItem As CYRIBEX_FileFolder_Item = CType(CType(Cls_SourceFolderList(ListPc), CYRIBEXSort.Item_StringSort).Data, CYRIBEX_FileFolder_Item)
                        Dim CallBackInfo As New CYRIBEX_FileListOneCallBackInfo With {.Cls_FolderItemInfo = New CYRIBEX_FileFolder_Item_Info}
                        With CallBackInfo.Cls_FolderItemInfo
                            .SourcePath = CStr(FolderItem.SourcePath.Clone)
                            .Int_SourceStyle = CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE
                            .Int_No = ListPc
                        End With
                        CallBackInfo.Cls_ExName = ClsPub_PgInfo.Cls_Copy.Cls_ExName
                        CallBackInfo.Cls_Condition = ClsPub_PgInfo.Cls_Copy.Cls_Condition
                        ' Each folder's callback info gets a shallow ArrayList clone of the
                        ' upper-cased list lines. An empty list becomes Nothing, so that folder's
                        ' file collection gets no list.
                        If Cls_CopyList IsNot Nothing AndAlso Cls_CopyList.Count > 0 Then
                            If CallBackInfo.Cls_GetFileList Is Nothing Then
                                CallBackInfo.Cls_GetFileList = New System.Collections.ArrayList
                            End If
                            CallBackInfo.Cls_GetFileList = CType(Cls_CopyList.Clone, System.Collections.ArrayList)
                        Else
                            CallBackInfo.Cls_GetFileList = Nothing
                        End If
                        CallBackInfo.Int_GetFileListTargetStyle = Int_TargetStyle
                        BlnCls_GetOneFile = False
                        ' Collects the files of this one folder, since the sub-folder flag is
                        ' False. Recursion already happened through the folder list. A False
                        ' result aborts the method.
                        If Not Cls_CYRIBEXFile.GetFileList(FolderItem.FullPath, Nothing, False, FileAttr1, FileAttr2, FileAttr3, New CYRIBEXFile.FileListEventHandler(AddressOf GetFileListOneAdd_Callback), Nothing, Nothing, Nothing, CallBackInfo, True) Then Exit Try
                        ' Clears the callback info's references after each folder, so the
                        ' per-folder list clone is not kept.
                        CallBackInfo.Cls_Condition = Nothing
                        CallBackInfo.Cls_ExName = Nothing
                        CallBackInfo.Cls_FolderItemInfo = Nothing
                        If CallBackInfo.Cls_GetFileList IsNot Nothing Then
                            CallBackInfo.Cls_GetFileList.Clear()
                            CallBackInfo.Cls_GetFileList = Nothing
                        End If
                        CallBackInfo = Nothing
                    Next
                    CopyStart_GetSourceFile = True
                End If
            Catch ex As Exception
            End Try
        Catch ex As Exception
        Finally
            ' The copy list is released in Finally, whatever the outcome.
            If Cls_CopyList IsNot Nothing Then
                Cls_CopyList.Clear()
                Cls_CopyList = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Fills the caller's list ByRef, creating it if needed and clearing it first. It returns True
    ''' whenever no exception occurs, including when no list file applies. In that case the list is
    ''' left empty.
    ''' </summary>
    Private Function CopyStart_GetCopyList(ByRef ClsRef_List As System.Collections.ArrayList) As Boolean
        CopyStart_GetCopyList = False
        Try
            If ClsRef_List Is Nothing Then
                ClsRef_List = New System.Collections.ArrayList
            End If
            ClsRef_List.Clear()
            Dim StrListFile As String = Nothing
            Select Case ClsPub_PgInfo.Cls_Copy.Int_CopySourceStyle
                Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER
                    ' Only STYLE_LIST reads a list file. Other object styles leave StrListFile
                    ' empty and the list stays empty.
                    If ClsPub_PgInfo.Cls_Copy.Int_CopySourceOne_CopyObject <> Cls_Main.CYRIBEX_COPY_OBJECT_STYLE.STYLE_LIST Then Exit Select
                    StrListFile = ClsPub_PgInfo.Cls_Copy.Str_CopySourceOne_CopyList
                Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ANY_FOLDER
                    If ClsPub_PgInfo.Cls_Copy.Int_CopySourceAny_CopyObject <> Cls_Main.CYRIBEX_COPY_OBJECT_STYLE.STYLE_LIST Then Exit Select
                    StrListFile = ClsPub_PgInfo.Cls_Copy.Str_CopySourceAny_CopyList
            End Select
            If Not String.IsNullOrEmpty(StrListFile) AndAlso Cls_CYRIBEXFile.IsFile(StrListFile) Then
                ' The configured encoding is used unless the file has a byte order mark. Passing
                ' True lets the StreamReader switch to the encoding the mark indicates.
                Using ListReader As New System.IO.StreamReader(StrListFile, ClsPub_PgInfo.Cls_Copy.Enc_ListEncodeing, True)
                    Do
                        Dim StrLine As String = ListReader.ReadLine()
                        ' A stop request ends reading early, but the method still returns True
                        ' with the lines read so far. The caller checks IsStop again afterwards.
                        If StrLine Is Nothing OrElse IsStop() Then Exit Do
                        If Not String.IsNullOrEmpty(StrLine) Then
                            Try
                                ' Double quotes are removed and the line is upper-cased. For
                                ' example, "C:\a.txt" in quotes becomes C:\A.TXT. A line made only
                                ' of quotes becomes empty and is skipped.
                                StrLine = StrLine.Replace("""", "")
                                If Not String.IsNullOrEmpty(StrLine) Then
                                    ClsRef_List.Add(StrLine.ToUpper)
                                End If
                            Catch ex As Exception
                            End Try
                        End If
                    Loop
                End Using
            End If
            ' A missing or unreadable list path is not an error: the result is True with an empty
            ' list.
            CopyStart_GetCopyList = True
        Catch ex As Exception
        End Try
    End Function

#End Region

End Class
