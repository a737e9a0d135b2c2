' Moves the copy settings (pattern 2) and the mirror settings (pattern 3) between ClsPub_PgInfo
' and the form's controls, in the direction picked by a Boolean: True loads the stored values into
' the controls, any other value reads the controls back into storage. Folder lists are kept in
' storage as three parallel arrays: Str_Folders, Bln_Folders and Str_Account_Folders.
' ReDimCYRIBEXPgInfo_FolderInfo sizes or clears those arrays, and
' Convert_PgInfoFolderInfo_To_PG_LIST_ITEM turns one array slot into a CYRIBEX_PG_LIST_ITEM for a
' list control. The open, browse, add and delete click handlers are shared by several buttons, and
' each one reads its target controls from the CYRIBEX_PG_CTRL held in the button's Tag. Before
' every programmatic SetItemChecked in this file, the form field BlnCls_CheckedListBoxCheckFlag is
' set to True.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " SetControl_Mode02 "
    ' ========================================================================================
    '   機能：稼働条件／パターン２の設定を設定します。
    '  履歴：2012.01.07  ADD
    ' ----------------------------------------------------------------------------------------
    Private Sub SetControl_Mode02(ByVal BlnVal_Set As Boolean)
        ' BlnVal_Flag is always True, so "Case BlnVal_Flag" picks the branch that loads the
        ' controls when the caller passes True, and Case Else picks the read-back branch when the
        ' caller passes False.
        Dim BlnVal_Flag As Boolean = True

        ' A Cls_Main instance is created only in the read-back branch, where UnionAccount is
        ' needed, and the Finally block drops the reference.
        Dim Cls_Fctn As Cls_Main = Nothing

        ' The Catch is empty, so an exception partway through stops the transfer quietly and keeps
        ' every assignment made before it.
        Try
            Select Case BlnVal_Set
                Case BlnVal_Flag   ' Set画面へ
                    With ClsPub_PgInfo.Cls_Copy
                        ' 比較フォルダスタイル
                        Select Case .Int_CopySourceStyle
                            ' If Int_CopySourceStyle matches neither style, this code changes
                            ' neither radio button and whichever one was checked before stays
                            ' checked.
                            Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER '   0 単一フォルダから複数フォルダに
                                RB_Mode02_F_01.Checked = True
                            Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ANY_FOLDER '   1 任意フォルダからフォルダに
                                RB_Mode02_F_02.Checked = True
                        End Select
                        ' コピー元フォルダ１
                        Txt_Mode02_01_01.Text = .Str_CopySourceFolder1
                        ' The SelectedIndex assignments that follow use the stored integers
                        ' directly; a value outside a combo's item range (other than -1) throws,
                        ' and the rest of the load is then skipped through the Catch.
                        Chk_Mode02_01_01.Checked = .Bln_CopySourceSubFolder1
                        ' 上書きスタイル
                        Cmb_Mode02_01_02.SelectedIndex = .Int_CopySourceOverWriteStyle
                        ' コピー対象
                        Cmb_Mode02_01_05.SelectedIndex = .Int_CopySourceOne_CopyObject
                        ' コピーリスト
                        Txt_Mode02_01_02.Text = .Str_CopySourceOne_CopyList
                        ' ターゲットフォルダ スタイル
                        Cmb_Mode02_01_03.SelectedIndex = .Int_CopySourceOne_TargetStyle
                        ' コピー先フォルダ
                        CLB_Mode02_01_04.Items.Clear()
                        ' Both the folder-info object and its Str_Folders array are checked for
                        ' Nothing; if either one is missing, the list stays empty after Clear.
                        If Not .Cls_CopySourceOne_DestinationFolders Is Nothing Then
                            If Not .Cls_CopySourceOne_DestinationFolders.Str_Folders Is Nothing Then
                                For ii As Integer = 0 To .Cls_CopySourceOne_DestinationFolders.Str_Folders.Length - 1
                                    Dim Rec_Item As CYRIBEX_PG_LIST_ITEM = Nothing
                                    ' The conversion reads index ii from Str_Folders and
                                    ' Bln_Folders. If Bln_Folders is shorter, the conversion fails
                                    ' inside its own Catch and Rec_Item stays Nothing, and
                                    ' Items.Add(Nothing) then throws and ends this load.
                                    Convert_PgInfoFolderInfo_To_PG_LIST_ITEM(.Cls_CopySourceOne_DestinationFolders, ii, Rec_Item)
                                    Dim IntVal_AddNo As Integer = CLB_Mode02_01_04.Items.Add(Rec_Item)
                                    ' The flag is set to True right before each programmatic check
                                    ' change, here and in Btn_Add_Click.
                                    BlnCls_CheckedListBoxCheckFlag = True
                                    ' Items.Add returns the index of the new entry, so the stored
                                    ' check state is applied to the item that was just added.
                                    CLB_Mode02_01_04.SetItemChecked(IntVal_AddNo, Rec_Item.Bln_Checked)
                                Next ii
                            End If
                        End If
                        ' 上記リストの中に、データー入力時のルートフォルダーが存在する場合は、
                        ' フォルダ生成オプションを無効にする
                        Chk_Mode02_01_04.Checked = .Bln_CopySourceOne_NotCreateFolder
                        ' フォルダ生成オプションを無効にした場合、無効と成ったフォルダにデーターがある場合
                        Chk_Mode02_01_05.Checked = .Bln_CopySourceOne_NotFileCreateFolder
                        ' 最後のフォルダ層をコピー先に生成する
                        Chk_Mode02_01_06.Checked = .Bln_CopySourceOne_CreateLastFolder

                        ' コピー先フォルダリスト
                        CLB_Mode02_02_01.Items.Clear()
                        ' This is the same load as the one-folder destination list, applied to the
                        ' list used by the any-folder style.
                        If Not .Cls_CopySourceFolders Is Nothing Then
                            If Not .Cls_CopySourceFolders.Str_Folders Is Nothing Then
                                For ii As Integer = 0 To .Cls_CopySourceFolders.Str_Folders.Length - 1
                                    Dim Rec_Item As CYRIBEX_PG_LIST_ITEM = Nothing
                                    Convert_PgInfoFolderInfo_To_PG_LIST_ITEM(.Cls_CopySourceFolders, ii, Rec_Item)
                                    Dim IntVal_AddNo As Integer = CLB_Mode02_02_01.Items.Add(Rec_Item)
                                    BlnCls_CheckedListBoxCheckFlag = True
                                    CLB_Mode02_02_01.SetItemChecked(IntVal_AddNo, Rec_Item.Bln_Checked)
                                Next ii
                            End If
                        End If
                        ' 再帰スタイル
                        Chk_Mode02_02_01.Checked = .Bln_CopySourceFoldersSub
                        ' コピー対象
                        Cmb_Mode02_02_05.SelectedIndex = .Int_CopySourceAny_CopyObject
                        ' コピーリスト
                        Txt_Mode02_02_02.Text = .Str_CopySourceAny_CopyList
                        ' ターゲット フォルダ・スタイル
                        Cmb_Mode02_02_02.SelectedIndex = .Int_CopySourceAny_TargetStyle
                        ' 個別指定フォルダ
                        Txt_Mode02_02_03.Text = .Str_CopySourceAny_DestinationFolder
                        ' 上書きスタイル
                        Cmb_Mode02_02_03.SelectedIndex = .Int_CopySourceAnyOverWriteStyle
                        ' フォルダ不生成オプション
                        Chk_Mode02_02_03.Checked = .Bln_CopySourceAny_NotCreateFolder
                        ' フォルダ生成失敗オプション
                        Chk_Mode02_02_04.Checked = .Bln_CopySourceAny_NotFileCreateFolder
                        ' 最終フォルダの生成オプション
                        Chk_Mode02_02_05.Checked = .Bln_CopySourceAny_CreateLastFolder
                    End With

                    ' コントロール制御
                    RB_Mode02_F_CheckedChanged_Sub()
                    ' With the radio-button call just above, these refresh helpers run only after
                    ' every control has been filled, so each one sees the loaded values rather
                    ' than the previous ones.
                    Cmb_Mode02_01_05_SelectedIndexChanged_Sub()
                    Chk_Mode02_02_03_CheckedChanged_Sub()
                    Cmb_Mode02_02_05_SelectedIndexChanged_Sub()
                    Chk_Mode02_01_04_CheckedChanged_Sub()

                ' Every value other than True reaches this branch, which writes the control values
                ' back into ClsPub_PgInfo.Cls_Copy.
                Case Else   ' Get画面へ
                    ' This instance is used only for the UnionAccount calls while the two folder
                    ' lists are rebuilt.
                    Cls_Fctn = New Cls_Main()

                    With ClsPub_PgInfo.Cls_Copy
                        ' 比較フォルダスタイル
                        Select Case RB_Mode02_F_01.Checked
                            ' When the first radio button is not checked, STYLE_ANY_FOLDER is
                            ' stored, even if neither button is checked.
                            Case BlnVal_Flag
                                ' 単一フォルダから複数フォルダに
                                .Int_CopySourceStyle = Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER   '   0 単一フォルダから複数フォルダに
                            Case Else
                                ' 任意フォルダからフォルダに
                                .Int_CopySourceStyle = Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ANY_FOLDER   '   1 任意フォルダからフォルダに
                        End Select
                        ' コピー元フォルダ１
                        .Str_CopySourceFolder1 = Txt_Mode02_01_01.Text
                        .Bln_CopySourceSubFolder1 = Chk_Mode02_01_01.Checked
                        ' 上書きスタイル
                        .Int_CopySourceOverWriteStyle = Cmb_Mode02_01_02.SelectedIndex
                        ' SelectedIndex is -1 when nothing is selected; the CType lets -1 be
                        ' compared with the enum. For example, an unselected combo stores
                        ' STYLE_CHECK instead of -1.
                        If .Int_CopySourceOverWriteStyle = CType(-1, Cls_Main.CYRIBEX_COPY_OVERWRITE_STYLE) Then
                            .Int_CopySourceOverWriteStyle = Cls_Main.CYRIBEX_COPY_OVERWRITE_STYLE.STYLE_CHECK
                        End If
                        ' コピー対象
                        .Int_CopySourceOne_CopyObject = Cmb_Mode02_01_05.SelectedIndex
                        ' コピーリスト
                        .Str_CopySourceOne_CopyList = Txt_Mode02_01_02.Text
                        ' ターゲットフォルダ スタイル
                        .Int_CopySourceOne_TargetStyle = Cmb_Mode02_01_03.SelectedIndex
                        ' With no selection, the target style falls back to STYLE_LIST_COPY. The
                        ' copy-object index two lines above has no such fallback and is stored as
                        ' -1 when nothing is selected.
                        If .Int_CopySourceOne_TargetStyle = CType(-1, Cls_Main.CYRIBEX_COPY_TARGET_STYLE) Then
                            .Int_CopySourceOne_TargetStyle = Cls_Main.CYRIBEX_COPY_TARGET_STYLE.STYLE_LIST_COPY
                        End If
                        ' コピー先フォルダ
                        If .Cls_CopySourceOne_DestinationFolders Is Nothing Then
                            ' The object is created when missing so that the resize helper below
                            ' always has an object to work on.
                            .Cls_CopySourceOne_DestinationFolders = New Cls_Main.CYRIBEXPgInfo_FolderInfo()
                        End If
                        ' All three arrays are cleared to Nothing first, so an empty list leaves
                        ' them Nothing rather than zero-length. A list of 3 items is then resized
                        ' with upper bound 2, which gives three slots in each array.
                        ReDimCYRIBEXPgInfo_FolderInfo(.Cls_CopySourceOne_DestinationFolders, -1)
                        If CLB_Mode02_01_04.Items.Count > 0 Then
                            ' 項目があればフォルダーが設定されていると判断する
                            ReDimCYRIBEXPgInfo_FolderInfo(.Cls_CopySourceOne_DestinationFolders, CLB_Mode02_01_04.Items.Count - 1)
                            ' Slot ii in each parallel array takes its value from list item ii, so
                            ' the stored order follows the list order.
                            For ii As Integer = 0 To CLB_Mode02_01_04.Items.Count - 1
                                Dim Rec_Folder As CYRIBEX_PG_LIST_ITEM = DirectCast(CLB_Mode02_01_04.Items(ii), CYRIBEX_PG_LIST_ITEM)
                                .Cls_CopySourceOne_DestinationFolders.Str_Folders(ii) = Rec_Folder.Str_FullPath
                                ' GetItemCheckState returns a CheckState, and CBool maps Unchecked
                                ' (0) to False and both Checked (1) and Indeterminate (2) to True.
                                Dim Bln_CheckedVal As Boolean = CBool(CLB_Mode02_01_04.GetItemCheckState(ii))
                                ' After the path and check flag, UnionAccount is handed account
                                ' slot ii (freshly cleared by the resize), the item's user name
                                ' and password, and the path just stored.
                                .Cls_CopySourceOne_DestinationFolders.Bln_Folders(ii) = Bln_CheckedVal
                                ' アカウント情報の結合
                                Cls_Fctn.UnionAccount(.Cls_CopySourceOne_DestinationFolders.Str_Account_Folders(ii), _
                                                      Rec_Folder.Str_UserName, _
                                                      Rec_Folder.Str_PassWord, _
                                                      .Cls_CopySourceOne_DestinationFolders.Str_Folders(ii))
                            Next ii
                        End If
                        ' 上記リストの中に、データー入力時のルートフォルダーが存在する場合は、
                        ' フォルダ生成オプションを無効にする
                        .Bln_CopySourceOne_NotCreateFolder = Chk_Mode02_01_04.Checked
                        ' フォルダ生成オプションを無効にした場合、無効と成ったフォルダにデーターがある場合
                        .Bln_CopySourceOne_NotFileCreateFolder = Chk_Mode02_01_05.Checked
                        ' 最後のフォルダ層をコピー先に生成する
                        .Bln_CopySourceOne_CreateLastFolder = Chk_Mode02_01_06.Checked

                        ' コピー先フォルダリスト
                        If .Cls_CopySourceFolders Is Nothing Then
                            ' This is the same create-if-missing step, for the any-folder source
                            ' list.
                            .Cls_CopySourceFolders = New Cls_Main.CYRIBEXPgInfo_FolderInfo()
                        End If
                        ' The clear-then-resize order matches the one-folder list, so an empty
                        ' list again leaves all three arrays as Nothing.
                        ReDimCYRIBEXPgInfo_FolderInfo(.Cls_CopySourceFolders, -1)
                        If CLB_Mode02_02_01.Items.Count > 0 Then
                            ' 項目があればフォルダーが設定されていると判断する
                            ReDimCYRIBEXPgInfo_FolderInfo(.Cls_CopySourceFolders, CLB_Mode02_02_01.Items.Count - 1)
                            ' Each list item fills the same index in all three arrays, which keeps
                            ' the arrays parallel for the next load.
                            For ii As Integer = 0 To CLB_Mode02_02_01.Items.Count - 1
                                Dim Rec_Folder As CYRIBEX_PG_LIST_ITEM = DirectCast(CLB_Mode02_02_01.Items(ii), CYRIBEX_PG_LIST_ITEM)
                                .Cls_CopySourceFolders.Str_Folders(ii) = Rec_Folder.Str_FullPath
                                ' An indeterminate check state is stored as True, just as in the
                                ' one-folder list.
                                Dim Bln_CheckedVal As Boolean = CBool(CLB_Mode02_02_01.GetItemCheckState(ii))
                                .Cls_CopySourceFolders.Bln_Folders(ii) = Bln_CheckedVal
                                ' アカウント情報の結合
                                Cls_Fctn.UnionAccount(.Cls_CopySourceFolders.Str_Account_Folders(ii), _
                                                      Rec_Folder.Str_UserName, _
                                                      Rec_Folder.Str_PassWord, _
                                                      .Cls_CopySourceFolders.Str_Folders(ii))
                            Next ii
                        End If
                        ' 再帰スタイル
                        .Bln_CopySourceFoldersSub = Chk_Mode02_02_01.Checked
                        ' コピー対象
                        .Int_CopySourceAny_CopyObject = Cmb_Mode02_02_05.SelectedIndex
                        ' コピーリスト
                        .Str_CopySourceAny_CopyList = Txt_Mode02_02_02.Text
                        ' ターゲット フォルダ・スタイル
                        .Int_CopySourceAny_TargetStyle = Cmb_Mode02_02_02.SelectedIndex
                        ' With no selection, the target style falls back to STYLE_LIST_COPY. The
                        ' any-folder copy object read just above keeps -1 when nothing is
                        ' selected.
                        If .Int_CopySourceAny_TargetStyle = CType(-1, Cls_Main.CYRIBEX_COPY_TARGET_STYLE) Then
                            .Int_CopySourceAny_TargetStyle = Cls_Main.CYRIBEX_COPY_TARGET_STYLE.STYLE_LIST_COPY
                        End If
                        ' 個別指定フォルダ
                        .Str_CopySourceAny_DestinationFolder = Txt_Mode02_02_03.Text
                        ' 上書きスタイル
                        .Int_CopySourceAnyOverWriteStyle = Cmb_Mode02_02_03.SelectedIndex
                        ' With no selection, the overwrite style for the any-folder mode falls
                        ' back to STYLE_CHECK, as it does for the one-folder mode.
                        If .Int_CopySourceAnyOverWriteStyle = CType(-1, Cls_Main.CYRIBEX_COPY_OVERWRITE_STYLE) Then
                            .Int_CopySourceAnyOverWriteStyle = Cls_Main.CYRIBEX_COPY_OVERWRITE_STYLE.STYLE_CHECK
                        End If
                        ' フォルダ不生成オプション
                        .Bln_CopySourceAny_NotCreateFolder = Chk_Mode02_02_03.Checked
                        ' フォルダ生成失敗オプション
                        .Bln_CopySourceAny_NotFileCreateFolder = Chk_Mode02_02_04.Checked
                        ' 最終フォルダの生成オプション
                        .Bln_CopySourceAny_CreateLastFolder = Chk_Mode02_02_05.Checked
                    End With

            End Select
        Catch ex As Exception

        Finally
            ' The reference is dropped whether the transfer finished or stopped in the Catch.
            Cls_Fctn = Nothing
        End Try
    End Sub
#End Region

#Region " SetControl_Mode03 "
    ' ========================================================================================
    '   機能：稼働条件／パターン３の設定を設定します。
    '  履歴：2012.01.07  ADD
    ' ----------------------------------------------------------------------------------------
    Private Sub SetControl_Mode03(ByVal BlnVal_Set As Boolean)
        ' As in pattern 2, this always-True value makes True mean "load the controls" and anything
        ' else mean "read them back".
        Dim BlnVal_Flag As Boolean = True

        ' The Catch is empty, so an exception stops the transfer quietly and keeps the values
        ' already moved.
        Try
            Select Case BlnVal_Set
                Case BlnVal_Flag   ' Set画面へ
                    With ClsPub_PgInfo.Cls_Mirror
                        ' コピー元フォルダ
                        Txt_Mode03_01.Text = .Str_SourceFolder
                        Chk_Mode03_01.Checked = .Bln_SourceSubFolder
                        ' コピー先フォルダ
                        Txt_Mode03_02.Text = .Str_DestinationFolder
                        ' コピー先のみのファイル
                        Chk_Mode03_02.Checked = .Bln_DeleteLeaveFolderFile
                        ' An out-of-range index throws here and skips everything after it,
                        ' including the two refresh calls at the end of this branch.
                        Cmb_Mode03_02_1.SelectedIndex = .Int_LeaveTermStyle
                        ' NumericUpDown.Value throws ArgumentOutOfRangeException for a value
                        ' outside Minimum to Maximum; the Catch then skips the check box below and
                        ' the refresh calls.
                        NUD_Mode03_02_2.Value = .Int_LeaveTermNo
                        ' コピー前に確認を行う
                        Chk_Mode03_03.Checked = .Bln_CheckBeforeCopyInfo
                    End With

                    ' コントロール制御
                    Cmb_Mode03_02_1_SelectedIndexChanged_Sub()
                    ' These refresh helpers run only after every mirror control has been filled,
                    ' and the combo's helper runs before the check box's helper.
                    Chk_Mode03_02_CheckedChanged_Sub()

                ' Every value other than True reaches this branch, which writes the mirror
                ' controls back into ClsPub_PgInfo.Cls_Mirror.
                Case Else   ' Get画面へ
                    With ClsPub_PgInfo.Cls_Mirror
                        ' コピー元フォルダ
                        .Str_SourceFolder = Txt_Mode03_01.Text
                        .Bln_SourceSubFolder = Chk_Mode03_01.Checked
                        ' コピー先フォルダ
                        .Str_DestinationFolder = Txt_Mode03_02.Text
                        ' コピー先のみのファイル
                        .Bln_DeleteLeaveFolderFile = Chk_Mode03_02.Checked
                        .Int_LeaveTermStyle = Cmb_Mode03_02_1.SelectedIndex
                        ' With no selection, STYLE_NOT_TERM is stored instead of -1.
                        If .Int_LeaveTermStyle = CType(-1, Cls_Main.CYRIBEX_MIRROR_LEAVE_TERM_STYLE) Then
                            .Int_LeaveTermStyle = Cls_Main.CYRIBEX_MIRROR_LEAVE_TERM_STYLE.STYLE_NOT_TERM
                        End If
                        ' NumericUpDown.Value is a Decimal, and it is stored without an explicit
                        ' conversion, so the field's type decides how the value is converted.
                        .Int_LeaveTermNo = NUD_Mode03_02_2.Value
                        ' コピー前に確認を行う
                        .Bln_CheckBeforeCopyInfo = Chk_Mode03_03.Checked
                    End With

            End Select
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region " ReDimCYRIBEXPgInfo_FolderInfo "
    ' ========================================================================================
    '  履歴：2012.01.17  ADD
    ' ----------------------------------------------------------------------------------------
    Private Function ReDimCYRIBEXPgInfo_FolderInfo(ByRef ClsRef_FolderInfo As Cls_Main.CYRIBEXPgInfo_FolderInfo, _
                                               ByVal IntVal_IndexNo As Integer) As Boolean
        ' The result stays False only when an exception is thrown, for example when
        ' ClsRef_FolderInfo is Nothing and the With block dereferences it.
        Dim BlnVal_Result As Boolean = False

        Try
            ' インデックスは “-1” を渡してください。
            If IntVal_IndexNo >= 0 Then
                ' IntVal_IndexNo is an upper bound, not a count: 0 gives one slot and 2 gives
                ' three. ReDim without Preserve drops the old contents, and all three arrays
                ' always get the same length.
                With ClsRef_FolderInfo
                    ReDim .Bln_Folders(IntVal_IndexNo)
                    ReDim .Str_Folders(IntVal_IndexNo)
                    ReDim .Str_Account_Folders(IntVal_IndexNo)
                End With
            Else
                ' Any negative value clears all three arrays to Nothing. Callers pass -1 before
                ' resizing, and an empty list ends up passing -1 as well.
                With ClsRef_FolderInfo
                    .Bln_Folders = Nothing
                    .Str_Folders = Nothing
                    .Str_Account_Folders = Nothing
                End With
            End If

            ' Both branches reach this line, so only an exception leaves the result False; none of
            ' the callers in this file read the result.
            BlnVal_Result = True
        Catch ex As Exception

        End Try

        Return BlnVal_Result
    End Function
#End Region

#Region " CYRIBEX_PG_LIST_ITEM へコンバート "
    ' ========================================================================================
    '   機能：CYRIBEXPgInfo_Copy で管理されているクラスを、リスト変換用クラスへ複製します。
    '  履歴：2012.06.25  ADD
    ' ----------------------------------------------------------------------------------------
    Private Function Convert_PgInfoFolderInfo_To_PG_LIST_ITEM(ByVal Cls_FolderInfo As Cls_Main.CYRIBEXPgInfo_FolderInfo, _
                                                     ByVal IntVal_Index As Integer, _
                                                     ByRef ClsRef_ItemInfo As CYRIBEX_PG_LIST_ITEM) As Boolean
        ' The result variable is not set to True anywhere in this function; callers use only the
        ' item passed back ByRef.
        Dim BlnVal_Result As Boolean = False

        Dim Cls_Fctn As Cls_Main = Nothing

        Try
            ' A new item is built on every call, so list entries never share an instance.
            Dim Rec_Folder As New CYRIBEX_PG_LIST_ITEM()

            With Rec_Folder
                ' These two reads have no bounds check. An index past the end of either array
                ' throws, and ClsRef_ItemInfo is then left unassigned.
                .Str_FullPath = Cls_FolderInfo.Str_Folders(IntVal_Index)
                .Bln_Checked = Cls_FolderInfo.Bln_Folders(IntVal_Index)

                Dim Str_FileName As String = Nothing
                Dim Str_PassWord As String = Nothing
                Dim Str_Account As String = Nothing

                ' アカウントの分解
                Cls_Fctn = New Cls_Main()
                ' Str_Account_Folders may be Nothing or shorter than Str_Folders. In either case
                ' DivisionAccount is not called, Str_Account stays Nothing, and the branch below
                ' clears the credentials.
                If Not Cls_FolderInfo.Str_Account_Folders Is Nothing _
                    AndAlso Cls_FolderInfo.Str_Account_Folders.Length - 1 >= IntVal_Index Then
                    Cls_Fctn.DivisionAccount(Cls_FolderInfo.Str_Account_Folders(IntVal_Index), Str_FileName, Str_PassWord, Str_Account)
                End If
                ' When the account part comes back Nothing or empty, any user name or password
                ' that was split out is discarded, so the item carries no credentials.
                If String.IsNullOrEmpty(Str_Account) Then
                    ' パスワードやファイル名が存在している場合、アカウント情報が無いと判断
                    Str_FileName = Nothing
                    Str_PassWord = Nothing
                Else
                    ' The comparison ignores case through ToUpper, so "C:\Data" and "c:\DATA"
                    ' match and the credentials are kept. Any other difference clears them, so an
                    ' account saved for one folder is never attached to a different folder.
                    If .Str_FullPath.ToUpper <> Str_Account.ToUpper Then
                        ' アカウントに保存されたフォルダー名とリストのフォルダー名が異なる
                        Str_FileName = Nothing
                        Str_PassWord = Nothing
                    End If
                End If
                ' データーをセットする
                .Str_UserName = Str_FileName
                .Str_PassWord = Str_PassWord
            End With

            ' The item is handed back only when no exception occurred; otherwise the caller's
            ' variable keeps the Nothing it was passed with.
            ClsRef_ItemInfo = Rec_Folder

        Catch ex As Exception

        Finally
            ' The Cls_Main reference is dropped whether the conversion succeeded or failed.
            Cls_Fctn = Nothing
        End Try

        Return BlnVal_Result
    End Function
#End Region

#Region " フォルダオープン "
    ' ========================================================================================
    '   機能：フォルダを開くポタンのクリック
    '  履歴：2012.12.06  ADD
    ' ----------------------------------------------------------------------------------------
    Private Sub Btn_Open_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' This handler is shared by several buttons. Each sender's Tag must hold a
            ' CYRIBEX_PG_CTRL, or the cast throws and the Catch ends the click.
            Dim Ctrl_Btn As Control = DirectCast(sender, Control)
            Dim Rec_PG1 As CYRIBEX_PG_CTRL = DirectCast(Ctrl_Btn.Tag, CYRIBEX_PG_CTRL)

            Dim Str_Path As String = Nothing

            ' 制御の分岐
            Select Case Rec_PG1.Int_FolderStyle
                ' These styles all take their path from the single text box, so for FILE_ONE the
                ' path may name a file rather than a folder.
                Case CYRIBEX_PG_FOLDER_STYLE.FOLDER_ONE, _
                     CYRIBEX_PG_FOLDER_STYLE.FOLDER_ONE_ONLY, _
                     CYRIBEX_PG_FOLDER_STYLE.FILE_ONE ' フォルダ一つ入力、ファイル一つ入力
                    Str_Path = Rec_PG1.Cls_TextBox.SetTextBox.Text

                Case CYRIBEX_PG_FOLDER_STYLE.FOLDER_Plurality    ' 複数フォルダ入力
                    ' With nothing selected in the combo, Str_Path stays Nothing and the click
                    ' does nothing.
                    If Rec_PG1.Cls_ComboBox.SelectedIndex <> -1 Then
                        With Rec_PG1.Cls_ComboBox
                            Dim Rec_Folder As CYRIBEX_PG_LIST_ITEM = DirectCast(.Items(.SelectedIndex), CYRIBEX_PG_LIST_ITEM)
                            Str_Path = Rec_Folder.Str_FullPath
                        End With
                    End If

                Case CYRIBEX_PG_FOLDER_STYLE.FOLDER_PluralityList    ' 複数フォルダリスト入力
                    ' When several entries are selected, only the first selected item is opened.
                    If Not Rec_PG1.Cls_CheckedListBox.SelectedItems Is Nothing _
                        AndAlso Rec_PG1.Cls_CheckedListBox.SelectedItems.Count > 0 Then
                        Dim Rec_Folder As CYRIBEX_PG_LIST_ITEM = DirectCast(Rec_PG1.Cls_CheckedListBox.SelectedItems(0), CYRIBEX_PG_LIST_ITEM)
                        Str_Path = Rec_Folder.Str_FullPath
                    End If

            End Select

            ' A path that is Nothing or empty skips the existence checks, and the click then has
            ' no effect.
            If Not String.IsNullOrEmpty(Str_Path) Then
                ' パスが指定されていたら、フォルダを開く
                Using Cls_File As New CYRIBEXFile()
                    ' An existing folder is passed to Process.Start, which lets the shell open it.
                    If Cls_File.IsFolder(Str_Path) = True Then
                        ' フォルダは実在している
                        Diagnostics.Process.Start(Str_Path)
                    Else
                        ' Only FILE_ONE falls back to opening the path as a file; for the folder
                        ' styles, a path that does not exist does nothing.
                        Select Case Rec_PG1.Int_FolderStyle
                            Case CYRIBEX_PG_FOLDER_STYLE.FILE_ONE
                                If Cls_File.IsFile(Str_Path) = True Then
                                    ' ファイルが見つかった場合、ファイルを開く
                                    Diagnostics.Process.Start(Str_Path)
                                End If
                        End Select

                    End If

                End Using

            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region " フォルダ参照 "
    ' ========================================================================================
    '   機能：フォルダ参照ボタンのクリック
    '  履歴：2011.12.26  ADD
    ' ----------------------------------------------------------------------------------------
    Private Sub Btn_Reference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' This instance is created only for the multiple-folder combo branch, and the Finally
        ' block drops it.
        Dim Cls_Fctn As Cls_Main = Nothing

        Try
            Dim Ctrl_Btn As Control = DirectCast(sender, Control)
            Dim Rec_PG1 As CYRIBEX_PG_CTRL = DirectCast(Ctrl_Btn.Tag, CYRIBEX_PG_CTRL)

            ' Each style chooses its own picker: a file or log dialog, a single-folder browser, or
            ' the multi-folder dialog. FOLDER_PluralityList has no browse action here.
            Select Case Rec_PG1.Int_FolderStyle
                Case CYRIBEX_PG_FOLDER_STYLE.FILE_ONE   ' ファイル一つ入力
                    ' The branch matches the display name exactly; a FILE_ONE button with any
                    ' other name does nothing.
                    Select Case Rec_PG1.Str_Name
                        Case "ログファイル"
                            ' The log check box decides the picker: when it is checked a folder is
                            ' chosen, otherwise a file path is chosen with a save dialog.
                            If Chk_Mode01_03_01.Checked = True Then
                                Using Cls_Dlg As New FolderBrowserDialog()
                                    With Cls_Dlg
                                        ' The MyComputer root is used only when the option is on;
                                        ' otherwise the dialog keeps its default root.
                                        If ClsPub_PgInfo.Cls_Option.Bln_RootFolder_MyComputer = True Then
                                            .RootFolder = Environment.SpecialFolder.MyComputer
                                        End If

                                        ' The current text is preset so the dialog opens at the
                                        ' path already entered.
                                        .SelectedPath = Rec_PG1.Cls_TextBox.SetTextBox.Text
                                        .Description = "ログファイルを作成するフォルダーを選択してください。"
                                        If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                                            ' フォルダ名を反映
                                            Rec_PG1.Cls_TextBox.SetTextBox.Text = .SelectedPath
                                        End If
                                    End With
                                End Using
                            Else
                                Using Cls_Dlg As New SaveFileDialog()
                                    With Cls_Dlg
                                        Dim StrVal_Filter As String = Nothing
                                        ' Filter entries are "description|pattern" pairs joined by
                                        ' "|", so this builds two choices with the log pattern
                                        ' first.
                                        StrVal_Filter = "ログファイル (*.log)|*.log"
                                        StrVal_Filter += "|"
                                        StrVal_Filter += "すべてのファイル (*.*)|*.*"
                                        .Filter = StrVal_Filter

                                        ' ファイル名を設定
                                        .FileName = Rec_PG1.Cls_TextBox.SetTextBox.Text

                                        If .ShowDialog() = DialogResult.OK Then
                                            ' ディレクトリとファイル名を表示
                                            Rec_PG1.Cls_TextBox.SetTextBox.Text = .FileName

                                        End If

                                    End With
                                End Using
                            End If
                        Case "コピーリスト"
                            ' OpenFileDialog requires the chosen file to exist by default, so only
                            ' an existing file can be taken as the copy list.
                            Using Cls_Dlg As New OpenFileDialog()
                                With Cls_Dlg
                                    Dim StrVal_Filter As String = Nothing
                                    StrVal_Filter = "すべてのファイル (*.*)|*.*"
                                    .Filter = StrVal_Filter

                                    ' ファイル名を設定
                                    .FileName = Rec_PG1.Cls_TextBox.SetTextBox.Text

                                    If .ShowDialog() = DialogResult.OK Then
                                        ' ファイル名を反映
                                        Rec_PG1.Cls_TextBox.SetTextBox.Text = .FileName

                                    End If
                                End With
                            End Using
                        Case Else
                    End Select

                Case CYRIBEX_PG_FOLDER_STYLE.FOLDER_ONE, _
                     CYRIBEX_PG_FOLDER_STYLE.FOLDER_ONE_ONLY    ' フォルダ一つ入力、また、フォルダの作成なしを選択されていた場合
                    ' 単一項目入力欄
                    Using Cls_Dlg As New FolderBrowserDialog()
                        With Cls_Dlg
                            If ClsPub_PgInfo.Cls_Option.Bln_RootFolder_MyComputer = True Then
                                .RootFolder = Environment.SpecialFolder.MyComputer
                            End If

                            .SelectedPath = Rec_PG1.Cls_TextBox.SetTextBox.Text
                            ' The display name, when present, starts the prompt and the fixed text
                            ' is appended after it. When the name is empty, the prompt is the
                            ' fixed text alone, because appending to Nothing yields the appended
                            ' string.
                            If Not String.IsNullOrEmpty(Rec_PG1.Str_Name) Then
                                .Description = Rec_PG1.Str_Name
                            End If
                            .Description += "フォルダーを選択してください。"
                            .SelectedPath = Rec_PG1.Cls_TextBox.SetTextBox.Text
                            If .ShowDialog() = DialogResult.OK Then
                                ' フォルダ名を反映
                                Rec_PG1.Cls_TextBox.SetTextBox.Text = .SelectedPath

                            End If
                        End With
                    End Using

                Case CYRIBEX_PG_FOLDER_STYLE.FOLDER_Plurality ' 複数フォルダ入力
                    ' The Cls_Main instance is needed only here, to combine each combo item's
                    ' credentials into the folder list before the dialog opens.
                    Cls_Fctn = New Cls_Main()
                    ' 複数項目入力欄
                    Using Cls_Dlg As New Dialog_Folder()
                        With Cls_Dlg
                            If Not Rec_PG1.Cls_ComboBox Is Nothing Then
                                ' The combo's Tag is passed on as the dialog's folder style; a Tag
                                ' of Nothing converts to 0 through CInt.
                                .FolderStyle = CInt(Rec_PG1.Cls_ComboBox.Tag)
                                ' ダイアログボックスへ設定前
                                Dim IntVal_ItemCount As Integer = 0
                                IntVal_ItemCount = Rec_PG1.Cls_ComboBox.Items.Count
                                ' The count is turned into an upper bound. An empty combo gives
                                ' -1, which clears the arrays, and the loop below then runs zero
                                ' times.
                                IntVal_ItemCount -= 1
                                ' リストをフォルダー変数に移動
                                ReDimCYRIBEXPgInfo_FolderInfo(Rec_PG1.Cls_FolderList, IntVal_ItemCount)
                                For ii As Integer = 0 To IntVal_ItemCount
                                    Dim Rec_ListItem As CYRIBEX_PG_LIST_ITEM = DirectCast(Rec_PG1.Cls_ComboBox.Items(ii), CYRIBEX_PG_LIST_ITEM)
                                    ' Every folder is marked True, because combo items carry no
                                    ' check state of their own.
                                    Rec_PG1.Cls_FolderList.Bln_Folders(ii) = True
                                    Rec_PG1.Cls_FolderList.Str_Folders(ii) = Rec_ListItem.Str_FullPath
                                    ' Each combo item's user name, password and path are combined
                                    ' through UnionAccount into account slot ii.
                                    Cls_Fctn.UnionAccount(Rec_PG1.Cls_FolderList.Str_Account_Folders(ii), Rec_ListItem.Str_UserName, Rec_ListItem.Str_PassWord, Rec_ListItem.Str_FullPath)
                                Next
                            End If
                            ' The dialog receives the name and the Cls_FolderList held in the Tag.
                            ' When there is no combo, that list is passed on as it already stands.
                            .FolderName = Rec_PG1.Str_Name
                            ' データー設定
                            .FolderList = Rec_PG1.Cls_FolderList
                            ' ダイアログ表示
                            If .ShowDialog() = DialogResult.OK Then
                                ' コンボボックスへ追加
                                Rec_PG1.Cls_ComboBox.Items.Clear()

                                ' The combo, cleared just above, is rebuilt from Cls_FolderList
                                ' only after OK, and each entry goes through the same conversion
                                ' as a load; after Cancel the combo is left as it was.
                                If Not Rec_PG1.Cls_FolderList Is Nothing Then
                                    If Not Rec_PG1.Cls_FolderList.Str_Folders Is Nothing Then
                                        For ii As Integer = 0 To Rec_PG1.Cls_FolderList.Str_Folders.Length - 1
                                            Dim Rec_Item As CYRIBEX_PG_LIST_ITEM = Nothing
                                            Convert_PgInfoFolderInfo_To_PG_LIST_ITEM(Rec_PG1.Cls_FolderList, ii, Rec_Item)
                                            Rec_PG1.Cls_ComboBox.Items.Add(Rec_Item)
                                        Next ii
                                    End If
                                End If
                            End If
                        End With
                    End Using

                ' List-style controls are filled through the add and delete buttons, so browsing
                ' does nothing for them.
                Case CYRIBEX_PG_FOLDER_STYLE.FOLDER_PluralityList    ' 複数フォルダリスト入力
                Case Else
            End Select
        Catch ex As Exception

        Finally
            Cls_Fctn = Nothing
        End Try
    End Sub
#End Region

#Region " フォルダ追加 "
    ' ========================================================================================
    '   機能：フォルダ追加ボタンのクリック
    '  履歴：2011.12.26  ADD
    ' ----------------------------------------------------------------------------------------
    Private Sub Btn_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim Ctrl_Btn As Control = DirectCast(sender, Control)
            Dim Rec_PG1 As CYRIBEX_PG_CTRL = DirectCast(Ctrl_Btn.Tag, CYRIBEX_PG_CTRL)

            Select Case Rec_PG1.Int_FolderStyle
                Case CYRIBEX_PG_FOLDER_STYLE.FOLDER_PluralityList    ' 複数フォルダリスト入力
                    Using Cls_Dlg As New FolderBrowserDialog()
                        With Cls_Dlg
                            If Not String.IsNullOrEmpty(Rec_PG1.Str_Name) Then
                                .Description = Rec_PG1.Str_Name
                            End If
                            .Description += "フォルダーを選択してください。"

                            If ClsPub_PgInfo.Cls_Option.Bln_RootFolder_MyComputer = True Then
                                .RootFolder = Environment.SpecialFolder.MyComputer
                            End If

                            ' ディレクトリを選択するダイアログを表示する
                            If .ShowDialog() = DialogResult.OK Then
                                Dim Str_Folder As String = Cls_Dlg.SelectedPath

                                ' True means no duplicate has been found yet, so the folder may
                                ' still be added.
                                Dim BlnVal_Duplication As Boolean = True
                                ' フォルダの重複チェック
                                For ii As Integer = 0 To Rec_PG1.Cls_CheckedListBox.Items.Count - 1
                                    ' The match ignores case, so "D:\Work" and "d:\WORK" count as
                                    ' the same folder, while a trailing backslash makes two paths
                                    ' differ.
                                    If DirectCast(Rec_PG1.Cls_CheckedListBox.Items(ii), CYRIBEX_PG_LIST_ITEM).Str_FullPath.ToUpper = Str_Folder.ToUpper Then
                                        ' 重複
                                        CYRIBEXMsgBox("既にフォルダーが設定されています。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error)
                                        BlnVal_Duplication = False
                                        Exit For
                                    End If
                                Next
                                If BlnVal_Duplication = True Then
                                    ' A newly added folder starts checked and carries no user name
                                    ' or password.
                                    Dim Rec_ListItem As New CYRIBEX_PG_LIST_ITEM()
                                    Rec_ListItem.Str_FullPath = Str_Folder
                                    Rec_ListItem.Bln_Checked = True
                                    Rec_ListItem.Str_UserName = Nothing
                                    Rec_ListItem.Str_PassWord = Nothing
                                    ' The index returned by Add is used to check the entry that
                                    ' was just added, with the flag set to True first as in the
                                    ' load code.
                                    Dim IntVal_AddNo As Integer = Rec_PG1.Cls_CheckedListBox.Items.Add(Rec_ListItem)
                                    BlnCls_CheckedListBoxCheckFlag = True
                                    Rec_PG1.Cls_CheckedListBox.SetItemChecked(IntVal_AddNo, Rec_ListItem.Bln_Checked)
                                End If
                            End If
                        End With
                    End Using
                Case Else
            End Select
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region " フォルダ削除 "
    ' ========================================================================================
    '   機能：フォルダ削除ボタンのクリック
    '  履歴：2011.12.26  ADD
    ' ----------------------------------------------------------------------------------------
    Private Sub Btn_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim Ctrl_Btn As Control = DirectCast(sender, Control)
            Dim Rec_PG1 As CYRIBEX_PG_CTRL = DirectCast(Ctrl_Btn.Tag, CYRIBEX_PG_CTRL)

            Select Case Rec_PG1.Int_FolderStyle
                Case CYRIBEX_PG_FOLDER_STYLE.FOLDER_PluralityList    ' 複数フォルダリスト入力
                    ' The delete runs only when at least one entry is selected; otherwise the
                    ' click does nothing.
                    If Not Rec_PG1.Cls_CheckedListBox.SelectedItems Is Nothing AndAlso _
                            Rec_PG1.Cls_CheckedListBox.SelectedItems.Count > 0 Then
                        ' チェックした項目があったら
                        If Rec_PG1.Cls_CheckedListBox.SelectedItems.Count = 1 Then
                            ' １件選択
                            ' 削除確認メッセージ
                            Dim Rec_ListItem As CYRIBEX_PG_LIST_ITEM = DirectCast(Rec_PG1.Cls_CheckedListBox.SelectedItems(0), CYRIBEX_PG_LIST_ITEM)
                            Dim Str_Message As String = Nothing
                            Str_Message = "'" & Rec_ListItem.Str_FullPath & "'" & vbCrLf
                            Str_Message += "をリストから削除します。" & vbCrLf & vbCrLf
                            Str_Message += "よろしいですか？"
                            If CYRIBEXMsgBox(Str_Message, MessageBoxButtons.YesNo, Nothing, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                                Dim IntVal_SelectIndex As Integer = 0
                                ' With exactly one item selected, SelectedIndex is that item's
                                ' index, so RemoveAt deletes the entry named in the message.
                                IntVal_SelectIndex = Rec_PG1.Cls_CheckedListBox.SelectedIndex
                                Rec_PG1.Cls_CheckedListBox.Items.RemoveAt(IntVal_SelectIndex)
                            End If
                        Else
                            ' 複数選択
                            ' 削除確認メッセージ
                            Dim Str_Message As String = Nothing
                            ' The message shows only how many entries are selected, not their
                            ' paths.
                            Str_Message = CStr(Rec_PG1.Cls_CheckedListBox.SelectedItems.Count) & "件の選択フォルダー" & vbCrLf
                            Str_Message += "をリストから削除します。" & vbCrLf & vbCrLf
                            Str_Message += "よろしいですか？"
                            If CYRIBEXMsgBox(Str_Message, MessageBoxButtons.YesNo, Nothing, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                                ' ループ処理
                                Do While True
                                    ' Each Remove takes the first selected item out of the list,
                                    ' which also shrinks SelectedItems, so the loop ends once
                                    ' nothing is selected. Removing by a fixed index range would
                                    ' skip entries as the later indices shift down.
                                    If Not Rec_PG1.Cls_CheckedListBox.SelectedItems Is Nothing AndAlso _
                                            Rec_PG1.Cls_CheckedListBox.SelectedItems.Count > 0 Then
                                        ' 削除処理
                                        Rec_PG1.Cls_CheckedListBox.Items.Remove(Rec_PG1.Cls_CheckedListBox.SelectedItems(0))
                                    Else
                                        Exit Do
                                    End If
                                Loop
                            End If
                        End If
                    End If
                Case Else
            End Select
        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
