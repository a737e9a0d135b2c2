''' <summary>
''' Edits the copy options held in the shared ClsPub_PgInfo.Cls_Copy buffer: general copy settings,
''' file size and file date filters, an extension list with its include/exclude mode, and the text
''' encoding for the copy list. On load, SetInitControl must run first, because it fills the combo
''' boxes and the two radio-button arrays that SetControl(True) then indexes with values from the
''' buffer. SetControl(False) writes the controls back into that same buffer object when OK passes
''' its check. The *_CheckedChanged_Sub routines keep panels, pickers and buttons enabled only while
''' the choice that governs them is active. Every handler swallows exceptions in an empty Catch.
''' </summary>
Public Class Dialog_COPY_Option
    ''' <summary>差分のファイル日付設定ラジオボタン配列</summary>
    Private Cls_RB_FileTimeStamp() As RadioButton = Nothing
    ''' <summary>差分の拡張設定ラジオボタン配列</summary>
    Private Cls_RB_ExSetting() As RadioButton = Nothing
    ''' <summary>TABの背景ブラシ</summary>
    Private Cls_TabBackBrush As New SolidBrush(MyBase.BackColor)
    ''' <summary>タブコントロールクラス</summary>
    Private Cls_TabControl As New CYRIBEXTabcontrol

    ''' <summary>
    ''' 「O K」ボタン押下時のフックイベント.
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The handler only delegates; any exception from the work is caught and dropped, so the
        ' dialog simply stays open.
        Try
            Call OK_Button_Click_Sub()
        Catch ex As System.Exception

        End Try
    End Sub
    ''' <summary>
    ''' 「O K」ボタン押下時イベント処理.
    ''' </summary>
    Private Sub OK_Button_Click_Sub()
        ' The only check before saving covers date-range mode with no bounds. Nothing else is
        ' validated, because the numeric controls already limit their own values.
        Try
            '-----------------------------------------------------------------------------------------------
            '           チェック処理
            '-----------------------------------------------------------------------------------------------
            If Me.Chk_01_02.Checked = True AndAlso _
                        Me.Cls_RB_FileTimeStamp(2).Checked = True AndAlso _
                        Me.Chk_01_02_03_01.Checked = False AndAlso _
                        Chk_01_02_03_02.Checked = False Then
                ' The file date filter is on and the third radio button (specified dates) is
                ' chosen, but neither the start nor the end checkbox is ticked, so the range would
                ' have no bounds.
                Call CYRIBEXMsgBox("取得条件の日付指定が設定されていません。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Nothing)
                ' Index 1 is assumed to be the tab that holds the date controls, so the user lands
                ' where the error can be corrected.
                Me.TabControl1.SelectedIndex = 1
                ' The method returns before SetControl(False), so the buffer is left untouched and
                ' the dialog stays open.
                Exit Sub
            End If

            '-----------------------------------------------------------------------------------------------
            '           設定を格納
            '-----------------------------------------------------------------------------------------------
            Call SetControl(False)

            '-----------------------------------------------------------------------------------------------
            '           画面を閉じる
            '-----------------------------------------------------------------------------------------------
            Me.DialogResult = Windows.Forms.DialogResult.OK
            ' The return value of SetControl(False) is not checked, so the dialog closes with OK
            ' even if storing the settings threw midway.
            Me.Close()

        Catch ex As System.Exception

        End Try
    End Sub
    ''' <summary>
    ''' 「キャンセル」ボタン押下時のフックイベント.
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Try
            Call Cancel_Button_Click_Sub()
        Catch ex As System.Exception

        End Try
    End Sub
    ''' <summary>
    ''' 「キャンセル」ボタン押下時イベント処理.
    ''' </summary>
    Private Sub Cancel_Button_Click_Sub()
        ' Nothing is written to the buffer on cancel. SetControl(False) runs only from OK, so the
        ' buffer keeps whatever it held before the dialog opened.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' 画面初期化時イベント処理.
    ''' </summary>
    ''' <param name="sender">イベントオブジェクト</param>
    ''' <param name="e">イベント引数</param>
    Private Sub Dialog_COPY_Option_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The order matters: SetControl(True) indexes Cls_RB_FileTimeStamp and Cls_RB_ExSetting
        ' and selects items in Cmb_03_01, all of which exist only after SetInitControl has run.
        Try
            '-----------------------------------------------------------------------------------------------
            '           初期設定処理
            '-----------------------------------------------------------------------------------------------
            Call SetInitControl()

            '-----------------------------------------------------------------------------------------------
            '           バッファから表示
            '-----------------------------------------------------------------------------------------------
            If Not SetControl(True) Then
                ' SetControl returns True only when it reaches its end without an exception. If
                ' loading failed partway, OK is disabled so the half-loaded screen can't be saved
                ' back over the buffer.
                Me.OK_Button.Enabled = False
            End If

        Catch ex As System.Exception

        End Try
    End Sub
    ''' <summary>
    ''' 画面がクローズされた場合のイベント.
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    Private Sub Dialog_COPY_Option_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            Dim Int_Loop As Integer = 0

            ' Only the references held in the arrays are cleared; the radio buttons themselves
            ' remain owned by the form. Once the arrays are Nothing, the null checks in
            ' RB_01_02_CheckedChanged_Sub and RB_02_CheckedChanged_Sub make any late
            ' CheckedChanged call do nothing.
            If Me.Cls_RB_FileTimeStamp Is Nothing = False Then
                For Int_Loop = 0 To Me.Cls_RB_FileTimeStamp.Length - 1
                    Me.Cls_RB_FileTimeStamp(Int_Loop) = Nothing
                Next
                Me.Cls_RB_FileTimeStamp = Nothing
            End If

            If Me.Cls_RB_ExSetting Is Nothing = False Then
                For Int_Loop = 0 To Me.Cls_RB_ExSetting.Length - 1
                    Me.Cls_RB_ExSetting(Int_Loop) = Nothing
                Next
                Me.Cls_RB_ExSetting = Nothing
            End If
        Catch ex As System.Exception

        End Try
    End Sub
    ''' <summary>
    ''' 初期設定処理
    ''' </summary>
    Private Sub SetInitControl()
        Try
            ' These locals serve only the encoding list further down.
            Dim Aenc() As System.Text.EncodingInfo = Nothing            'エンコーディングの配列
            Dim Senc As System.Text.Encoding = Nothing                  'Senc.EncodingNameで表示名称の取得が出来る
            Dim Int_Loop As Integer = 0                                 'Ｆｏｒループ用
            Dim Cls_Info As CYRIBEXPG_Main.CYRIBEX_EncodeInfo = Nothing

            '-----------------------------------------------------------------------------------------------
            '           コンボボックス初期化処理
            '-----------------------------------------------------------------------------------------------
            With Me.Cmb_01_01_01
                ' Items are cleared before adding, so the combo box always ends with exactly these
                ' two entries. SetControl(True) uses Int_FileSizeStyle directly as the position (0
                ' or 1), and SetControl(False) stores SelectedIndex back.
                .Items.Clear()
                .Items.Add("最低")
                .Items.Add("最高")
            End With

            ' The same rule applies here: Int_FileTimeStampStyle is read and written as the
            ' position in this two-item list.
            With Me.Cmb_01_02_01
                .Items.Clear()
                .Items.Add("作成日")
                .Items.Add("最終更新日")
            End With

            '-----------------------------------------------------------------------------------------------
            '           ラジオボタン初期化処理
            '-----------------------------------------------------------------------------------------------
            '           ラジオボタンセット
            '-----------------------------------------------------------------------------------------------
            ReDim Me.Cls_RB_FileTimeStamp(2)
            ' The array position is what matters later: SetControl(True) checks the button at
            ' index Int_FileTimeStamp_PastStyle, and SetRadioButtonToBuff stores the index of the
            ' checked button. The Tag values set here are not read anywhere in this file.
            Me.Cls_RB_FileTimeStamp(0) = Me.RB_01_02_01
            Me.Cls_RB_FileTimeStamp(0).Tag = Cls_Main.CYRIBEX_DIFFERENCE_CONDITION_FILE_TIMESTAMP_PAST.STYLE_MONTH
            Me.Cls_RB_FileTimeStamp(1) = Me.RB_01_02_02
            Me.Cls_RB_FileTimeStamp(1).Tag = Cls_Main.CYRIBEX_DIFFERENCE_CONDITION_FILE_TIMESTAMP_PAST.STYLE_DAY
            Me.Cls_RB_FileTimeStamp(2) = Me.RB_01_02_03
            Me.Cls_RB_FileTimeStamp(2).Tag = Cls_Main.CYRIBEX_DIFFERENCE_CONDITION_FILE_TIMESTAMP_PAST.STYLE_SELECT

            ' The extension-mode buttons are collected the same way. Index 0 is the "all" choice
            ' that RB_02_CheckedChanged_Sub and Set_Btn_02_02_Enabled test to disable the add and
            ' delete buttons.
            ReDim Me.Cls_RB_ExSetting(2)

            Me.Cls_RB_ExSetting(0) = Me.RB_02_01
            Me.Cls_RB_ExSetting(0).Tag = Cls_Main.CYRIBEX_DIFFERENCE_GET_EXNAME_STYLE.STYLE_ALL

            Me.Cls_RB_ExSetting(1) = Me.RB_02_02
            Me.Cls_RB_ExSetting(1).Tag = Cls_Main.CYRIBEX_DIFFERENCE_GET_EXNAME_STYLE.STYLE_NOT_SELECT

            Me.Cls_RB_ExSetting(2) = Me.RB_02_03
            Me.Cls_RB_ExSetting(2).Tag = Cls_Main.CYRIBEX_DIFFERENCE_GET_EXNAME_STYLE.STYLE_SELECT

            '-----------------------------------------------------------------------------------------------
            '           「コピーリスト」タブ　エンコード一覧表示
            '-----------------------------------------------------------------------------------------------
            Aenc = System.Text.Encoding.GetEncodings
            With Me.Cmb_03_01
                .Items.Clear()
                For Int_Loop = 0 To Aenc.Length - 1
                    Senc = Aenc(Int_Loop).GetEncoding
                    Cls_Info = New CYRIBEXPG_Main.CYRIBEX_EncodeInfo(Senc.EncodingName, Senc)
                    .Items.Add(Cls_Info)
                Next
            End With

            ' The tab control is handed to the helper after all list setup is done.
            Cls_TabControl.SetTabInitInfo(Me.TabControl1)
        Catch ex As System.Exception

        End Try
    End Sub
    ''' <summary>
    ''' コントロール設定処理
    ''' </summary>
    ''' <param name="BlnVal_Set">＜引数＞ True:バッファから表示 False:バッファへコピー</param>
    ''' <returns>＜戻値＞ True: 失敗 False: 成功</returns>
    Private Function SetControl(ByVal BlnVal_Set As Boolean) As Boolean
        ' The value starts as False and becomes True only after the whole Select Case runs without
        ' an exception. So True means success, and the Load handler relies on that.
        Dim BlnRtn_Value As Boolean = False

        Try
            ' True copies the buffer into the controls. False copies the controls into the buffer.
            Select Case BlnVal_Set
                Case True
                    '-----------------------------------------------------------------------------------------------
                    '           バッファから表示
                    '-----------------------------------------------------------------------------------------------
                    Dim ClsCopy As Cls_Main.CYRIBEXPgInfo_Copy = ClsPub_PgInfo.Cls_Copy
                    Dim ClsCopy_Condition As Cls_Main.CYRIBEXPgInfo_Condition = Nothing
                    Dim ClsCopy_ExName As Cls_Main.CYRIBEXPgInfo_ExName = Nothing
                    Dim Int_Value As Integer = 0

                    'コピーリシート
                    Me.Chk_04_FolderTime.Checked = ClsCopy.Bln_FolderTimeCoincided                              'フォルダーの時間をコピー元に合わす
                    Me.Chk_04_Compare.Checked = ClsCopy.Bln_Copy_FileCompare                                    'コピー先の確認を行う
                    Int_Value = ClsCopy.Int_SimultaneousCopyFileCount
                    ' An out-of-range stored count would make assigning NumericUpDown.Value throw.
                    ' The buffer itself is reset to the control's Minimum first. For example, if
                    ' the range were 1 to 10 and the buffer held 0, the buffer would become 1 and
                    ' the control would show 1.
                    If Int_Value < Me.NUD_04_03.Minimum OrElse Int_Value > Me.NUD_04_03.Maximum Then
                        ClsCopy.Int_SimultaneousCopyFileCount = Me.NUD_04_03.Minimum
                    End If
                    Me.NUD_04_03.Value = ClsCopy.Int_SimultaneousCopyFileCount                                  '同時コピー数

                    '取得条件
                    ClsCopy_Condition = ClsCopy.Cls_Condition
                    Me.Chk_01_01.Checked = ClsCopy_Condition.Bln_FileSize                                       'ファイルサイズ設定有効フラグ
                    ' If the stored style is outside 0 to 1, assigning SelectedIndex throws. The
                    ' empty Catch then ends loading here, SetControl returns False, and OK is
                    ' disabled.
                    Me.Cmb_01_01_01.SelectedIndex = ClsCopy_Condition.Int_FileSizeStyle                         'ファイルサイズ設定(未満 or 以上)
                    Int_Value = ClsCopy_Condition.Int_FileSize
                    ' The file size gets the same correction as the simultaneous copy count,
                    ' including writing Minimum back into the buffer before display.
                    If Int_Value < Me.NUD_01_01_01.Minimum OrElse Int_Value > Me.NUD_01_01_01.Maximum Then
                        ClsCopy_Condition.Int_FileSize = Me.NUD_01_01_01.Minimum
                    End If
                    Me.NUD_01_01_01.Value = ClsCopy_Condition.Int_FileSize                                      'ファイルサイズKB
                    Me.Chk_01_02.Checked = ClsCopy_Condition.Bln_FileTimeStamp                                  'ファイル日付指定有効
                    Me.Cmb_01_02_01.SelectedIndex = ClsCopy_Condition.Int_FileTimeStampStyle                    '日付設定(作成日 or 更新日)
                    ' The stored past-style value is used as a position in Cls_RB_FileTimeStamp (0
                    ' = months, 1 = days, 2 = specified dates). Checking one button unchecks the
                    ' others in the group, and SetRadioButtonToBuff later turns the checked
                    ' position back into the same number.
                    Me.Cls_RB_FileTimeStamp(ClsCopy_Condition.Int_FileTimeStamp_PastStyle).Checked = True       '過去設定(v月間 or v日間 or 日付指定)
                    ' The month and day counts are assigned without the range correction used
                    ' above, so a stored value outside the control's range throws here.
                    Me.NUD_01_02_01.Value = ClsCopy_Condition.Int_FileTimeStamp_Past_Month                      '過去v月間
                    Me.NUD_01_02_02.Value = ClsCopy_Condition.Int_FileTimeStamp_Past_Day                        '過去v日間
                    Me.Chk_01_02_03_01.Checked = ClsCopy_Condition.Bln_FileTimeStamp_Past_StartDay              '日付指定 開始日有効
                    ' In VB, a Date compared with Nothing is compared with its default value. An
                    ' unset date therefore leaves the picker showing its own current value instead
                    ' of being forced to that minimum date.
                    If ClsCopy_Condition.Date_FileTimeStamp_Past_StartDay <> Nothing Then
                        Me.DTP_01_02_03_01.Value = ClsCopy_Condition.Date_FileTimeStamp_Past_StartDay               '日付指定 開始日
                    End If
                    Me.Chk_01_02_03_02.Checked = ClsCopy_Condition.Bln_FileTimeStamp_Past_EndDay                '日付指定 終了日有効
                    If ClsCopy_Condition.Date_FileTimeStamp_Past_EndDay <> Nothing Then
                        Me.DTP_01_02_03_02.Value = ClsCopy_Condition.Date_FileTimeStamp_Past_EndDay                 '日付指定 終了日
                    End If


                    '拡張子設定
                    ClsCopy_ExName = ClsCopy.Cls_ExName
                    ' The extension mode is handled the same way: the stored value is the position
                    ' 0 to 2 in Cls_RB_ExSetting.
                    Me.Cls_RB_ExSetting(ClsCopy_ExName.Int_Get_ExName_Style).Checked = True                     '条件指定拡張子設定区分
                    Me.LB_02.Items.Clear()
                    If Mdl_String.IsNullOrEmpty_Trim(ClsCopy_ExName.Str_Get_ExName) = False Then                '条件指定拡張子
                        Dim Int_Loop As Integer = 0                                                             'ループ用
                        ' The saved list is a comma-separated string. The two extra commas only
                        ' add empty entries, and the blank check below skips them. For example,
                        ' "txt, log" becomes "txt", " log", "", "", and the list box receives
                        ' "txt" and "log".
                        Dim Str_ExName() As String = String.Concat(ClsCopy_ExName.Str_Get_ExName, ",,").Split(CChar(","))
                        For Int_Loop = 0 To Str_ExName.Length - 1
                            If Mdl_String.IsNullOrEmpty_Trim(Str_ExName(Int_Loop)) = False Then
                                Me.LB_02.Items.Add(Str_ExName(Int_Loop).Trim)
                            End If
                        Next
                    End If

                    'コピーリスト
                    With Me.Cmb_03_01
                        Dim Int_Loop As Integer
                        For Int_Loop = 0 To .Items.Count - 1
                            ' Items are matched with Encoding.Equals against the stored encoding.
                            ' If nothing matches, the loop ends without selecting and the combo
                            ' box keeps no selection.
                            If ClsCopy.Enc_ListEncodeing.Equals(CType(.Items(Int_Loop), CYRIBEXPG_Main.CYRIBEX_EncodeInfo).Encode) Then
                                .SelectedIndex = Int_Loop
                                Exit For
                            End If
                        Next
                    End With

                    ' Assigning Checked raises CheckedChanged only when the value actually
                    ' changes. Calling the four routines directly makes the enabled states match
                    ' the loaded values, even where a control already had the loaded state.
                    Call Chk_01_01_CheckedChanged_Sub()
                    Call Chk_01_02_CheckedChanged_Sub()
                    ' RB_01_02_CheckedChanged_Sub also runs the two date-checkbox routines, so the
                    ' pickers are updated after their panel's enabled state is set.
                    Call RB_01_02_CheckedChanged_Sub()
                    Call RB_02_CheckedChanged_Sub()

                Case False
                    '-----------------------------------------------------------------------------------------------
                    '           バッファへコピー
                    '-----------------------------------------------------------------------------------------------
                    Dim ClsCopy As Cls_Main.CYRIBEXPgInfo_Copy = ClsPub_PgInfo.Cls_Copy
                    Dim ClsCopy_Condition As Cls_Main.CYRIBEXPgInfo_Condition = Nothing
                    Dim ClsCopy_ExName As Cls_Main.CYRIBEXPgInfo_ExName = Nothing
                    Dim ClsEncInfo As CYRIBEXPG_Main.CYRIBEX_EncodeInfo = Nothing                                      'エンコードオブジェクト
                    Dim Int_Loop As Integer = 0                                                                'ループ用

                    'コピーリシート
                    ClsCopy.Bln_FolderTimeCoincided = Me.Chk_04_FolderTime.Checked                             'フォルダーの時間をコピー元に合わす
                    ClsCopy.Bln_Copy_FileCompare = Me.Chk_04_Compare.Checked                                   'コピー先の確認を行う
                    ' NumericUpDown.Value is Decimal, so CInt is needed to store it in an Integer
                    ' field.
                    ClsCopy.Int_SimultaneousCopyFileCount = CInt(Me.NUD_04_03.Value)                           '同時コピー数

                    '取得条件
                    ClsCopy_Condition = ClsCopy.Cls_Condition
                    ClsCopy_Condition.Bln_FileSize = Me.Chk_01_01.Checked                                       'ファイルサイズ設定有効フラグ
                    ' SelectedIndex is cast straight to the size-style enum. Position 0 or 1 in
                    ' the list is the stored value, matching how SetControl(True) reads it.
                    ClsCopy_Condition.Int_FileSizeStyle = CType(Me.Cmb_01_01_01.SelectedIndex, Cls_Main.CYRIBEX_DIFFERENCE_CONDITION_FILE_SIZE)  'ファイルサイズ設定(未満 or 以上)
                    ClsCopy_Condition.Int_FileSize = CInt(Me.NUD_01_01_01.Value)                                'ファイルサイズKB
                    ClsCopy_Condition.Bln_FileTimeStamp = Me.Chk_01_02.Checked                                  'ファイル日付指定有効
                    ClsCopy_Condition.Int_FileTimeStampStyle = CType(Me.Cmb_01_02_01.SelectedIndex, Cls_Main.CYRIBEX_DIFFERENCE_CONDITION_FILE_TIMESTAMP) '日付設定(作成日 or 更新日)
                    ' A property passed to a ByRef parameter is copied back after the call in VB.
                    ' So the index SetRadioButtonToBuff finds lands in
                    ' Int_FileTimeStamp_PastStyle. If no button is checked, the property is
                    ' written back with its old value.
                    Call SetRadioButtonToBuff(Me.Cls_RB_FileTimeStamp, ClsCopy_Condition.Int_FileTimeStamp_PastStyle)                                   '過去設定(v月間 or v日間 or 日付指定)
                    ClsCopy_Condition.Int_FileTimeStamp_Past_Month = CInt(Me.NUD_01_02_01.Value)                '過去v月間
                    ClsCopy_Condition.Int_FileTimeStamp_Past_Day = CInt(Me.NUD_01_02_02.Value)                  '過去v日間
                    '開始日と終了日チェック
                    If ClsCopy_Condition.Int_FileTimeStamp_PastStyle = Cls_Main.CYRIBEX_DIFFERENCE_CONDITION_FILE_TIMESTAMP_PAST.STYLE_SELECT Then
                        ' The start and end dates are stored only in specified-date mode. In month
                        ' or day mode, the previously stored date settings stay as they were.
                        Dim IsFlg_Exchange As Boolean = False

                        ' A swap is possible only when both bounds are enabled. A single enabled
                        ' bound has nothing to be compared with.
                        If Chk_01_02_03_01.Checked AndAlso Chk_01_02_03_02.Checked Then
                            ' CompareTo returns a value greater than 0 when the start picker is
                            ' later than the end picker. For example, start 10th and end 3rd of
                            ' the same month gives a swap, so the 3rd is saved as start and the
                            ' 10th as end.
                            If Me.DTP_01_02_03_01.Value.CompareTo(Me.DTP_01_02_03_02.Value) > 0 Then
                                '開始日の方が大きい　「終了日」＞「開始日」に再設定
                                IsFlg_Exchange = True
                            End If
                        End If

                        If IsFlg_Exchange = True Then
                            ' When swapping, each enabled flag moves with its date. Both flags are
                            ' True on this path, so the saved range stays bounded on both ends.
                            ClsCopy_Condition.Bln_FileTimeStamp_Past_StartDay = Me.Chk_01_02_03_02.Checked          '日付指定 開始日有効
                            ClsCopy_Condition.Date_FileTimeStamp_Past_StartDay = Me.DTP_01_02_03_02.Value           '日付指定 開始日
                            ClsCopy_Condition.Bln_FileTimeStamp_Past_EndDay = Me.Chk_01_02_03_01.Checked            '日付指定 終了日有効
                            ClsCopy_Condition.Date_FileTimeStamp_Past_EndDay = Me.DTP_01_02_03_01.Value             '日付指定 終了日
                        Else
                            ' Without a swap, the pickers are stored exactly as shown, including a
                            ' date whose checkbox is off.
                            ClsCopy_Condition.Bln_FileTimeStamp_Past_StartDay = Me.Chk_01_02_03_01.Checked          '日付指定 開始日有効
                            ClsCopy_Condition.Date_FileTimeStamp_Past_StartDay = Me.DTP_01_02_03_01.Value           '日付指定 開始日
                            ClsCopy_Condition.Bln_FileTimeStamp_Past_EndDay = Me.Chk_01_02_03_02.Checked            '日付指定 終了日有効
                            ClsCopy_Condition.Date_FileTimeStamp_Past_EndDay = Me.DTP_01_02_03_02.Value             '日付指定 終了日
                        End If
                    End If

                    '拡張子設定
                    ClsCopy_ExName = ClsCopy.Cls_ExName
                    ' The extension mode index is written back through the same ByRef copy-back as
                    ' the date style.
                    Call SetRadioButtonToBuff(Me.Cls_RB_ExSetting, ClsCopy_ExName.Int_Get_ExName_Style)
                    ' The extension string is rebuilt from scratch. An empty list box leaves it
                    ' Nothing rather than an empty string.
                    ClsCopy_ExName.Str_Get_ExName = Nothing
                    ' A comma is added only before the second and later entries. For example,
                    ' items "txt", "", "log" give "txt,log": the blank item is skipped and no
                    ' comma trails.
                    For Int_Loop = 0 To Me.LB_02.Items.Count - 1
                        If Mdl_String.IsNullOrEmpty_Trim(Me.LB_02.Items(Int_Loop).ToString) = False Then
                            If Mdl_String.IsNullOrEmpty_Trim(ClsCopy_ExName.Str_Get_ExName) = False Then
                                ClsCopy_ExName.Str_Get_ExName &= ","
                            End If
                            ClsCopy_ExName.Str_Get_ExName &= Me.LB_02.Items(Int_Loop).ToString
                        End If
                    Next

                    'コピーリスト
                    ClsEncInfo = CType(Me.Cmb_03_01.SelectedItem, CYRIBEXPG_Main.CYRIBEX_EncodeInfo)
                    ' Encoding.Clone stores a separate writable instance, so the buffer does not
                    ' share the object held by the combo box item.
                    ClsCopy.Enc_ListEncodeing = CType(ClsEncInfo.Encode.Clone, Text.Encoding)


            End Select
            ' This is reached only if neither branch threw, and it is the single point where
            ' success is signalled to callers.
            BlnRtn_Value = True
        Catch ex As System.Exception

        End Try

        SetControl = BlnRtn_Value
    End Function
    ''' <summary>
    ''' ラジオボタンまたはチェックボックスの設定をポインタ引数の変数にセット
    ''' </summary>
    ''' <param name="ClsRef_RB">＜引数＞ ラジオボタン配列参照オブジェクト</param>
    ''' <param name="IntRef_SelectIndex">＜引数＞ 選択値セット変数参照オブジェクト</param>
    Private Sub SetRadioButtonToBuff(ByRef ClsRef_RB() As RadioButton, ByRef IntRef_SelectIndex As Integer)
        Try
            Dim Int_Loop As Integer = 0                                         'ループ用変数

            ' The loop stops at the first checked button, and its position becomes the stored
            ' value. If no button is checked, IntRef_SelectIndex is left unchanged.
            If ClsRef_RB Is Nothing = False Then
                For Int_Loop = 0 To ClsRef_RB.Length - 1
                    If ClsRef_RB(Int_Loop).Checked = True Then
                        IntRef_SelectIndex = Int_Loop
                        Exit For
                    End If
                Next
            End If
        Catch ex As System.Exception

        End Try
    End Sub
    ''' <summary>
    ''' ファイルサイズ設定有効チェックボックスのフックイベント処理
    ''' </summary>
    ''' <param name="sender">イベントオブジェクト</param>
    ''' <param name="e">イベント引数</param>
    Private Sub Chk_01_01_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chk_01_01.CheckedChanged
        Try
            '-----------------------------------------------------------------------------------------------
            '           チェックボックスクリック時処理
            '-----------------------------------------------------------------------------------------------
            Call Chk_01_01_CheckedChanged_Sub()
        Catch ex As System.Exception

        End Try
    End Sub
    ''' <summary>
    ''' ファイルサイズ設定有効チェックボックスの押下時イベント
    ''' </summary>
    Private Sub Chk_01_01_CheckedChanged_Sub()
        Try
            ' The whole file size panel follows the checkbox, so its child controls are unusable
            ' while the size filter is off.
            Me.P_01_01.Enabled = Me.Chk_01_01.Checked
        Catch ex As System.Exception

        End Try
    End Sub
    ''' <summary>
    ''' ファイル日付指定有効チェックボックスのフックイベント処理
    ''' </summary>
    ''' <param name="sender">イベントオブジェクト</param>
    ''' <param name="e">イベント引数</param>
    Private Sub Chk_01_02_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chk_01_02.CheckedChanged
        Try
            '-----------------------------------------------------------------------------------------------
            '           チェックボックスクリック時処理
            '-----------------------------------------------------------------------------------------------
            Call Chk_01_02_CheckedChanged_Sub()
        Catch ex As System.Exception

        End Try
    End Sub
    ''' <summary>
    ''' ファイル日付指定有効チェックボックスの押下時イベント
    ''' </summary>
    Private Sub Chk_01_02_CheckedChanged_Sub()
        Try
            ' Disabling this panel also covers the radio buttons and the date panels inside it,
            ' whatever their own Enabled values are.
            Me.P_01_02.Enabled = Me.Chk_01_02.Checked
        Catch ex As System.Exception

        End Try
    End Sub
    ''' <summary>
    ''' 過去v月間  v月間、v日間、日付指定のラジオボタン枠のフックイベント処理
    ''' </summary>
    ''' <param name="sender">イベントオブジェクト</param>
    ''' <param name="e">イベント引数</param>
    Private Sub RB_01_02_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                            Handles RB_01_02_01.CheckedChanged, RB_01_02_02.CheckedChanged, RB_01_02_03.CheckedChanged
        Try
            '-----------------------------------------------------------------------------------------------
            '           ラジオボタンクリック時処理
            '-----------------------------------------------------------------------------------------------
            Call RB_01_02_CheckedChanged_Sub()
        Catch ex As System.Exception

        End Try
    End Sub
    ''' <summary>
    ''' 過去v月間  v月間、v日間、日付指定のラジオボタンの押下時イベント
    ''' </summary>
    Private Sub RB_01_02_CheckedChanged_Sub()
        Try
            ' This guard is needed because the radio buttons can raise CheckedChanged before
            ' SetInitControl has built the array or after FormClosed has cleared it.
            If Me.Cls_RB_FileTimeStamp Is Nothing = False Then
                ' Exactly one of the three panels is enabled: the one matching the checked radio
                ' button.
                Me.P_01_02_01.Enabled = Me.Cls_RB_FileTimeStamp(0).Checked
                Me.P_01_02_02.Enabled = Me.Cls_RB_FileTimeStamp(1).Checked
                Me.P_01_02_03.Enabled = Me.Cls_RB_FileTimeStamp(2).Checked
                ' These calls must follow the panel update, because both routines act only when
                ' P_01_02_03 is already enabled.
                Call Chk_01_02_03_01_CheckedChanged_Sub()
                Call Chk_01_02_03_02_CheckedChanged_Sub()
            End If
        Catch ex As System.Exception

        End Try
    End Sub
    ''' <summary>
    ''' 過去v月間 v月間、v日間、日付指定 開始日のチェックボックス枠のフックイベント処理
    ''' </summary>
    ''' <param name="sender">イベントオブジェクト</param>
    ''' <param name="e">イベント引数</param>
    Private Sub Chk_01_02_03_01_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chk_01_02_03_01.CheckedChanged
        Try
            '-----------------------------------------------------------------------------------------------
            '           チェックボックスクリック時処理
            '-----------------------------------------------------------------------------------------------
            Call Chk_01_02_03_01_CheckedChanged_Sub()
        Catch ex As System.Exception

        End Try
    End Sub
    ''' <summary>
    ''' 過去v月間 v月間、v日間、日付指定 開始日のチェックボックス枠押下時イベント
    ''' </summary>
    Private Sub Chk_01_02_03_01_CheckedChanged_Sub()
        Try
            ' While the specified-date panel is disabled, the picker's own Enabled value is left
            ' alone. The disabled panel already makes it unusable, and it is brought up to date
            ' the next time the panel is enabled.
            If Me.P_01_02_03.Enabled = True Then
                Me.DTP_01_02_03_01.Enabled = Me.Chk_01_02_03_01.Checked
            End If
        Catch ex As System.Exception

        End Try
    End Sub
    ''' <summary>
    ''' 過去v月間 v月間、v日間、日付指定 終了日のチェックボックス枠のフックイベント処理
    ''' </summary>
    ''' <param name="sender">イベントオブジェクト</param>
    ''' <param name="e">イベント引数</param>
    Private Sub Chk_01_02_03_02_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chk_01_02_03_02.CheckedChanged
        Try
            '-----------------------------------------------------------------------------------------------
            '           チェックボックスクリック時処理
            '-----------------------------------------------------------------------------------------------
            Call Chk_01_02_03_02_CheckedChanged_Sub()
        Catch ex As System.Exception

        End Try
    End Sub
    ''' <summary>
    ''' 過去v月間 v月間、v日間、日付指定 終了日のチェックボックス枠押下時イベント
    ''' </summary>
    Private Sub Chk_01_02_03_02_CheckedChanged_Sub()
        Try
            ' This follows the same rule as the start date: the end picker tracks its checkbox
            ' only while the specified-date panel is enabled.
            If Me.P_01_02_03.Enabled = True Then
                Me.DTP_01_02_03_02.Enabled = Me.Chk_01_02_03_02.Checked
            End If
        Catch ex As System.Exception

        End Try
    End Sub
    ''' <summary>
    ''' 条件拡張子  全て確認する、指定拡張子は確認しない、指定拡張子のみ確認するのラジオボタンのフックイベント処理
    ''' </summary>
    ''' <param name="sender">イベントオブジェクト</param>
    ''' <param name="e">イベント引数</param>
    Private Sub RB_02_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                            Handles RB_02_01.CheckedChanged, RB_02_02.CheckedChanged, RB_02_03.CheckedChanged
        Try
            '-----------------------------------------------------------------------------------------------
            '           ラジオボタンクリック時処理
            '-----------------------------------------------------------------------------------------------
            Call RB_02_CheckedChanged_Sub()
        Catch ex As System.Exception

        End Try
    End Sub
    ''' <summary>
    ''' 条件拡張子  全て確認する、指定拡張子は確認しない、指定拡張子のみ確認するのラジオボタン押下時イベント
    ''' </summary>
    Private Sub RB_02_CheckedChanged_Sub()
        Try
            Dim IsVal_Change As Boolean = False

            If Me.Cls_RB_ExSetting Is Nothing = False Then
                ' Adding extensions makes sense only when the mode is not index 0, the "all"
                ' choice. Index 1 excludes the listed extensions and index 2 includes only them.
                IsVal_Change = Not CBool(Me.Cls_RB_ExSetting(0).Checked)

                ' The delete button has more conditions (a selection must exist), so it is set by
                ' its own routine instead of copying this flag.
                Me.Btn_02_01.Enabled = IsVal_Change
                '選択拡張子リストが選択された項目を変更
                Call Set_Btn_02_02_Enabled()
            End If
        Catch ex As System.Exception

        End Try
    End Sub
    ''' <summary>
    ''' 選択拡張子リストボックス  選択内容が変更された時のイベント
    ''' </summary>
    ''' <param name="sender">イベントオブジェクト</param>
    ''' <param name="e">イベント引数</param>
    Private Sub LB_02_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LB_02.SelectedIndexChanged
        Try
            '選択拡張子リストが選択された項目を変更
            Call Set_Btn_02_02_Enabled()
        Catch ex As System.Exception

        End Try
    End Sub
    ''' <summary>
    ''' 追加ボタン  押下時に拡張子入力ダイアログを表示する
    ''' </summary>
    ''' <param name="sender">イベントオブジェクト</param>
    ''' <param name="e">イベント引数</param>
    Private Sub Btn_02_01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_02_01.Click
        Try
            '拡張子入力用アプリケーションダイアログを表示
            Using Me_Asub As New Dialog_AddExName
                ' The dialog receives the LB_02 instance itself, not a copy of its items. Whatever
                ' that dialog changes in the list box appears directly in this form.
                Me_Asub.ExNameListBox = Me.LB_02
                Me_Asub.ShowDialog()
            End Using
        Catch ex As System.Exception

        End Try
    End Sub
    ''' <summary>
    ''' 削除ボタン 選択拡張子リストから選択項目を削除する
    ''' </summary>
    ''' <param name="sender">イベントオブジェクト</param>
    ''' <param name="e">イベント引数</param>
    Private Sub Btn_02_02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_02_02.Click
        Try
            ' Both checks are needed: SelectedIndex is -1 when nothing is chosen, which would make
            ' RemoveAt and SelectedItems(0) fail.
            If Me.LB_02.Items.Count > 0 AndAlso Me.LB_02.SelectedIndex <> -1 Then
                Dim Value As String = CStr(Me.LB_02.SelectedItems.Item(0))

                If Mdl_Msg.CYRIBEXMsgBox("選択拡張子「" & Value & "」を削除します。" & vbNewLine & _
                                        "よろしいですか？", MessageBoxButtons.YesNo, Nothing, MessageBoxIcon.Question, _
                                        MessageBoxDefaultButton.Button1, Nothing) = Windows.Forms.DialogResult.Yes Then
                    ' After removal the list box may have no selection, so the delete button's
                    ' state is recalculated straight away.
                    Me.LB_02.Items.RemoveAt(Me.LB_02.SelectedIndex)
                    '選択拡張子リストが選択された項目を変更
                    Call Set_Btn_02_02_Enabled()
                End If
            End If
        Catch ex As System.Exception

        End Try
    End Sub
    ''' <summary>
    ''' 選択拡張子削除ボタンの有効無効化設定処理
    ''' </summary>
    Private Sub Set_Btn_02_02_Enabled()
        Try
            ' Delete is enabled only when the list has items, one of them is selected, and the
            ' mode is not "all". For example, choosing "all" with an item selected still disables
            ' it.
            If Me.LB_02.Items.Count > 0 AndAlso Me.LB_02.SelectedIndex <> -1 AndAlso Me.Cls_RB_ExSetting(0).Checked = False Then
                Me.Btn_02_02.Enabled = True
            Else
                Me.Btn_02_02.Enabled = False
            End If
        Catch ex As System.Exception

        End Try
    End Sub
    ''' <summary>
    ''' タブコントロール上でデータをペイントするイベント
    ''' </summary>
    ''' <param name="sender">イベントオブジェクト</param>
    ''' <param name="e">イベント引数</param>
    Private Sub TabControl1_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles TabControl1.DrawItem
        Try
            '------------------------------------------------------------------------------------------------------
            '               変数宣言
            '------------------------------------------------------------------------------------------------------
            Dim Str_TabName As String = DirectCast(sender, TabControl).TabPages(e.Index).Text               'Tabページコントロールの名称取得
            Dim FontBrush As Brush = Nothing                                                            '文字のブラシ定義

            '------------------------------------------------------------------------------------------------------
            '           変数初期化
            '------------------------------------------------------------------------------------------------------
            Dim OrgBaseRect As New Rectangle

            '------------------------------------------------------------------------------------------------------
            '           「ペイント」
            '------------------------------------------------------------------------------------------------------
            If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                '選択状態
                '------------------------------------------------------------------------------------------------------
                Dim BaseHeight As Integer = 5                                                           'オレンジのライン幅

                FontBrush = Brushes.Black
                Dim BaseRect As Rectangle = New Rectangle _
                                                (e.Bounds.Location.X, _
                                                 e.Bounds.Location.Y, _
                                                 e.Bounds.Size.Width, _
                                                 BaseHeight)

                ' For the selected tab, the whole tab area is first filled dark orange. The
                ' background fill below then covers all but the top 5 pixels, leaving a 5-pixel
                ' orange strip.
                e.Graphics.FillRectangle(Brushes.DarkOrange, e.Bounds)          '基本ラインのペイント

                '本体下地のペイント
                OrgBaseRect = New Rectangle _
                                    (e.Bounds.X, _
                                    e.Bounds.Y + BaseHeight, _
                                    e.Bounds.Size.Width, _
                                    e.Bounds.Size.Height - BaseHeight)
            Else
                '非選択状態
                '------------------------------------------------------------------------------------------------------
                FontBrush = Brushes.Black
                ' An unselected tab gets no orange strip: its whole area is filled with the
                ' background brush.
                OrgBaseRect = New Rectangle(e.Bounds.Location, e.Bounds.Size)
            End If

            '文字位置用構造体
            Using StrFormat As New StringFormat
                StrFormat.Alignment = StringAlignment.Center
                StrFormat.LineAlignment = StringAlignment.Center

                ' The brush was created from the form's BackColor, so tab backgrounds match the
                ' dialog and not the default tab look.
                e.Graphics.FillRectangle(Cls_TabBackBrush, OrgBaseRect)
                'テキスト描画
                e.Graphics.DrawString(Str_TabName, e.Font, FontBrush, e.Bounds, StrFormat)
            End Using

        Catch ex As System.Exception

        End Try
    End Sub
End Class
