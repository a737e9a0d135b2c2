''' <summary>
''' Edits the comparison settings held in Mdl_Main.ClsPub_PgInfo.Cls_DIFF through a tabbed dialog,
''' and writes them back only when OK passes its checks. On Load, SetInitControl builds the
''' radio-button arrays and fills the combo lists, and then SetControl(True) copies the stored
''' values into the controls; OK validates and then calls SetControl(False) to copy the controls
''' back. Each radio group is an array whose position is the stored integer, so loading indexes the
''' array directly and saving asks SetRadioButtonToBuff for the checked position. Event handlers
''' only wrap _Sub methods, so SetControl can recompute the enabled states without an event.
''' DrawItem and Selecting grey out and block tabs by the same rules.
''' </summary>
Public Class Dialog_DIFF_Option

#Region "定数定義"
    ''' <summary>
    ''' タブＩＮＤＥＸ定数
    ''' </summary>
    ''' <remarks>タブコントロールコントロールのタブＩＮＤＥＸ定数</remarks>
    Private Enum CYRIBEX_PG_TabIndex As Integer
        ''' <summary>
        ''' These values must match the page order of TabControl1. OK uses them to jump to the page
        ''' that failed a check, and Selecting compares e.TabPageIndex against them. DrawItem's
        ''' literal Case 1, 2 refers to the same two pages, ComparisonMethod and AcquisitionMethod.
        ''' </summary>
        Index_ComparisonKind = 0 '比較種類
        Index_ComparisonMethod = 1 '比較方法
        Index_AcquisitionMethod = 2 '取得方法
        Index_AcquisitionConditions = 3 '取得条件
        Index_ExtensionSetup = 4 '拡張子設定
        Index_CopyPlaceSetup = 5 'コピー先設定
        Index_LogSetup = 6 'ログ設定
    End Enum
#End Region

#Region "クラス変数宣言"
    ''' <summary>
    ''' Each array below stays Nothing until SetInitControl fills it, and FormClosed sets it back to
    ''' Nothing. The position of a button in its array is the integer saved for that group, so
    ''' reordering the elements changes the meaning of the saved values.
    ''' </summary>
    Private Cls_RB_CompareStyle() As RadioButton = Nothing
    Private Cls_RB_CompareStyle2() As RadioButton = Nothing
    Private Cls_RB_CompareWay() As RadioButton = Nothing
    Private Cls_RB_GetWay() As RadioButton = Nothing
    ''' <summary>
    ''' Position 2 of this array is the date-range choice. OK validation,
    ''' RB_04_02_CheckedChanged_Sub and the start/end date handling all refer to it by that index.
    ''' </summary>
    Private Cls_RB_FileTimeStamp() As RadioButton = Nothing
    Private Cls_RB_ExSetting() As RadioButton = Nothing
    Private Cls_RB_CopyDestination() As RadioButton = Nothing
    Private Cls_RB_CopyCreateFolder() As RadioButton = Nothing
    Private Cls_RB_LogStyle() As RadioButton = Nothing

    ''' <summary>
    ''' Normal background for unselected, enabled tabs in DrawItem. It takes the form's BackColor at
    ''' the moment the instance is constructed, and later changes to BackColor are not picked up.
    ''' </summary>
    Private Cls_TabBackBrush As New SolidBrush(Me.BackColor)
    ''' <summary>
    ''' SetInitControl passes TabControl1 to this helper before anything else is set up.
    ''' </summary>
    Private Cls_TabControl As New CYRIBEXTabcontrol

#End Region

#Region "メニュー処理"
    ''' <summary>
    ''' ＯＫボタンが押された時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OK_Button_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Any exception escaping the real work is swallowed here. The dialog then stays open with
        ' no DialogResult set.
        Try
            OK_Button_Click_Sub()
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Runs two checks, then saves and closes. If either check fails, the user gets a message, the
    ''' failing tab is selected and the method returns without writing anything, so the dialog stays
    ''' open.
    ''' </summary>
    Private Sub OK_Button_Click_Sub()
        Try
            ' Position 0 of the compare-way array is the quick comparison. Only in that mode must
            ' at least one of the four compare checkboxes be ticked. Position 1 skips this check
            ' entirely.
            If Me.Cls_RB_CompareWay(0).Checked = True Then
                If Me.Chk_02_01_01.Checked = False AndAlso _
                    Me.Chk_02_01_02.Checked = False AndAlso _
                    Me.Chk_02_01_03.Checked = False AndAlso _
                    Me.Chk_02_01_04.Checked = False Then
                    Call CYRIBEXMsgBox("クイック比較の場合は、比較内容を" & _
                                   "1つ以上選択してください。", _
                                   MessageBoxButtons.OK, Nothing, _
                                   MessageBoxIcon.Error, _
                                   MessageBoxDefaultButton.Button1, _
                                   Nothing)
                    Me.TabControl1.SelectedIndex = CYRIBEX_PG_TabIndex.Index_ComparisonMethod
                    Exit Sub
                End If
            End If

            ' The date check applies only when the timestamp condition is switched on and the
            ' third radio (date range) is chosen. In that case at least one of the start-date and
            ' end-date checkboxes must be ticked. Months or days mode needs neither.
            If Me.Chk_04_02.Checked = True Then
                If Me.Cls_RB_FileTimeStamp(2).Checked = True AndAlso _
                    Me.Chk_04_02_03_01.Checked = False AndAlso _
                    Me.Chk_04_02_03_02.Checked = False Then
                    Call CYRIBEXMsgBox("取得条件の日付指定が設定されていません。", _
                                   MessageBoxButtons.OK, Nothing, _
                                   MessageBoxIcon.Error, _
                                   MessageBoxDefaultButton.Button1, _
                                   Nothing)
                    ' Moves the user to the conditions page so the missing date choice is visible.
                    ' The move goes through TabControl1's Selecting handler like any other tab
                    ' change.
                    Me.TabControl1.SelectedIndex = CYRIBEX_PG_TabIndex.Index_AcquisitionConditions
                    Exit Sub
                End If
            End If

            ' Copies every control back into the shared settings. The Boolean result is not
            ' checked here, and the DialogResult is set and the form closed afterwards either way.
            Call Me.SetControl(False)
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' キャンセルボタンが押された時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Cancel is wrapped in the same way as OK, so a failure leaves the dialog open.
        Try
            Call Cancel_Button_Click_Sub()
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' SetControl(False) is never reached on this path, so no control value is written back to the
    ''' settings.
    ''' </summary>
    Private Sub Cancel_Button_Click_Sub()
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
#End Region

#Region "フォーム処理"
    ''' <summary>
    ''' フォームロード時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Dialog_DIFF_Option_Load(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) Handles Me.Load
        ' The order matters. SetControl(True) indexes the radio arrays and sets SelectedIndex on
        ' combos that SetInitControl fills, so running SetControl first would fail on Nothing
        ' arrays or empty lists.
        Try
            '-----------------------------------------------------------------------
            'コントロール初期設定
            '-----------------------------------------------------------------------
            Call Me.SetInitControl()
            '-----------------------------------------------------------------------
            'コントロール初期セット
            '-----------------------------------------------------------------------
            If Not Me.SetControl(True) Then
                ' SetControl returns False when any step of the loading throws, for example a
                ' stored index outside a radio array or outside a combo's item range. Disabling OK
                ' keeps a half-loaded screen from being written back.
                Me.OK_Button.Enabled = False
            End If
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' フォームクローズ時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Dialog_DIFF_Option_FormClosed(ByVal sender As Object, _
                                              ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The same release runs for all nine radio arrays. It clears each slot and then drops the
        ' array, skipping any array that SetInitControl never created. The buttons themselves
        ' remain owned by the form.
        Try
            Dim IntCnt As Integer
            '-----------------------------------------------------------------------
            '配列クラス破棄
            '-----------------------------------------------------------------------
            If Not (Me.Cls_RB_CompareStyle Is Nothing) Then
                ' For an array of Length n this clears indices 0 to n-1. An array of Length 0
                ' skips the loop, because the end value is then -1.
                For IntCnt = 0 To Me.Cls_RB_CompareStyle.Length - 1
                    Me.Cls_RB_CompareStyle(IntCnt) = Nothing
                Next
                Me.Cls_RB_CompareStyle = Nothing
            End If

            If Not (Me.Cls_RB_CompareStyle2 Is Nothing) Then
                For IntCnt = 0 To Me.Cls_RB_CompareStyle2.Length - 1
                    Me.Cls_RB_CompareStyle2(IntCnt) = Nothing
                Next
                Me.Cls_RB_CompareStyle2 = Nothing
            End If

            If Not (Me.Cls_RB_CompareWay Is Nothing) Then
                For IntCnt = 0 To Me.Cls_RB_CompareWay.Length - 1
                    Me.Cls_RB_CompareWay(IntCnt) = Nothing
                Next
                Me.Cls_RB_CompareWay = Nothing
            End If

            If Not (Me.Cls_RB_GetWay Is Nothing) Then
                For IntCnt = 0 To Me.Cls_RB_GetWay.Length - 1
                    Me.Cls_RB_GetWay(IntCnt) = Nothing
                Next
                Me.Cls_RB_GetWay = Nothing
            End If

            If Not (Me.Cls_RB_FileTimeStamp Is Nothing) Then
                For IntCnt = 0 To Me.Cls_RB_FileTimeStamp.Length - 1
                    Me.Cls_RB_FileTimeStamp(IntCnt) = Nothing
                Next
                Me.Cls_RB_FileTimeStamp = Nothing
            End If

            If Not (Me.Cls_RB_ExSetting Is Nothing) Then
                For IntCnt = 0 To Me.Cls_RB_ExSetting.Length - 1
                    Me.Cls_RB_ExSetting(IntCnt) = Nothing
                Next
                Me.Cls_RB_ExSetting = Nothing
            End If

            If Not (Me.Cls_RB_CopyDestination Is Nothing) Then
                For IntCnt = 0 To Me.Cls_RB_CopyDestination.Length - 1
                    Me.Cls_RB_CopyDestination(IntCnt) = Nothing
                Next
                Me.Cls_RB_CopyDestination = Nothing
            End If

            If Not (Me.Cls_RB_CopyCreateFolder Is Nothing) Then
                For IntCnt = 0 To Me.Cls_RB_CopyCreateFolder.Length - 1
                    Me.Cls_RB_CopyCreateFolder(IntCnt) = Nothing
                Next
                Me.Cls_RB_CopyCreateFolder = Nothing
            End If

            If Not (Me.Cls_RB_LogStyle Is Nothing) Then
                For IntCnt = 0 To Me.Cls_RB_LogStyle.Length - 1
                    Me.Cls_RB_LogStyle(IntCnt) = Nothing
                Next
                Me.Cls_RB_LogStyle = Nothing
            End If


        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
#End Region

#Region "内部処理用関数"
    ''' <summary>
    ''' コントロール初期設定処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetInitControl()
        ' Builds everything SetControl relies on: the tab styling, the radio arrays in saved-index
        ' order, and the combo item lists whose SelectedIndex is saved as an enum. A failure
        ' partway leaves later arrays as Nothing, and the Catch hides it.
        Try
            '-----------------------------------------------------------------------
            'タブの色、アイテムを設定
            '-----------------------------------------------------------------------
            Call Me.Cls_TabControl.SetTabInitInfo(TabControl1)
            '-----------------------------------------------------------------------
            '配列ラジオボタンクラス化
            '-----------------------------------------------------------------------
            ReDim Me.Cls_RB_CompareStyle(4)
            ' ReDim(4) gives five slots, 0 to 4. A stored Int_CompareStyle of 0 checks RB_01_01
            ' and 4 checks RB_01_05, and SetRadioButtonToBuff maps back the same way.
            Me.Cls_RB_CompareStyle(0) = Me.RB_01_01
            Me.Cls_RB_CompareStyle(1) = Me.RB_01_02
            Me.Cls_RB_CompareStyle(2) = Me.RB_01_03
            Me.Cls_RB_CompareStyle(3) = Me.RB_01_04
            Me.Cls_RB_CompareStyle(4) = Me.RB_01_05

            ReDim Me.Cls_RB_CompareStyle2(1)
            Me.Cls_RB_CompareStyle2(0) = Me.RB_01_01_01
            Me.Cls_RB_CompareStyle2(1) = Me.RB_01_01_02

            ReDim Me.Cls_RB_CompareWay(1)
            Me.Cls_RB_CompareWay(0) = Me.RB_02_01
            Me.Cls_RB_CompareWay(1) = Me.RB_02_02

            ' Six acquisition choices: Int_GetWay 0 to 5 maps to RB_03_01 to RB_03_06.
            ReDim Me.Cls_RB_GetWay(5)
            Me.Cls_RB_GetWay(0) = Me.RB_03_01
            Me.Cls_RB_GetWay(1) = Me.RB_03_02
            Me.Cls_RB_GetWay(2) = Me.RB_03_03
            Me.Cls_RB_GetWay(3) = Me.RB_03_04
            Me.Cls_RB_GetWay(4) = Me.RB_03_05
            Me.Cls_RB_GetWay(5) = Me.RB_03_06
            '-----------------------------------------------------------------------
            'コンボボックス項目追加（ファイルサイズ）
            '-----------------------------------------------------------------------
            With Me.Cmb_04_01_01
                ' Items is cleared before adding, so the list holds exactly these two entries even
                ' if this method runs twice. Index 0 and 1 are what SetControl stores as the
                ' file-size style, after casting to CYRIBEX_DIFFERENCE_CONDITION_FILE_SIZE.
                .Items.Clear()
                .Items.Add("最低")
                .Items.Add("最高")
            End With

            '-----------------------------------------------------------------------
            'コンボボックス項目追加（ファイルタイムスタンプ）
            '-----------------------------------------------------------------------
            With Me.Cmb_04_02_01
                ' Index 0 (creation date) and 1 (last modified) become Int_FileTimeStampStyle
                ' through a cast to CYRIBEX_DIFFERENCE_CONDITION_FILE_TIMESTAMP.
                .Items.Clear()
                .Items.Add("作成日")
                .Items.Add("最終更新日")
            End With
            '-----------------------------------------------------------------------
            '配列ラジオボタンクラス化
            '-----------------------------------------------------------------------
            ReDim Me.Cls_RB_FileTimeStamp(2)
            ' Each button here also gets an enum member in Tag. The value actually saved is still
            ' the array position found by SetRadioButtonToBuff, and Tag is not read back in this
            ' class.
            Me.Cls_RB_FileTimeStamp(0) = Me.RB_04_02_01
            Me.Cls_RB_FileTimeStamp(0).Tag = Cls_Main.CYRIBEX_DIFFERENCE_CONDITION_FILE_TIMESTAMP_PAST.STYLE_MONTH
            Me.Cls_RB_FileTimeStamp(1) = Me.RB_04_02_02
            Me.Cls_RB_FileTimeStamp(1).Tag = Cls_Main.CYRIBEX_DIFFERENCE_CONDITION_FILE_TIMESTAMP_PAST.STYLE_DAY
            Me.Cls_RB_FileTimeStamp(2) = Me.RB_04_02_03
            Me.Cls_RB_FileTimeStamp(2).Tag = Cls_Main.CYRIBEX_DIFFERENCE_CONDITION_FILE_TIMESTAMP_PAST.STYLE_SELECT

            ReDim Me.Cls_RB_ExSetting(2)
            ' As with the timestamp radios, the saved Int_Get_ExName_Style is the array position.
            ' Position 0 (Tag STYLE_ALL) is also the case that disables the add and delete buttons
            ' in RB_05_CheckedChanged_Sub.
            Me.Cls_RB_ExSetting(0) = Me.RB_05_01
            Me.Cls_RB_ExSetting(0).Tag = Cls_Main.CYRIBEX_DIFFERENCE_GET_EXNAME_STYLE.STYLE_ALL
            Me.Cls_RB_ExSetting(1) = Me.RB_05_02
            Me.Cls_RB_ExSetting(1).Tag = Cls_Main.CYRIBEX_DIFFERENCE_GET_EXNAME_STYLE.STYLE_NOT_SELECT
            Me.Cls_RB_ExSetting(2) = Me.RB_05_03
            Me.Cls_RB_ExSetting(2).Tag = Cls_Main.CYRIBEX_DIFFERENCE_GET_EXNAME_STYLE.STYLE_SELECT

            ReDim Me.Cls_RB_CopyDestination(1)
            ' Position 0 (automatic day folder) enables the copy-result option, and position 1
            ' enables the same-name handling combo. RB_06_01_CheckedChanged_Sub applies this.
            Me.Cls_RB_CopyDestination(0) = Me.RB_06_01
            Me.Cls_RB_CopyDestination(0).Tag = Cls_Main.CYRIBEX_DIFFERENCE_COPY_DESTINATION_STYLE.STYLE_AUTO_CREATE_DAY_FOLDER
            Me.Cls_RB_CopyDestination(1) = Me.RB_06_02
            Me.Cls_RB_CopyDestination(1).Tag = Cls_Main.CYRIBEX_DIFFERENCE_COPY_DESTINATION_STYLE.STYLE_NOT_CREATE_DAY_FOLDER

            'コンボボックス項目追加（同名ファイルの処理）
            With Me.Cmb_06_02
                ' SelectedIndex of this list is saved as
                ' CYRIBEX_DIFFERENCE_COPY_EQUAL_FILENAME_STYLE and restored by index. Clearing
                ' first keeps the seven entries at indices 0 to 6.
                .Items.Clear()
                .Items.Add("同名ファイルが有る場合は、上書き確認をする")
                .Items.Add("同名ファイルが有る場合は、コピーしない")
                .Items.Add("確認なしで上書きする")
                .Items.Add("新しいタイムスタンプの場合はコピーする")
                .Items.Add("古いタイムスタンプの場合はコピーする")
                .Items.Add("ファイルサイズが大きい場合はコピーする")
                .Items.Add("ファイルサイズが小さい場合はコピーする")
            End With

            '-----------------------------------------------------------------------
            '配列ラジオボタンクラス化
            '-----------------------------------------------------------------------
            ReDim Me.Cls_RB_CopyCreateFolder(2)
            ' Three folder-creation choices, stored as Int_Copy_CreateFolderStyle 0 to 2.
            Me.Cls_RB_CopyCreateFolder(0) = Me.RB_06_04_01
            Me.Cls_RB_CopyCreateFolder(1) = Me.RB_06_04_02
            Me.Cls_RB_CopyCreateFolder(2) = Me.RB_06_04_03

            '-----------------------------------------------------------------------
            '配列ラジオボタンクラス化
            '-----------------------------------------------------------------------
            ReDim Me.Cls_RB_LogStyle(1)
            ' Two log styles: Int_Log_Style 0 or 1.
            Me.Cls_RB_LogStyle(0) = Me.RB_07_01_01
            Me.Cls_RB_LogStyle(1) = Me.RB_07_01_02

            '-----------------------------------------------------------------------
            'コンボボックス項目追加（エンコーディング）
            '-----------------------------------------------------------------------
            With Me.Cmb_07_04
                .Items.Clear()
                ' Encoding.GetEncodings returns an EncodingInfo for every encoding the runtime
                ' knows about. GetEncoding then creates an Encoding object for each one, so this
                ' list contains only Encoding instances.
                Dim EncInfo() As System.Text.EncodingInfo = System.Text.Encoding.GetEncodings()
                Dim EncVal As System.Text.Encoding
                Dim EncData As CYRIBEXPG_Main.CYRIBEX_EncodeInfo

                For IntCnt As Integer = 0 To EncInfo.Length - 1
                    'エンコードを取得
                    EncVal = EncInfo(IntCnt).GetEncoding()
                    ' Each combo item pairs EncodingName, which is what the user sees, with the
                    ' Encoding itself. SetControl later finds the stored encoding by comparing
                    ' against this Encode value.
                    EncData = New CYRIBEXPG_Main.CYRIBEX_EncodeInfo(EncVal.EncodingName, EncVal)
                    .Items.Add(EncData)
                Next
            End With

        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' When BlnVal_Set is True, this copies from Cls_DIFF to the controls; otherwise it copies from
    ''' the controls to Cls_DIFF. It returns False if any step throws. Steps done before the failure
    ''' keep their effect, and the Finally still runs after Exit Function in the Catch.
    ''' </summary>
    Private Function SetControl(ByVal BlnVal_Set As Boolean) As Boolean
        ' Starts as success. Only the Catch turns it to False.
        SetControl = True
        '-----------------------------------------------------------------------
        'ワーク変数宣言
        '-----------------------------------------------------------------------
        Dim ClsDIFF As Cls_Main.CYRIBEXPgInfo_Difference
        Dim BlnRetc As Boolean = False '戻り値
        Dim IntCnt As Integer '汎用カウンタ(Integer)
        Try
            '-----------------------------------------------------------------------
            'BlnVal_Setの値によって処理を行う
            '   True:画面に設定値をセット
            '   False:設定値内部変数へセット
            '-----------------------------------------------------------------------
            Select Case BlnVal_Set
                Case True 'BlnVal_Set = True の時
                    '-----------------------------------------------------------------------
                    '内部変数から画面に設定値をセット
                    '-----------------------------------------------------------------------
                    ClsDIFF = Mdl_Main.ClsPub_PgInfo.Cls_DIFF
                    With ClsDIFF
                        '比較内容のスタイルの設定
                        Me.Cls_RB_CompareStyle(.Int_CompareStyle).Checked = True
                        Me.Cls_RB_CompareStyle2(.Int_CompareStyle2).Checked = True
                        '比較方法のスタイルの設定
                        Me.Cls_RB_CompareWay(.Int_CompareWay).Checked = True
                        ' These four boxes are the same ones OK validation requires when quick
                        ' comparison is selected.
                        Me.Chk_02_01_01.Checked = .Bln_CW_TimeStamp
                        Me.Chk_02_01_01_01.Checked = .Bln_CW_TimeStamp_Not2Second
                        Me.Chk_02_01_02.Checked = .Bln_CW_FileSize
                        Me.Chk_02_01_03.Checked = .Bln_CW_FileAttributes
                        Me.Chk_02_01_04.Checked = .Bln_CW_BINARY
                        '取得方法
                        Me.Cls_RB_GetWay(.Int_GetWay).Checked = True
                        '取得条件
                        With .Cls_Condition
                            '取得条件・ファイルサイズの設定
                            Me.Chk_04_01.Checked = .Bln_FileSize
                            ' SelectedIndex accepts -1 (no selection) or 0 to 1 here. Any other
                            ' stored value throws ArgumentOutOfRangeException.
                            Me.Cmb_04_01_01.SelectedIndex = .Int_FileSizeStyle
                            ' A stored size of zero or less is raised to 1 before display. For
                            ' example, 0 or -5 becomes 1, and 250 stays 250. The raised value is
                            ' written into .Int_FileSize itself, not just shown.
                            If .Int_FileSize <= 0 Then .Int_FileSize = 1
                            ' NumericUpDown.Value throws if the number lies outside the control's
                            ' Minimum and Maximum. The clamp above only covers the lower side.
                            Me.NUD_04_01_01.Value = CDec(.Int_FileSize)

                            '取得条件・タイムスタンプの設定
                            Me.Chk_04_02.Checked = .Bln_FileTimeStamp
                            Me.Cmb_04_02_01.SelectedIndex = .Int_FileTimeStampStyle

                            '取得条件・タイムスタンプ・過去限定の設定(月)
                            Me.Cls_RB_FileTimeStamp(.Int_FileTimeStamp_PastStyle).Checked = True
                            ' The month and day counts are loaded whichever past style is chosen,
                            ' so switching radios later still shows the stored numbers.
                            Me.NUD_04_02_01.Value = CDec(.Int_FileTimeStamp_Past_Month)

                            '取得条件・タイムスタンプ・過去限定の設定(日)
                            Me.NUD_04_02_02.Value = CDec(.Int_FileTimeStamp_Past_Day)

                            '取得条件・タイムスタンプ・過去限定の設定(開始日)
                            Me.Chk_04_02_03_01.Checked = .Bln_FileTimeStamp_Past_StartDay
                            ' For a Date, Nothing is the default value. An unset start date
                            ' therefore leaves the picker at whatever value it already holds.
                            If .Date_FileTimeStamp_Past_StartDay <> Nothing Then
                                Me.DTP_04_02_03_01.Value = .Date_FileTimeStamp_Past_StartDay
                            End If

                            '取得条件・タイムスタンプ・過去限定の設定(終了日)
                            Me.Chk_04_02_03_02.Checked = .Bln_FileTimeStamp_Past_EndDay
                            ' The end date follows the same rule: an unset date keeps the picker's
                            ' current value.
                            If .Date_FileTimeStamp_Past_EndDay <> Nothing Then
                                Me.DTP_04_02_03_02.Value = .Date_FileTimeStamp_Past_EndDay
                            End If
                        End With

                        '拡張子設定
                        With .Cls_ExName
                            '比較方法のスタイル設定
                            Me.Cls_RB_ExSetting(.Int_Get_ExName_Style).Checked = True

                            'リストボックスへの項目追加
                            Me.LB_05.Items.Clear()
                            ' Extensions are stored as one comma-separated string. For example, "
                            ' .txt , .log" loads as the two items ".txt" and ".log", because each
                            ' part is trimmed.
                            Dim ExSplit() As String
                            If Not String.IsNullOrEmpty(.Str_Get_ExName) Then
                                ' Appending ",," always produces trailing empty parts after Split.
                                ' The IsNullOrEmpty_Trim test below drops them, along with any
                                ' blank entries between commas.
                                ExSplit = (.Str_Get_ExName & ",,").Split(CChar(","))
                                For IntCnt = 0 To ExSplit.Length - 1
                                    ' Only non-blank parts are added, so "a,,b" yields two list
                                    ' items, not three.
                                    If Not Mdl_String.IsNullOrEmpty_Trim(ExSplit(IntCnt)) Then
                                        Me.LB_05.Items.Add(ExSplit(IntCnt).Trim)
                                    End If
                                Next
                            End If
                        End With

                        'コピー先設定
                        Me.Cls_RB_CopyDestination(.Int_Copy_CopyDestinationStyle).Checked = True
                        ' Whether this box is enabled is decided afterwards, by
                        ' RB_06_01_CheckedChanged_Sub.
                        Me.Chk_06_01_01.Checked = .Bln_Copy_CopyResultSetSource
                        ' The seven items added in SetInitControl must stay in the order of
                        ' CYRIBEX_DIFFERENCE_COPY_EQUAL_FILENAME_STYLE, because the index is
                        ' saved as that enum.
                        Me.Cmb_06_02.SelectedIndex = .Int_Copy_EqualFileNameStyle
                        Me.Chk_06_03.Checked = .Bln_Copy_BeforeDeleteAll
                        Me.Cls_RB_CopyCreateFolder(.Int_Copy_CreateFolderStyle).Checked = True
                        Me.Chk_06_04.Checked = .Bln_Copy_FileCompare
                        ' The simultaneous copy count must be 1 to 10, and anything else is reset
                        ' to 1. For example, 0 becomes 1, 11 becomes 1 and 4 stays 4. As with the
                        ' file size, the reset is written into the settings field before display.
                        Dim IntCount As Integer = .Int_SimultaneousCopyFileCount
                        If (1 > IntCount) OrElse (10 < IntCount) Then
                            .Int_SimultaneousCopyFileCount = 1
                        End If
                        Me.NUD_06_05.Value = CDec(.Int_SimultaneousCopyFileCount)

                        'ログ設定
                        Me.Cls_RB_LogStyle(.Int_Log_Style).Checked = True
                        Me.Chk_07_02.Checked = .Bln_Log_DestinationCopyFileName
                        Me.Chk_07_03.Checked = .Bln_Log_NotFile_WriteFolderInfo

                        ' Selects the first combo entry whose Encode equals the stored log
                        ' encoding. Encoding.Equals compares the code page and the fallbacks, not
                        ' the instance. If nothing matches, SelectedIndex stays -1.
                        For IntCnt = 0 To Me.Cmb_07_04.Items.Count - 1
                            ' The cast assumes every item is a CYRIBEX_EncodeInfo, which holds
                            ' because SetInitControl adds only that type.
                            If .Enc_LogEncodeing.Equals(CType(Me.Cmb_07_04.Items(IntCnt), CYRIBEXPG_Main.CYRIBEX_EncodeInfo).Encode) Then
                                Me.Cmb_07_04.SelectedIndex = IntCnt
                                Exit For
                            End If
                        Next
                    End With
                    ' Setting Checked above raises CheckedChanged only when the value actually
                    ' changes. These direct calls apply the enabled and disabled states even when
                    ' a loaded value equals the control's default.
                    Call Me.RB_01_01_CheckedChanged_Sub()
                    Call Me.RB_02_01_CheckedChanged_Sub()
                    Call Me.Chk_04_01_CheckedChanged_Sub()
                    Call Me.Chk_04_02_CheckedChanged_Sub()
                    Call Me.RB_04_02_CheckedChanged_Sub()
                    Call Me.RB_05_CheckedChanged_Sub()
                    Call Me.RB_06_01_CheckedChanged_Sub()

                ' Saving path: each value is read from the controls and assigned into Cls_DIFF.
                Case Else '上記以外
                    '-----------------------------------------------------------------------
                    '画面から内部変数に設定値をセット
                    '-----------------------------------------------------------------------
                    ClsDIFF = Mdl_Main.ClsPub_PgInfo.Cls_DIFF
                    With ClsDIFF
                        '比較内容のスタイルの設定
                        Call Me.SetRadioButtonToBuff(Me.Cls_RB_CompareStyle, _
                                                     .Int_CompareStyle)
                        Call Me.SetRadioButtonToBuff(Me.Cls_RB_CompareStyle2, _
                                                     .Int_CompareStyle2)

                        '比較方法のスタイルの設定
                        Call Me.SetRadioButtonToBuff(Me.Cls_RB_CompareWay, _
                                                     .Int_CompareWay)
                        ' The timestamp sub-option is saved even when its checkbox is disabled, so
                        ' its last state is kept.
                        .Bln_CW_TimeStamp = Me.Chk_02_01_01.Checked
                        .Bln_CW_TimeStamp_Not2Second = Me.Chk_02_01_01_01.Checked
                        .Bln_CW_FileSize = Me.Chk_02_01_02.Checked
                        .Bln_CW_FileAttributes = Me.Chk_02_01_03.Checked
                        .Bln_CW_BINARY = Me.Chk_02_01_04.Checked

                        '取得方法
                        Call Me.SetRadioButtonToBuff(Me.Cls_RB_GetWay, _
                                                     .Int_GetWay)

                        '取得条件
                        With .Cls_Condition
                            '取得条件・ファイルサイズの設定
                            .Bln_FileSize = Me.Chk_04_01.Checked
                            ' If no item is selected, SelectedIndex is -1 and that -1 is cast into
                            ' the enum as it is.
                            .Int_FileSizeStyle = CType(Me.Cmb_04_01_01.SelectedIndex, Cls_Main.CYRIBEX_DIFFERENCE_CONDITION_FILE_SIZE)
                            ' Convert.ToInt32 rounds the decimal Value to the nearest integer.
                            .Int_FileSize = Convert.ToInt32(Me.NUD_04_01_01.Value)

                            '取得条件・タイムスタンプの設定
                            .Bln_FileTimeStamp = Me.Chk_04_02.Checked
                            .Int_FileTimeStampStyle = CType(Me.Cmb_04_02_01.SelectedIndex, Cls_Main.CYRIBEX_DIFFERENCE_CONDITION_FILE_TIMESTAMP)

                            '取得条件・タイムスタンプ・過去限定の設定(月)
                            Call Me.SetRadioButtonToBuff(Me.Cls_RB_FileTimeStamp, _
                                                         .Int_FileTimeStamp_PastStyle)
                            ' Months and days are saved regardless of which past style is chosen.
                            .Int_FileTimeStamp_Past_Month = Convert.ToInt32(Me.NUD_04_02_01.Value)

                            '取得条件・タイムスタンプ・過去限定の設定(日)
                            .Int_FileTimeStamp_Past_Day = Convert.ToInt32(Me.NUD_04_02_02.Value)

                            '取得条件・タイムスタンプ・過去限定の設定(開始～終了)
                            If .Int_FileTimeStamp_PastStyle = Cls_Main.CYRIBEX_DIFFERENCE_CONDITION_FILE_TIMESTAMP_PAST.STYLE_SELECT Then
                                '日付指定の場合
                                Dim BlnChangFlag As Boolean
                                ' Set to True only when both dates are ticked and the start is
                                ' later than the end. The two sides are then saved swapped, so the
                                ' stored range always runs forward.
                                BlnChangFlag = False

                                ' A single ticked date has no partner to compare against, so it is
                                ' saved as it is.
                                If Me.Chk_04_02_03_01.Checked = True AndAlso _
                                    Me.Chk_04_02_03_02.Checked = True Then
                                    '開始日と終了日がセットされている場合は、入れ替えチェック
                                    If Me.DTP_04_02_03_01.Value.CompareTo(Me.DTP_04_02_03_02.Value) > 0 Then
                                        BlnChangFlag = True
                                    End If
                                End If

                                ' When swapped, each checkbox flag moves with its date. For
                                ' example, a ticked start later than an unticked end is never
                                ' swapped, because both must be ticked to get here.
                                If BlnChangFlag = True Then
                                    .Bln_FileTimeStamp_Past_StartDay = Me.Chk_04_02_03_02.Checked
                                    .Date_FileTimeStamp_Past_StartDay = Me.DTP_04_02_03_02.Value
                                    .Bln_FileTimeStamp_Past_EndDay = Me.Chk_04_02_03_01.Checked
                                    .Date_FileTimeStamp_Past_EndDay = Me.DTP_04_02_03_01.Value
                                Else
                                    ' No swap: start and end are saved as shown. Outside the
                                    ' date-range style, this whole block is skipped and the stored
                                    ' start and end fields keep their previous values.
                                    .Bln_FileTimeStamp_Past_StartDay = Me.Chk_04_02_03_01.Checked
                                    .Date_FileTimeStamp_Past_StartDay = Me.DTP_04_02_03_01.Value
                                    .Bln_FileTimeStamp_Past_EndDay = Me.Chk_04_02_03_02.Checked
                                    .Date_FileTimeStamp_Past_EndDay = Me.DTP_04_02_03_02.Value
                                End If
                            End If
                        End With

                        '拡張子設定
                        With .Cls_ExName
                            '比較方法のスタイル設定
                            Call Me.SetRadioButtonToBuff(Me.Cls_RB_ExSetting, _
                                                         .Int_Get_ExName_Style)

                            'リストボックスへの項目追加
                            .Str_Get_ExName = Nothing
                            ' Joins the list items with "," and no spaces, skipping empty ones.
                            ' For example, items ".txt" and ".log" save as ".txt,.log", and an
                            ' empty list leaves the field Nothing.
                            For IntCnt = 0 To Me.LB_05.Items.Count - 1
                                If Not String.IsNullOrEmpty(Me.LB_05.Items(IntCnt).ToString) Then
                                    ' A comma is added only before the second and later items, so
                                    ' the result never starts or ends with a comma.
                                    If Not String.IsNullOrEmpty(.Str_Get_ExName) Then
                                        .Str_Get_ExName &= ","
                                    End If
                                    .Str_Get_ExName &= Me.LB_05.Items(IntCnt).ToString
                                End If
                            Next
                        End With

                        'コピー先設定
                        Call Me.SetRadioButtonToBuff(Me.Cls_RB_CopyDestination, _
                                                     .Int_Copy_CopyDestinationStyle)
                        ' Saved even when the box is disabled, so the user's last choice survives.
                        .Bln_Copy_CopyResultSetSource = Me.Chk_06_01_01.Checked
                        ' Relies on the combo's item order matching the enum, as set up in
                        ' SetInitControl.
                        .Int_Copy_EqualFileNameStyle = CType(Me.Cmb_06_02.SelectedIndex, Cls_Main.CYRIBEX_DIFFERENCE_COPY_EQUAL_FILENAME_STYLE)
                        .Bln_Copy_BeforeDeleteAll = Me.Chk_06_03.Checked

                        Call Me.SetRadioButtonToBuff(Me.Cls_RB_CopyCreateFolder, _
                                                     .Int_Copy_CreateFolderStyle)
                        .Bln_Copy_FileCompare = Me.Chk_06_04.Checked
                        ' The control's own Minimum and Maximum bound this value. The 1 to 10 rule
                        ' is applied only when loading.
                        .Int_SimultaneousCopyFileCount = Convert.ToInt32(Me.NUD_06_05.Value)

                        'ログ設定
                        Call Me.SetRadioButtonToBuff(Me.Cls_RB_LogStyle, _
                                                     .Int_Log_Style)
                        .Bln_Log_DestinationCopyFileName = Me.Chk_07_02.Checked
                        .Bln_Log_NotFile_WriteFolderInfo = Me.Chk_07_03.Checked
                        Dim EncDat As CYRIBEXPG_Main.CYRIBEX_EncodeInfo
                        ' SelectedItem is Nothing when no encoding is chosen. Reading
                        ' EncDat.Encode then throws, the Catch makes the function return False,
                        ' and every field assigned above keeps its new value.
                        EncDat = CType(Me.Cmb_07_04.SelectedItem, CYRIBEXPG_Main.CYRIBEX_EncodeInfo)
                        ' Stores a clone of the Encoding, not the instance held inside the combo
                        ' item.
                        .Enc_LogEncodeing = CType(EncDat.Encode.Clone(), System.Text.Encoding)
                    End With
            End Select

        Catch ex As Exception
            ' Signals failure to the caller. Load uses this result to disable OK.
            SetControl = False
            Exit Function
        Finally
            '-----------------------------------------------------------------------
            '変数開放
            '-----------------------------------------------------------------------
            ClsDIFF = Nothing
        End Try
    End Function

    ''' <summary>
    ''' ラジオボタンクラスからの設定値の設定
    ''' </summary>
    ''' <param name="ClsRef_RB">対象ラジオボタンクラス(参照渡し)</param>
    ''' <param name="IntRef_SelectIndex">対象設定値(参照渡し)</param>
    ''' <remarks></remarks>
    Private Sub SetRadioButtonToBuff(ByRef ClsRef_RB As RadioButton(), _
                                 ByRef IntRef_SelectIndex As Integer)
        ' Writes the position of the first checked button into IntRef_SelectIndex. With a Nothing
        ' array, or with no button checked, the caller's value is left untouched.
        Try
            If Not (ClsRef_RB Is Nothing) Then
                For IntCnt As Integer = 0 To ClsRef_RB.Length - 1
                    ' Within a radio group normally only one button is checked, and Exit For makes
                    ' the lowest checked position win in any case.
                    If ClsRef_RB(IntCnt).Checked = True Then
                        IntRef_SelectIndex = IntCnt
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' 比較種類ラジオボタンチェック後の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RB_01_01_CheckedChanged(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) Handles RB_01_01.CheckedChanged
        ' Like every handler below, this only forwards to its _Sub, so SetControl can call the
        ' same logic without an event.
        Try
            Call Me.RB_01_01_CheckedChanged_Sub()
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    Private Sub RB_01_01_CheckedChanged_Sub()
        Try
            ' GB_01 is usable only while the first compare style is chosen.
            Me.GB_01.Enabled = Me.RB_01_01.Checked
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' 比較種類ラジオボタンチェック後の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RB_01_02_CheckedChanged(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) Handles RB_01_02.CheckedChanged
        Try
            Call Me.RB_01_02_CheckedChanged_Sub()
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    Private Sub RB_01_02_CheckedChanged_Sub()
        Try
            ' CheckedChanged fires for both checking and unchecking. Moving from RB_01_02 to any
            ' other style therefore still triggers this repaint, and DrawItem can redraw tabs 1
            ' and 2 with their normal colours.
            Me.TabControl1.Refresh()
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' 比較種類ラジオボタンチェック後の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RB_01_03_CheckedChanged(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) Handles RB_01_03.CheckedChanged
        Try
            Call Me.RB_01_03_CheckedChanged_Sub()
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    Private Sub RB_01_03_CheckedChanged_Sub()
        Try
            Me.TabControl1.Refresh()
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' 比較方法ラジオボタンチェック後の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RB_02_01_CheckedChanged(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) Handles RB_02_01.CheckedChanged
        ' Besides the panel, the two checkbox-dependent states are recomputed whenever quick
        ' comparison is toggled.
        Try
            Call Me.RB_02_01_CheckedChanged_Sub()
            Call Me.Chk_02_01_01_CheckedChanged_Sub()
            Call Me.Chk_02_01_03_CheckedChanged_Sub()
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' The quick-compare checkbox panel is enabled only while the quick comparison radio is
    ''' checked.
    ''' </summary>
    Private Sub RB_02_01_CheckedChanged_Sub()
        Try
            Me.P_02_01.Enabled = Me.RB_02_01.Checked
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' 比較方法・タイムスタンプチェックボックスチェック後の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Chk_02_01_01_CheckedChanged(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles Chk_02_01_01.CheckedChanged
        Try
            Call Me.Chk_02_01_01_CheckedChanged_Sub()
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' The sub-option is enabled only while the timestamp comparison is ticked.
    ''' </summary>
    Private Sub Chk_02_01_01_CheckedChanged_Sub()
        Try
            Me.Chk_02_01_01_01.Enabled = _
                Me.Chk_02_01_01.Checked
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' 比較方法・属性チェックボックスチェック後の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Chk_02_01_03_CheckedChanged(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles Chk_02_01_03.CheckedChanged
        Try
            Call Me.Chk_02_01_03_CheckedChanged_Sub()
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' The attributes detail button is enabled only while attribute comparison is ticked.
    ''' </summary>
    Private Sub Chk_02_01_03_CheckedChanged_Sub()
        Try
            Me.Btn_02_01_03.Enabled = _
                Me.Chk_02_01_03.Checked
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' 比較方法・属性の詳細ボタンがクリックされた場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Btn_02_01_03_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) Handles Btn_02_01_03.Click
        Try
            ' Opens Dialog_Attributes modally. Using disposes it once ShowDialog returns, and its
            ' result is not read here.
            Using Dialog_ATTR As New Dialog_Attributes
                'ダイアログ表示
                Call Dialog_ATTR.ShowDialog()
            End Using
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' 取得条件・ファイルサイズチェックボックスチェック後の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Chk_04_01_CheckedChanged(ByVal sender As System.Object, _
                                         ByVal e As System.EventArgs) Handles Chk_04_01.CheckedChanged
        Try
            Call Me.Chk_04_01_CheckedChanged_Sub()
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' The size condition controls are enabled only while the size condition is ticked.
    ''' </summary>
    Private Sub Chk_04_01_CheckedChanged_Sub()
        Try
            Me.P_04_01.Enabled = Me.Chk_04_01.Checked
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' 取得条件・ファイルタイムスタンプチェックボックスチェック後の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Chk_04_02_CheckedChanged(ByVal sender As System.Object, _
                                         ByVal e As System.EventArgs) Handles Chk_04_02.CheckedChanged
        Try
            Call Me.Chk_04_02_CheckedChanged_Sub()
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' The timestamp condition panel is enabled only while the timestamp condition is ticked.
    ''' </summary>
    Private Sub Chk_04_02_CheckedChanged_Sub()
        Try
            Me.P_04_02.Enabled = Me.Chk_04_02.Checked
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' 取得条件・ファイルタイムスタンプラジオボタンチェック後の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RB_04_02_CheckedChanged(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) Handles RB_04_02_03.CheckedChanged, _
                                                                             RB_04_02_02.CheckedChanged, _
                                                                             RB_04_02_01.CheckedChanged
        ' Shared by all three timestamp radios. Switching from one to another raises it twice,
        ' once for the button losing its check and once for the one gaining it, and the result is
        ' the same both times.
        Try
            Call Me.RB_04_02_CheckedChanged_Sub()
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Enables only the panel that belongs to the checked radio. It then re-syncs the two date
    ''' pickers, which their own handlers skip while the date-range panel is disabled.
    ''' </summary>
    Private Sub RB_04_02_CheckedChanged_Sub()
        Try
            ' The array is Nothing if CheckedChanged is raised before SetInitControl builds it or
            ' after FormClosed clears it. In that case nothing is changed.
            If Not (Me.Cls_RB_FileTimeStamp Is Nothing) Then
                Me.P_04_02_01.Enabled = Me.Cls_RB_FileTimeStamp(0).Checked
                Me.P_04_02_02.Enabled = Me.Cls_RB_FileTimeStamp(1).Checked
                Me.P_04_02_03.Enabled = Me.Cls_RB_FileTimeStamp(2).Checked

                ' The date-range panel is updated first, so these calls see its new Enabled state.
                Call Me.Chk_04_02_03_01_CheckedChanged_Sub()
                Call Me.Chk_04_02_03_02_CheckedChanged_Sub()
            End If
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' 取得条件・ファイルタイムステップ日付指定開始日チェック後の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Chk_04_02_03_01_CheckedChanged(ByVal sender As System.Object, _
                                               ByVal e As System.EventArgs) Handles Chk_04_02_03_01.CheckedChanged
        Try
            Call Me.Chk_04_02_03_01_CheckedChanged_Sub()
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' While the date-range panel is disabled, the picker's own Enabled is left alone.
    ''' RB_04_02_CheckedChanged_Sub calls this again once the panel is enabled.
    ''' </summary>
    Private Sub Chk_04_02_03_01_CheckedChanged_Sub()
        Try
            If Me.P_04_02_03.Enabled = True Then
                '親コントロールが有効な場合は、子コントロールの制御を行う
                Me.DTP_04_02_03_01.Enabled = Me.Chk_04_02_03_01.Checked
            End If
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' 取得条件・ファイルタイムステップ日付指定終了日チェック後の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Chk_04_02_03_02_CheckedChanged(ByVal sender As System.Object, _
                                               ByVal e As System.EventArgs) Handles Chk_04_02_03_02.CheckedChanged
        Try
            Call Me.Chk_04_02_03_02_CheckedChanged_Sub()
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Same rule as for the start date, applied to the end-date picker.
    ''' </summary>
    Private Sub Chk_04_02_03_02_CheckedChanged_Sub()
        Try
            If Me.P_04_02_03.Enabled = True Then
                '親コントロールが有効な場合は、子コントロールの制御を行う
                Me.DTP_04_02_03_02.Enabled = Me.Chk_04_02_03_02.Checked
            End If
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' 拡張子設定、ラジオボタンチェック後の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RB_05_CheckedChanged(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs) Handles RB_05_03.CheckedChanged, _
                                                                          RB_05_02.CheckedChanged, _
                                                                          RB_05_01.CheckedChanged
        Try
            Call Me.RB_05_CheckedChanged_Sub()
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' The add button works for any style except position 0 (all extensions). The delete button's
    ''' state is then recomputed with the same rule plus a selection check.
    ''' </summary>
    Private Sub RB_05_CheckedChanged_Sub()
        Try
            If Not (Me.Cls_RB_ExSetting Is Nothing) Then
                Dim BlnEnabled As Boolean
                BlnEnabled = Not Me.Cls_RB_ExSetting(0).Checked
                Me.Btn_05_01.Enabled = BlnEnabled
                Call Me.Set_Btn_05_02_Enabled()
            End If
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' 拡張子設定、リストボックス項目選択後の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub LB_05_SelectedIndexChanged(ByVal sender As System.Object, _
                                           ByVal e As System.EventArgs) Handles LB_05.SelectedIndexChanged
        ' Selecting or clearing a list item changes whether delete is allowed.
        Try
            Call Me.Set_Btn_05_02_Enabled()
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' 拡張子設定・追加ボタンが押された時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Btn_05_01_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles Btn_05_01.Click
        Try
            ' Hands the dialog the LB_05 ListBox itself, not a copy of its items. Whatever ends up
            ' in LB_05 is joined into Str_Get_ExName by SetControl(False).
            Using Dialog_ExName As New Dialog_AddExName
                Dialog_ExName.ExNameListBox = Me.LB_05
                Call Dialog_ExName.ShowDialog()
            End Using
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' 拡張子設定・削除ボタンが押された時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Btn_05_02_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles Btn_05_02.Click
        ' Deletes the selected extension after a Yes answer. With an empty list or no selection,
        ' nothing happens.
        Try
            If Me.LB_05.Items.Count > 0 AndAlso Me.LB_05.SelectedIndex <> -1 Then
                ' The cast assumes list items are Strings, as SetControl adds them.
                Dim StrExName As String = CType(Me.LB_05.SelectedItems(0), String)
                If CYRIBEXMsgBox("選択拡張子「" & StrExName & "」を削除します。" & vbCrLf & "よろしいですか？", _
                             MessageBoxButtons.YesNo, Nothing, _
                             MessageBoxIcon.Question, _
                             MessageBoxDefaultButton.Button1, Nothing) = Windows.Forms.DialogResult.Yes Then
                    ' Removes by SelectedIndex, which is the first selected item, the same one
                    ' named in the message.
                    Me.LB_05.Items.RemoveAt(Me.LB_05.SelectedIndex)
                    ' The list may now be empty, or its selection may have changed, so the delete
                    ' button's state is recomputed.
                    Call Me.Set_Btn_05_02_Enabled()
                End If

            End If
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' 拡張子設定・削除ボタンの使用判定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Set_Btn_05_02_Enabled()
        Try
            ' All three conditions must hold: items exist, one is selected, and the style is not
            ' "all". If Cls_RB_ExSetting is still Nothing, the access throws and the Catch leaves
            ' the button unchanged.
            If Me.LB_05.Items.Count > 0 AndAlso _
                Me.LB_05.SelectedIndex <> -1 AndAlso _
                Me.Cls_RB_ExSetting(0).Checked = False Then
                'リストボックスに項目が追加され、その項目が選択されて
                '初めてボタンは使用可能となる
                Me.Btn_05_02.Enabled = True
            Else
                ' Empty list, no selection, or the "all" style: delete is not available.
                Me.Btn_05_02.Enabled = False
            End If
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' コピー先設定、ラジオボタンチェック後の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RB_06_01_CheckedChanged(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) Handles RB_06_02.CheckedChanged, _
                                                                             RB_06_01.CheckedChanged
        Try
            Call Me.RB_06_01_CheckedChanged_Sub()
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Position 0 of the copy destination array (automatic day folder) enables the copy-result
    ''' checkbox. Position 1 instead enables the same-name handling label and combo. Exactly one
    ''' side is enabled at a time.
    ''' </summary>
    Private Sub RB_06_01_CheckedChanged_Sub()
        Try
            If Not (Me.Cls_RB_CopyDestination Is Nothing) Then
                Dim BlnEnabled As Boolean

                ' The copy folder style is read from the shared settings, not from any control in
                ' this dialog, so it cannot change while the dialog is open.
                BlnEnabled = Me.Cls_RB_CopyDestination(0).Checked

                'フォルダーごとに分割時には、比較元のフォルダー間コピー時の
                'コピー結果の比較元の更新オプションはなし
                If Mdl_Main.ClsPub_PgInfo.Cls_DIFF.Int_CopyFolderAnyStyle = Cls_Main.CYRIBEX_DIFFERENCE_COPY_FOLDER_STYLE.STYLE_DIVIDE_FOLDER Then
                    ' With the divide-per-folder style, the checkbox stays disabled whatever the
                    ' destination choice is.
                    Me.Chk_06_01_01.Enabled = False
                Else
                    Me.Chk_06_01_01.Enabled = BlnEnabled
                End If

                ' The same-name options apply only when no day folder is created automatically.
                Me.LB_06_02.Enabled = Not BlnEnabled
                Me.Cmb_06_02.Enabled = Not BlnEnabled
            End If
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' 各タブページの設定
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TabControl1_DrawItem(ByVal sender As System.Object, _
                                     ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles TabControl1.DrawItem
        ' Paints each tab header itself. A selected tab gets an orange strip along its top, and an
        ' unselected tab is drawn white with gray text when Selecting would refuse to open it.
        ' Otherwise it uses the form-coloured brush.
        Try
            Dim TabCon As TabControl
            TabCon = CType(sender, TabControl)
            'タブに表示するテキスト
            Dim TabText As String = TabCon.TabPages(e.Index).Text
            '文字を描画するブラシを決定
            Dim TabFBrush As Brush
            Dim TabBBrush As Brush
            TabFBrush = System.Drawing.Brushes.Black
            ' These are the defaults. Each branch below may replace them before painting.
            TabBBrush = Me.Cls_TabBackBrush
            'バックグラウンド描画位置指定用
            Dim TabBRect As New Rectangle()

            '選択されたタブと、そうでないタブとで色を変える
            If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                ' The height in pixels of the orange strip at the top of the selected tab.
                Dim DARATE As Integer = 5
                '選択されたタブの場合
                TabFBrush = System.Drawing.Brushes.Black
                Dim TabRect As New Rectangle(e.Bounds.Location.X, _
                                             e.Bounds.Location.Y, _
                                             e.Bounds.Size.Width, _
                                             DARATE)
                '選択したタブには指定のタブ枠を表示
                e.Graphics.FillRectangle(System.Drawing.Brushes.DarkOrange, _
                                         e.Bounds)
                ' The whole tab is first filled orange, and then the background covers everything
                ' except the top 5 pixels. For example, bounds at Y=2 with height 20 are orange
                ' from 2 to 22, and the background fills 7 to 22, leaving an orange strip from 2
                ' to 7.
                TabBRect = New Rectangle(e.Bounds.X, _
                                         e.Bounds.Y + DARATE, _
                                         e.Bounds.Size.Width, _
                                         e.Bounds.Size.Height - DARATE)
            Else
                '選択されていないタブの場合
                TabFBrush = System.Drawing.Brushes.Black
                ' The greying rules here mirror TabControl1_Selecting: greyed tabs are the ones
                ' that cannot be opened.
                Select Case e.Index
                    ' Tabs 1 and 2 (comparison method and acquisition method) are greyed whenever
                    ' the second or third compare style is chosen.
                    Case 1, 2
                        '比較種類にて比較元のみコピー、比較先のみコピにチェックがある場合の処理
                        If Me.RB_01_02.Checked = True OrElse _
                            Me.RB_01_03.Checked = True Then
                            '削除されたタブの色
                            TabBBrush = System.Drawing.Brushes.White
                            TabFBrush = System.Drawing.Brushes.Gray
                        Else
                            TabBBrush = Me.Cls_TabBackBrush
                            Select Case e.Index
                                ' Otherwise only the acquisition method tab depends on the copy
                                ' folder style.
                                Case CYRIBEX_PG_TabIndex.Index_AcquisitionMethod
                                    '取得方法タブの場合
                                    Select Case Mdl_Main.ClsPub_PgInfo.Cls_DIFF.Int_CopyFolderAnyStyle
                                        ' The divide-per-folder style greys the acquisition tab,
                                        ' matching the cancel in Selecting.
                                        Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_FOLDER_STYLE.STYLE_DIVIDE_FOLDER
                                            '削除されたタブの色
                                            TabBBrush = System.Drawing.Brushes.White
                                            TabFBrush = System.Drawing.Brushes.Gray
                                        Case Else
                                    End Select
                            End Select
                        End If
                    Case Else
                        TabBBrush = Me.Cls_TabBackBrush
                End Select
                ' Unselected tabs get a full-size background with no strip.
                TabBRect = New Rectangle(e.Bounds.Location, e.Bounds.Size)
            End If

            'StringFormatオブジェクトを作成
            Using TabSF As New StringFormat()

                'タブを中央ぞろえにする
                TabSF.Alignment = StringAlignment.Center
                ' The text is centred inside the full bounds, so on the selected tab it is drawn
                ' across the orange strip as well.
                TabSF.LineAlignment = StringAlignment.Center
                '背景の描画
                e.Graphics.FillRectangle(TabBBrush, TabBRect)
                'タブに文字描画
                e.Graphics.DrawString(TabText, e.Font, TabFBrush, _
                                      e.Bounds, TabSF)
            End Using

        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Stops the user from opening tabs whose settings do not apply. Setting e.Cancel keeps the
    ''' current tab selected. The rules match the greyed colours drawn in TabControl1_DrawItem.
    ''' </summary>
    Private Sub TabControl1_Selecting(ByVal sender As System.Object, _
                                      ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles TabControl1.Selecting
        Try
            ' Only tabs 1 and 2 are ever blocked, and every other page can always be selected.
            Select Case e.TabPageIndex
                ' The comparison method tab is blocked while the second or third compare style is
                ' chosen.
                Case CYRIBEX_PG_TabIndex.Index_ComparisonMethod
                    '比較方法タブの場合
                    If Me.RB_01_02.Checked = True OrElse _
                        Me.RB_01_03.Checked = True Then
                        '比較種類で、比較元のみコピーや比較先のみコピーがチェックされている場合
                        'タブの移動は出来ない
                        e.Cancel = True
                    End If
                ' The acquisition method tab is blocked for the same compare styles, and also when
                ' the stored copy folder style is divide-per-folder.
                Case CYRIBEX_PG_TabIndex.Index_AcquisitionMethod
                    '取得方法タブの場合
                    If Me.RB_01_02.Checked = True OrElse _
                        Me.RB_01_03.Checked = True Then
                        '比較種類で、比較元のみコピーや比較先のみコピーがチェックされている場合
                        'タブの移動は出来ない
                        e.Cancel = True
                    Else
                        ' This comes from the shared settings, so the block holds for the whole
                        ' time the dialog is open.
                        Select Case Mdl_Main.ClsPub_PgInfo.Cls_DIFF.Int_CopyFolderAnyStyle
                            Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_FOLDER_STYLE.STYLE_DIVIDE_FOLDER
                                '比較元のフォルダー間コピー設定にて、フォルダーごとに分割がチェックされている場合
                                'タブの移動は出来ない
                                e.Cancel = True
                            Case Else
                        End Select
                    End If
            End Select
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

#End Region

End Class
