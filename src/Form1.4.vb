' Builds the form's table of path controls, sets up the mode and account menus and the fixed
' choice lists, and copies settings between ClsPub_PgInfo and the screen in both directions.
' SetInitControl fills Cls_CtrlInfo with one record per path slot. Each record binds the
' designer's buttons, text box, combo, checked list box, radio pair and panel, and attaches shared
' event handlers that find the record through each control's Tag. SetControl takes a direction
' flag: True shows stored settings on screen and False stores what the user entered. It sets the
' tab first, then hands the same flag to each mode's routine. SetControl_Mode01 writes into
' Cls_CtrlInfo slots, so SetInitControl must have run before any SetControl call.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Management
Imports DCopy9.Form1

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "メンバ関数"
    ''' <summary>
    ''' 初期化処理（起動時に１度だけ呼ばれる）
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetInitControl()
        Try
            '最初にフォーム実行フラグを初期化する
            ReDim BlnCls_SetFormMsgInvokeFlag(1 + 9)
            For Int_Cnt As Integer = 0 To BlnCls_SetFormMsgInvokeFlag.Length - 1
                BlnCls_SetFormMsgInvokeFlag(Int_Cnt) = False
            Next

            '画面コントロール情報を作成する
            ReDim Cls_CtrlInfo(13)                                          '画面コントロールの数ぶん格納する領域を確保する
            Dim NsdFileOrFolder As CYRIBEXTextBox.CYRIBEXFileOrFolder               'ファイルorフォルダタイプ
            Dim NsdNewPgCtrlPoint As Form1.CYRIBEX_PG_CTRL                      '次に格納する画面コントロール情報へのポインタ
            ' Cls_CtrlInfo has upper bound 13, so this visits 14 slots, 0 through 13. The counter
            ' is typed as the slot enum so each number can be matched against the named slots
            ' below. A number that matches no Case keeps only its new record and text box wrapper.
            For Int_Cnt As Form1.CYRIBEX_PG_CTRL_NO = 0 To Cls_CtrlInfo.Length - 1       'すべての画面コントロールに対し
                ' The record refers to the form's existing designer controls rather than creating
                ' new ones; only the record and its text box wrapper are new objects.
                Cls_CtrlInfo(Int_Cnt) = New Form1.CYRIBEX_PG_CTRL               'インスタンスを生成
                Cls_CtrlInfo(Int_Cnt).Int_ControlNo = Int_Cnt               'コントロールNoを登録
                Cls_CtrlInfo(Int_Cnt).Cls_TextBox = New CYRIBEXTextBox          'テキストボックス

                ' This is reset on every pass so a File setting from one slot does not carry into
                ' the next. Only the log-file slot and the two copy-list slots switch to File.
                NsdFileOrFolder = CYRIBEXTextBox.CYRIBEXFileOrFolder.Folder         '初期値はフォルダタイプ
                Select Case Int_Cnt                                         'コントロールNoに応じて
                    ' This slot and MODE01_03 are the only ones given a combo, a radio pair and a
                    ' panel, because they can switch between one folder and a folder list.
                    Case Form1.CYRIBEX_PG_CTRL_NO.MODE01_01                     '比較元
                        With Cls_CtrlInfo(Int_Cnt)
                            .Cls_Open_Btn = Btn_Mode01_01_01_Open
                            .Cls_Reference_Btn = Btn_Mode01_01_01_Reference
                            .Cls_TextBox.SetTextBox = Txt_Mode01_01_01
                            ' The combo's Tag carries the source-folder style, and MODE01_03 tags
                            ' its combo with the copy-folder style, so the two list combos can be
                            ' told apart from the combo alone.
                            Cmb_Mode01_01_01.Tag = Dialog_Folder.CYRIBEX_DIFF_ANY_FOLDER_STYLE.SourceFolder
                            .Cls_ComboBox = Cmb_Mode01_01_01
                            .Int_FolderStyle = CYRIBEX_PG_FOLDER_STYLE.FOLDER_ONE
                            .Cls_OneFolder_RadioButton = RB_Mode01_01_01
                            .Cls_PluralityFolder_RadioButton = RB_Mode01_01_02
                            .Cls_FolderPanel = P_Mode01_01
                            .Str_Name = "比較元"
                            ' SetControl_Mode01(True) points this at the list again after a load.
                            .Cls_FolderList = ClsPub_PgInfo.Cls_DIFF.Cls_SourceFolders
                        End With
                    ' Comparison destination: no combo, radio pair or panel, so the common wiring
                    ' below skips those parts for this slot.
                    Case Form1.CYRIBEX_PG_CTRL_NO.MODE01_02                     '比較先
                        With Cls_CtrlInfo(Int_Cnt)
                            .Cls_Open_Btn = Btn_Mode01_01_02_Open
                            .Cls_Reference_Btn = Btn_Mode01_01_02_Reference
                            .Cls_TextBox.SetTextBox = Txt_Mode01_01_02
                            .Cls_ComboBox = Nothing
                            .Int_FolderStyle = CYRIBEX_PG_FOLDER_STYLE.FOLDER_ONE_ONLY
                            .Cls_OneFolder_RadioButton = Nothing
                            .Cls_PluralityFolder_RadioButton = Nothing
                            .Cls_FolderPanel = Nothing
                            .Str_Name = "比較先"
                        End With
                    Case Form1.CYRIBEX_PG_CTRL_NO.MODE01_03                     'コピー先
                        With Cls_CtrlInfo(Int_Cnt)
                            .Cls_Open_Btn = Btn_Mode01_02_01_Open
                            .Cls_Reference_Btn = Btn_Mode01_02_01_Reference
                            .Cls_TextBox.SetTextBox = Txt_Mode01_02_01
                            Cmb_Mode01_02_01.Tag = Dialog_Folder.CYRIBEX_DIFF_ANY_FOLDER_STYLE.CopyFolder
                            .Cls_ComboBox = Cmb_Mode01_02_01
                            .Int_FolderStyle = CYRIBEX_PG_FOLDER_STYLE.FOLDER_ONE
                            .Cls_OneFolder_RadioButton = RB_Mode01_02_01_01
                            .Cls_PluralityFolder_RadioButton = RB_Mode01_02_01_02
                            .Cls_FolderPanel = P_Mode01_02_01_01
                            .Str_Name = "コピー先"
                            ' SetControl_Mode01(True) points this at the list again after a load.
                            .Cls_FolderList = ClsPub_PgInfo.Cls_DIFF.Cls_CopySourceFolders
                        End With
                    ' Divided copy target for the source side; with MODE01_04_2 it supplies the
                    ' two folders used when copying is split between two targets.
                    Case Form1.CYRIBEX_PG_CTRL_NO.MODE01_04_1                   '比較元のコピー先用のコピー先
                        With Cls_CtrlInfo(Int_Cnt)
                            .Cls_Open_Btn = Btn_Mode01_02_02_Open
                            .Cls_Reference_Btn = Btn_Mode01_02_02_Reference
                            .Cls_TextBox.SetTextBox = Txt_Mode01_02_02_01
                            .Cls_ComboBox = Nothing
                            .Int_FolderStyle = CYRIBEX_PG_FOLDER_STYLE.FOLDER_ONE_ONLY
                            .Cls_OneFolder_RadioButton = Nothing
                            .Cls_PluralityFolder_RadioButton = Nothing
                            .Cls_FolderPanel = Nothing
                            .Str_Name = "比較元のコピー先"
                        End With
                    Case Form1.CYRIBEX_PG_CTRL_NO.MODE01_04_2                   '比較先のコピー先用のコピー先
                        With Cls_CtrlInfo(Int_Cnt)
                            .Cls_Open_Btn = Btn_Mode01_02_03_Open
                            .Cls_Reference_Btn = Btn_Mode01_02_03_Reference
                            .Cls_TextBox.SetTextBox = Txt_Mode01_02_02_02
                            .Cls_ComboBox = Nothing
                            .Int_FolderStyle = CYRIBEX_PG_FOLDER_STYLE.FOLDER_ONE_ONLY
                            .Cls_OneFolder_RadioButton = Nothing
                            .Cls_PluralityFolder_RadioButton = Nothing
                            .Cls_FolderPanel = Nothing
                            .Str_Name = "比較先のコピー先"
                        End With
                    ' The log file slot is FILE_ONE, unlike the folder slots around it.
                    Case Form1.CYRIBEX_PG_CTRL_NO.MODE01_05                     'ログファイル
                        With Cls_CtrlInfo(Int_Cnt)
                            .Cls_Open_Btn = Btn_Mode01_03_Open
                            .Cls_Reference_Btn = Btn_Mode01_03_Reference
                            .Cls_TextBox.SetTextBox = Txt_Mode01_03
                            .Cls_ComboBox = Nothing
                            .Int_FolderStyle = CYRIBEX_PG_FOLDER_STYLE.FILE_ONE
                            .Cls_OneFolder_RadioButton = Nothing
                            .Cls_PluralityFolder_RadioButton = Nothing
                            .Cls_FolderPanel = Nothing
                            .Str_Name = "ログファイル"
                        End With
                        ' Set after the With block; the common wiring below passes it to the text
                        ' box wrapper, so dropping onto this box accepts a file, not a folder.
                        NsdFileOrFolder = CYRIBEXTextBox.CYRIBEXFileOrFolder.File       'ファイルタイプ
                    Case Form1.CYRIBEX_PG_CTRL_NO.MODE02_01                     '１：多コピーのコピー元
                        With Cls_CtrlInfo(Int_Cnt)
                            .Cls_Open_Btn = Btn_Mode02_01_01_Open
                            .Cls_Reference_Btn = Btn_Mode02_01_01_Reference
                            .Cls_TextBox.SetTextBox = Txt_Mode02_01_01
                            .Cls_ComboBox = Nothing
                            .Int_FolderStyle = CYRIBEX_PG_FOLDER_STYLE.FOLDER_ONE
                            .Cls_OneFolder_RadioButton = Nothing
                            .Cls_PluralityFolder_RadioButton = Nothing
                            .Cls_FolderPanel = Nothing
                            .Str_Name = "コピー元"
                        End With
                    Case Form1.CYRIBEX_PG_CTRL_NO.MODE02_02                     '１：多コピーのコピーリスト
                        With Cls_CtrlInfo(Int_Cnt)
                            .Cls_Open_Btn = Btn_Mode02_01_02_Open
                            .Cls_Reference_Btn = Btn_Mode02_01_02_Reference
                            .Cls_TextBox.SetTextBox = Txt_Mode02_01_02
                            .Cls_ComboBox = Nothing
                            .Int_FolderStyle = CYRIBEX_PG_FOLDER_STYLE.FILE_ONE
                            .Cls_OneFolder_RadioButton = Nothing
                            .Cls_PluralityFolder_RadioButton = Nothing
                            .Cls_FolderPanel = Nothing
                            .Str_Name = "コピーリスト"
                        End With
                        NsdFileOrFolder = CYRIBEXTextBox.CYRIBEXFileOrFolder.File       'ファイルタイプ
                    ' The two list slots, this one and MODE02_04, have no text box or reference
                    ' button. They use add and delete buttons with a checked list box, and
                    ' FOLDER_PluralityList marks them as holding several folders.
                    Case Form1.CYRIBEX_PG_CTRL_NO.MODE02_03                     '１：多コピーのコピー先
                        With Cls_CtrlInfo(Int_Cnt)
                            .Cls_Open_Btn = Btn_Mode02_01_04_Open
                            .Cls_Add_Btn = Btn_Mode02_01_04_Add
                            .Cls_Delete_Btn = Btn_Mode02_01_04_Delete
                            .Cls_CheckedListBox = CLB_Mode02_01_04
                            .Int_FolderStyle = CYRIBEX_PG_FOLDER_STYLE.FOLDER_PluralityList
                            .Cls_OneFolder_RadioButton = Nothing
                            .Cls_PluralityFolder_RadioButton = Nothing
                            .Cls_FolderPanel = Nothing
                            .Str_Name = "コピー先"
                        End With
                    Case Form1.CYRIBEX_PG_CTRL_NO.MODE02_04                     '多：１コピーのコピー元
                        With Cls_CtrlInfo(Int_Cnt)
                            .Cls_Open_Btn = Btn_Mode02_02_01_Open
                            .Cls_Add_Btn = Btn_Mode02_02_01_Add
                            .Cls_Delete_Btn = Btn_Mode02_02_01_Delete
                            .Cls_CheckedListBox = CLB_Mode02_02_01
                            .Int_FolderStyle = CYRIBEX_PG_FOLDER_STYLE.FOLDER_PluralityList
                            .Cls_OneFolder_RadioButton = Nothing
                            .Cls_PluralityFolder_RadioButton = Nothing
                            .Cls_FolderPanel = Nothing
                            .Str_Name = "コピー元"
                        End With
                    Case Form1.CYRIBEX_PG_CTRL_NO.MODE02_05                     '多：１コピーのコピーリスト
                        With Cls_CtrlInfo(Int_Cnt)
                            .Cls_Open_Btn = Btn_Mode02_02_02_Open
                            .Cls_Reference_Btn = Btn_Mode02_02_02_Reference
                            .Cls_TextBox.SetTextBox = Txt_Mode02_02_02
                            .Cls_ComboBox = Nothing
                            .Int_FolderStyle = CYRIBEX_PG_FOLDER_STYLE.FILE_ONE
                            .Cls_OneFolder_RadioButton = Nothing
                            .Cls_PluralityFolder_RadioButton = Nothing
                            .Cls_FolderPanel = Nothing
                            .Str_Name = "コピーリスト"
                        End With
                        ' Copy-list slot for the many-to-one page; like MODE02_02 it takes a file,
                        ' so the wrapper is switched to File.
                        NsdFileOrFolder = CYRIBEXTextBox.CYRIBEXFileOrFolder.File
                    Case Form1.CYRIBEX_PG_CTRL_NO.MODE02_06                     '多：１コピーのコピー先
                        With Cls_CtrlInfo(Int_Cnt)
                            .Cls_Open_Btn = Btn_Mode02_02_03_Open
                            .Cls_Reference_Btn = Btn_Mode02_02_03_Reference
                            .Cls_TextBox.SetTextBox = Txt_Mode02_02_03
                            .Cls_ComboBox = Nothing
                            .Int_FolderStyle = CYRIBEX_PG_FOLDER_STYLE.FOLDER_ONE
                            .Cls_OneFolder_RadioButton = Nothing
                            .Cls_PluralityFolder_RadioButton = Nothing
                            .Cls_FolderPanel = Nothing
                            .Str_Name = "コピー先"
                        End With
                    Case Form1.CYRIBEX_PG_CTRL_NO.MODE03_01                     'ミラーのミラー元
                        With Cls_CtrlInfo(Int_Cnt)
                            .Cls_Open_Btn = Btn_Mode03_01_Open
                            .Cls_Reference_Btn = Btn_Mode03_01_Reference
                            .Cls_TextBox.SetTextBox = Txt_Mode03_01
                            .Cls_ComboBox = Nothing
                            .Int_FolderStyle = CYRIBEX_PG_FOLDER_STYLE.FOLDER_ONE
                            .Cls_OneFolder_RadioButton = Nothing
                            .Cls_PluralityFolder_RadioButton = Nothing
                            .Cls_FolderPanel = Nothing
                            .Str_Name = "ミラー元"
                        End With
                    Case Form1.CYRIBEX_PG_CTRL_NO.MODE03_02                     'ミラーのミラー
                        With Cls_CtrlInfo(Int_Cnt)
                            .Cls_Open_Btn = Btn_Mode03_02_Open
                            .Cls_Reference_Btn = Btn_Mode03_02_Reference
                            .Cls_TextBox.SetTextBox = Txt_Mode03_02
                            .Cls_ComboBox = Nothing
                            .Int_FolderStyle = CYRIBEX_PG_FOLDER_STYLE.FOLDER_ONE
                            .Cls_OneFolder_RadioButton = Nothing
                            .Cls_PluralityFolder_RadioButton = Nothing
                            .Cls_FolderPanel = Nothing
                            .Str_Name = "ミラー"
                        End With
                End Select
                ' Common wiring: each control is hooked only if the Case above assigned it, so
                ' slots with fewer controls simply skip the missing parts.
                With Cls_CtrlInfo(Int_Cnt)
                    If .Cls_Open_Btn IsNot Nothing Then                             '【共通操作】オープンボタンクリック
                        ' The Tag holds the slot record itself, so one Click handler can serve
                        ' every slot and still tell which slot's button was pressed.
                        .Cls_Open_Btn.Tag = Cls_CtrlInfo(Int_Cnt)
                        ' AddHandler does not check for an existing subscription. SetInitControl
                        ' must therefore run only once; a second run would make each click call
                        ' its handler twice.
                        AddHandler .Cls_Open_Btn.Click, AddressOf Me.Btn_Open_Click
                    End If
                    If .Cls_Reference_Btn IsNot Nothing Then                        '【共通操作】リファレンスクリック
                        .Cls_Reference_Btn.Tag = Cls_CtrlInfo(Int_Cnt)
                        AddHandler .Cls_Reference_Btn.Click, AddressOf Me.Btn_Reference_Click
                    End If
                    If .Cls_Add_Btn IsNot Nothing Then                              '【共通操作】追加ボタンクリック
                        .Cls_Add_Btn.Tag = Cls_CtrlInfo(Int_Cnt)
                        AddHandler .Cls_Add_Btn.Click, AddressOf Me.Btn_Add_Click
                    End If
                    If .Cls_Delete_Btn IsNot Nothing Then                           '【共通操作】削除ボタンクリック
                        .Cls_Delete_Btn.Tag = Cls_CtrlInfo(Int_Cnt)
                        AddHandler .Cls_Delete_Btn.Click, AddressOf Me.Btn_Delete_Click
                    End If
                    ' Skipped for the two list slots. For the rest, drag and drop is enabled, and
                    ' NsdFileOrFolder decides what the box accepts: Folder unless the Case set
                    ' File.
                    If .Cls_TextBox.SetTextBox IsNot Nothing Then                   'テキストボックスコントロール生成
                        .Cls_TextBox.FileOrFolderDragAndDrop = True
                        .Cls_TextBox.GetFileOrFolder = NsdFileOrFolder
                    End If
                    ' AllowDrop must be True or WinForms raises neither DragEnter nor DragDrop on
                    ' the control. ItemCheck is hooked so that checking a folder on or off goes
                    ' through the form.
                    If .Cls_CheckedListBox IsNot Nothing Then                               'フォルダリスト用のレイアウト等設定
                        .Cls_CheckedListBox.AllowDrop = True
                        AddHandler .Cls_CheckedListBox.DragEnter, AddressOf Me.CLB_DragEnter        'ドラッグアンドドロップの操作を可とする
                        AddHandler .Cls_CheckedListBox.DragDrop, AddressOf Me.CLB_DragDrop
                        AddHandler .Cls_CheckedListBox.ItemCheck, AddressOf Me.CLB_ItemCheck
                    End If
                    ' Combos share the DragEnter handler with the list boxes but use their own
                    ' drop handler, CMB_DragDrop.
                    If .Cls_ComboBox IsNot Nothing Then
                        .Cls_ComboBox.AllowDrop = True
                        AddHandler .Cls_ComboBox.DragEnter, AddressOf Me.CLB_DragEnter        'ドラッグアンドドロップの操作を可とする
                        AddHandler .Cls_ComboBox.DragDrop, AddressOf Me.CMB_DragDrop
                    End If

                    If .Cls_OneFolder_RadioButton IsNot Nothing Then
                        ' Both radio buttons of a pair carry the same slot record, so either one's
                        ' CheckedChanged handler can reach the slot's text box, combo and folder
                        ' list.
                        .Cls_OneFolder_RadioButton.Tag = Cls_CtrlInfo(Int_Cnt)              '１フォルダを処理するラジオボタン
                        AddHandler .Cls_OneFolder_RadioButton.CheckedChanged, AddressOf Me.RB_OneFolder_CheckedChanged
                    End If
                    If .Cls_PluralityFolder_RadioButton IsNot Nothing Then
                        .Cls_PluralityFolder_RadioButton.Tag = Cls_CtrlInfo(Int_Cnt)              '多フォルダを処理するラジオボタン
                        AddHandler .Cls_PluralityFolder_RadioButton.CheckedChanged, AddressOf Me.RB_PluralityFolder_CheckedChanged
                    End If
                    ' The text box and the combo are moved into the same panel, and both are
                    ' docked Fill. They therefore take the same space, one over the other.
                    If .Cls_FolderPanel IsNot Nothing Then                              'テキストボックスとコンボボックスをパネル部に配置する
                        If .Cls_TextBox.SetTextBox IsNot Nothing Then
                            .Cls_TextBox.SetTextBox.Parent = .Cls_FolderPanel
                            .Cls_TextBox.SetTextBox.Dock = DockStyle.Fill
                        End If
                        If .Cls_ComboBox IsNot Nothing Then
                            .Cls_ComboBox.Parent = .Cls_FolderPanel
                            .Cls_ComboBox.Dock = DockStyle.Fill
                        End If
                    End If
                End With
                NsdNewPgCtrlPoint = Nothing
            Next

            'モードメニュー初期化
            If Cls_ModeMenu Is Nothing Then                                 '１回だけ初期化すればよい
                ' Built only while Cls_ModeMenu is Nothing. Upper bound 2 gives three entries,
                ' holding the D, C and M items in positions 0, 1 and 2.
                ReDim Cls_ModeMenu(2)                                       '項目数だけ作成する
                For Int_Cnt As Integer = 0 To Cls_ModeMenu.Length - 1
                    Select Case Int_Cnt
                        Case 0
                            Cls_ModeMenu(Int_Cnt) = Mode_D_ToolStripMenuItem
                        Case 1
                            Cls_ModeMenu(Int_Cnt) = Mode_C_ToolStripMenuItem
                        Case 2
                            Cls_ModeMenu(Int_Cnt) = Mode_M_ToolStripMenuItem
                    End Select
                    ' The Tag keeps the position as an Integer; all three items share one Click
                    ' handler, and this number is what distinguishes them.
                    Cls_ModeMenu(Int_Cnt).Tag = Int_Cnt                     'タグにモード番号格納しとく
                    AddHandler Cls_ModeMenu(Int_Cnt).Click, AddressOf Me.Mode_ChangeToolStripMenuItem_Click
                Next

            End If

            'TabControlでモードを変えたときの画面の再描画
            TabControl1_SelectedIndexChanged_Sub()

            'アカウントメニュー初期化
            If Cls_AccountMenu Is Nothing Then                              '１度だけ初期化すればよい
                ' Same pattern as the mode menu: three entries for D, C and M, each tagged with
                ' its position, all sharing one Click handler.
                ReDim Cls_AccountMenu(2)                                    '項目数ぶんつくる
                For Int_Cnt As Integer = 0 To Cls_AccountMenu.Length - 1
                    Select Case Int_Cnt
                        Case 0
                            Cls_AccountMenu(Int_Cnt) = Account_D_ToolStripMenuItem
                        Case 1
                            Cls_AccountMenu(Int_Cnt) = Account_C_ToolStripMenuItem
                        Case 2
                            Cls_AccountMenu(Int_Cnt) = Account_M_ToolStripMenuItem
                    End Select
                    Cls_AccountMenu(Int_Cnt).Tag = Int_Cnt                  '順番とタグを入れる
                    AddHandler Cls_AccountMenu(Int_Cnt).Click, AddressOf Me.Account_SetToolStripMenuItem_Click
                Next
                ' Only the array is released; the menu items keep their Click handlers, so the
                ' account menu keeps working.
                Cls_AccountMenu = Nothing                                   'クリックイベントを付けた後は削除すれば終わり
            End If

            '   *** ComBoBoxの初期化
            For Cnt As Integer = 0 To 1
                Dim Cls_Cmb As New ComboBox
                Select Case Cnt
                    Case 0
                        ' Case 0 and Case 1 pick the two overwrite-policy combos, so both pages
                        ' get the same list and the same index meanings.
                        Cls_Cmb = Cmb_Mode02_01_02
                    Case 1
                        Cls_Cmb = Cmb_Mode02_02_03
                End Select
                With Cls_Cmb
                    ' Clearing first ensures each combo holds exactly the entries below, whatever
                    ' the designer put in it.
                    .Items.Clear()
                    .Items.Add("上書き確認を行う")                 '0
                    .Items.Add("上書きする")                        '1
                    .Items.Add("上書きしない")                      '2
                    ' Each entry's position is its value through SelectedIndex: 0 asks before
                    ' overwriting, 1 overwrites, 2 skips, 3 and 4 keep the newer or older file by
                    ' last-modified date, and 5 and 6 keep the larger or smaller file. Inserting
                    ' or reordering an entry shifts every later index on both pages.
                    .Items.Add("最終更新日が新しいファイルを残す") '3
                    .Items.Add("最終更新日が古いファイルを残す")    '4
                    .Items.Add("ファイルサイズが大きいファイルを残す")
                    .Items.Add("ファイルサイズが小さいファイルを残す")
                End With
            Next

            '   *** ComBo2BoxCopyModeの初期化
            For Cnt As Integer = 0 To 1
                Dim Cls_Cmb As New ComboBox
                Select Case Cnt
                    Case 0
                        Cls_Cmb = Cmb_Mode02_01_05
                    Case 1
                        Cls_Cmb = Cmb_Mode02_02_05
                End Select
                With Cls_Cmb
                    .Items.Clear()
                    ' Positions 0 to 3 mean all files, only names already present at the
                    ' destination, only names missing there, and the copy list. Code reading
                    ' SelectedIndex depends on this order.
                    .Items.Add("全ファイル")                       'All =0 
                    .Items.Add("コピー先に存在する同名ファイルのみ")
                    .Items.Add("コピー先に存在しないファイルのみ")
                    .Items.Add("コピーリストで指定")               'List =3
                End With
            Next


            '   *** ComBoBox1_1_3_1_1CopyModeの初期化
            For Cnt As Integer = 0 To 1
                Dim Cls_Cmb As New ComboBox
                Select Case Cnt
                    Case 0
                        Cls_Cmb = Cmb_Mode02_01_03
                    Case 1
                        Cls_Cmb = Cmb_Mode02_02_02
                End Select
                With Cls_Cmb
                    .Items.Clear()
                    ' Two entries: index 0 copies the files named in the list, and index 1 copies
                    ' everything except them.
                    .Items.Add("リスト内のファイルをコピーする")    'In  01
                    .Items.Add("リスト内のファイル以外をコピーする")
                End With
            Next

            '   *** ComBo3_2_1の初期化
            With Cmb_Mode03_02_1
                ' Period choices by position: 0 none, 1 daily, 2 weekly, 3 monthly.
                .Items.Clear()
                .Items.Add("期間指定なし")
                .Items.Add("日単位")
                .Items.Add("週単位")
                .Items.Add("月単位")
            End With

        Catch ex As Exception

        End Try
    End Sub
    '************************************************************************************************
    '関数名  ：SetControl
    '機能    ：拡張オールコントロール（MODE01_01～MODE03_02）データセット
    '返り値  ：なし
    '機能説明: 
    '引数    ：BlnVal_Set        True:表示時（画面反映時）   False:格納時（表示されたデータをユーザが入力した結果を変数に戻す）
    '備考    ：
    '************************************************************************************************
    Private Sub SetControl(ByVal BlnVal_Set As Boolean)
        Dim BlnFunc_Start As Boolean = True
        Try
            ' The selected tab index is the copy mode. With True the tab jumps to the stored
            ' Int_CopyMode; with False the tab the user is on becomes the stored mode.
            Select Case BlnVal_Set
                Case True
                    If BlnVal_Set = BlnFunc_Start Then
                        TabControl1.SelectedIndex = ClsPub_PgInfo.Int_CopyMode
                    End If
                Case False
                    ClsPub_PgInfo.Int_CopyMode = TabControl1.SelectedIndex
            End Select

            ' After the tab, modes 01, 02 and 03 are handled in that order, each with the same
            ' flag, so one call loads or stores all three pages together.
            Call SetControl_Mode01(BlnVal_Set)                                   '差分コピー設定
            Call SetControl_Mode02(BlnVal_Set)                                   'ファイルコピー設定
            Call SetControl_Mode03(BlnVal_Set)                                   'ミラーコピー設定

        Catch ex As Exception

        End Try
    End Sub
    '************************************************************************************************
    '関数名  ：SetControl_Mode01
    '機能    ：差分コピーのデータセット
    '返り値  ：なし
    '機能説明: 
    '引数    ：BlnVal_Set        True:表示時（画面反映時）   False:格納時（表示されたデータをユーザが入力した結果を変数に戻す）
    '備考    ：
    '************************************************************************************************
    Private Sub SetControl_Mode01(ByVal BlnVal_Set As Boolean)
        Dim BlnFunc_Start As Boolean = True
        ' Declared before Try so that Finally can reach it whichever branch ran.
        Dim Cls_Common As Cls_Main = Nothing                                'サブ関数などを使用するので、初期化必要（初期化しないと、エラー時に下で捕捉できない）
        Try
            Select Case BlnVal_Set
                Case True
                    If BlnVal_Set = BlnFunc_Start Then
                        ' Loading direction: every control on the difference-copy page is set from
                        ' ClsPub_PgInfo.Cls_DIFF.
                        With ClsPub_PgInfo.Cls_DIFF

                            '比較元フォルダスタイルの反映
                            Select Case .Int_SourceStyle
                                Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER
                                    RB_Mode01_01_01.Checked = True
                                Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ANY_FOLDER
                                    RB_Mode01_01_02.Checked = True
                                ' A stored value that is neither known style checks the
                                ' single-folder button and writes STYLE_ONE_FOLDER back. After
                                ' loading, the data therefore always matches one of the two
                                ' buttons.
                                Case Else
                                    RB_Mode01_01_01.Checked = True
                                    .Int_SourceStyle = Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER
                            End Select
                            ' The single path and the folder list are both loaded whatever the
                            ' style, so switching the radio pair later does not lose either one.
                            Txt_Mode01_01_01.Text = .Str_SourceFolder1
                            Cmb_Mode01_01_01.Items.Clear()                      '初期化
                            ' If the list object or its folder array is missing, the combo stays
                            ' empty.
                            If .Cls_SourceFolders IsNot Nothing _
                               AndAlso .Cls_SourceFolders.Str_Folders IsNot Nothing Then
                                For Int_Cnt As Integer = 0 To .Cls_SourceFolders.Str_Folders.Length - 1
                                    Dim Str_TmpFolder As CYRIBEX_PG_LIST_ITEM = Nothing
                                    ' Each stored folder becomes a CYRIBEX_PG_LIST_ITEM object,
                                    ' and the object itself is added, not a string. The storing
                                    ' branch casts items back with DirectCast, so only this type
                                    ' may be put into the combo.
                                    Call Convert_PgInfoFolderInfo_To_PG_LIST_ITEM(.Cls_SourceFolders, Int_Cnt, Str_TmpFolder)
                                    Cmb_Mode01_01_01.Items.Add(Str_TmpFolder)
                                Next
                            End If

                            '比較先のコピー先（差分のコピー先フォルダとサブフォルダのあり/なし）
                            Txt_Mode01_01_02.Text = .Str_DestinationFolder
                            Chk_Mode01_01_02.Checked = .Bln_DestinationSubFolder

                            'コピー先フォルダスタイルの反映
                            Select Case .Int_CopyFolderAnyStyle
                                Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_FOLDER_STYLE.STYLE_ONE_FOLDER
                                    RB_Mode01_02_01.Checked = True
                                Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_FOLDER_STYLE.STYLE_DIVIDE_FOLDER
                                    RB_Mode01_02_02.Checked = True
                                ' Same fallback for the copy-folder style: an unknown value
                                ' selects the single-folder button and is replaced by
                                ' STYLE_ONE_FOLDER.
                                Case Else
                                    RB_Mode01_02_01.Checked = True
                                    .Int_CopyFolderAnyStyle = Cls_Main.CYRIBEX_DIFFERENCE_COPY_FOLDER_STYLE.STYLE_ONE_FOLDER
                            End Select
                            ' The equal-copy style reuses the source-folder enum. It picks between
                            ' the single-folder and list buttons inside the copy-folder area.
                            Select Case .Int_EqualCopyStyle
                                Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER
                                    RB_Mode01_02_01_01.Checked = True
                                Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ANY_FOLDER
                                    RB_Mode01_02_01_02.Checked = True
                                Case Else
                                    RB_Mode01_02_01_01.Checked = True
                                    .Int_EqualCopyStyle = Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER
                            End Select
                            Txt_Mode01_02_01.Text = .Str_CopyFolder1
                            Cmb_Mode01_02_01.Items.Clear()                          '初期化
                            ' The empty Then branch means the loop runs only when both the list
                            ' and its folder array exist. This is the same test as for the source
                            ' list, written the other way round.
                            If .Cls_CopySourceFolders Is Nothing _
                               OrElse .Cls_CopySourceFolders.Str_Folders Is Nothing Then
                            Else
                                For Int_Cnt As Integer = 0 To .Cls_CopySourceFolders.Str_Folders.Length - 1
                                    Dim Str_TmpFolder As CYRIBEX_PG_LIST_ITEM = Nothing
                                    Call Convert_PgInfoFolderInfo_To_PG_LIST_ITEM(.Cls_CopySourceFolders, Int_Cnt, Str_TmpFolder)
                                    Cmb_Mode01_02_01.Items.Add(Str_TmpFolder)
                                Next
                            End If
                            ' The two divided copy targets are loaded whatever
                            ' Int_CopyFolderAnyStyle says.
                            Txt_Mode01_02_02_01.Text = .Str_DevideCopyFolder1
                            Txt_Mode01_02_02_02.Text = .Str_DevideCopyFolder2

                            'ログファイル
                            Txt_Mode01_03.Text = .Str_LogFile
                            Chk_Mode01_03_01.Checked = .Bln_AutoCreateLogFileName
                            Chk_Mode01_03_02.Checked = .Bln_CreateLogFileOnly

                            ' 読込(ReadProgramIni)で差し替わった一覧を複数フォルダーの編集に使う
                            Cls_CtrlInfo(CYRIBEX_PG_CTRL_NO.MODE01_01).Cls_FolderList = .Cls_SourceFolders
                            Cls_CtrlInfo(CYRIBEX_PG_CTRL_NO.MODE01_03).Cls_FolderList = .Cls_CopySourceFolders

                        End With
                    End If
                Case False
                    ' Created only in the storing direction, because UnionAccount below is needed
                    ' only when saving.
                    Cls_Common = New Cls_Main
                    With ClsPub_PgInfo.Cls_DIFF
                        '比較元フォルダスタイルの反映
                        If RB_Mode01_01_01.Checked = True Then
                            ' Any state other than the single-folder button checked stores
                            ' STYLE_ANY_FOLDER; with two buttons, that is the list button.
                            .Int_SourceStyle = Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER
                        Else
                            .Int_SourceStyle = Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ANY_FOLDER
                        End If
                        .Str_SourceFolder1 = Txt_Mode01_01_01.Text
                        ' A missing folder-info object is created first so that the resize and the
                        ' indexed writes below have a target.
                        If .Cls_SourceFolders Is Nothing Then
                            .Cls_SourceFolders = New Cls_Main.CYRIBEXPgInfo_FolderInfo
                        End If
                        ' Called with -1 first, then with Count - 1 only when the combo has items;
                        ' for example, three items give upper bound 2 and indices 0, 1 and 2. With
                        ' an empty combo only the -1 call runs.
                        Call ReDimCYRIBEXPgInfo_FolderInfo(.Cls_SourceFolders, -1)
                        If Cmb_Mode01_01_01.Items.Count > 0 Then
                            Call ReDimCYRIBEXPgInfo_FolderInfo(.Cls_SourceFolders, Cmb_Mode01_01_01.Items.Count - 1) '項目数ReDimしておく
                            For Int_Cnt As Integer = 0 To Cmb_Mode01_01_01.Items.Count - 1
                                ' If an item is not a CYRIBEX_PG_LIST_ITEM, DirectCast throws. The
                                ' Catch below then ends the save there, and later fields keep
                                ' their previous values.
                                Dim Str_Tmp As CYRIBEX_PG_LIST_ITEM = DirectCast(Cmb_Mode01_01_01.Items(Int_Cnt), CYRIBEX_PG_LIST_ITEM)
                                .Cls_SourceFolders.Str_Folders(Int_Cnt) = Str_Tmp.Str_FullPath
                                .Cls_SourceFolders.Bln_Folders(Int_Cnt) = Str_Tmp.Bln_Checked
                                ' The path was stored on the line above, so UnionAccount receives
                                ' the account entry at the same index together with the item's
                                ' user name, password and that path.
                                Call Cls_Common.UnionAccount(.Cls_SourceFolders.Str_Account_Folders(Int_Cnt), _
                                                  Str_Tmp.Str_UserName, Str_Tmp.Str_PassWord, .Cls_SourceFolders.Str_Folders(Int_Cnt))
                            Next
                        End If

                        '比較先のコピー先（差分のコピー先フォルダとサブフォルダのあり/なし）
                        .Str_DestinationFolder = Txt_Mode01_01_02.Text
                        .Bln_DestinationSubFolder = Chk_Mode01_01_02.Checked

                        'コピー先フォルダスタイルの反映
                        Select Case RB_Mode01_02_01.Checked
                            ' Checked single-folder button stores STYLE_ONE_FOLDER; otherwise the
                            ' divided style is stored.
                            Case True
                                .Int_CopyFolderAnyStyle = Cls_Main.CYRIBEX_DIFFERENCE_COPY_FOLDER_STYLE.STYLE_ONE_FOLDER
                            Case False
                                .Int_CopyFolderAnyStyle = Cls_Main.CYRIBEX_DIFFERENCE_COPY_FOLDER_STYLE.STYLE_DIVIDE_FOLDER
                        End Select
                        Select Case RB_Mode01_02_01_01.Checked
                            ' Same rule for the equal-copy style: single-folder button checked
                            ' gives STYLE_ONE_FOLDER, otherwise STYLE_ANY_FOLDER.
                            Case True
                                .Int_EqualCopyStyle = Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER
                            Case False
                                .Int_EqualCopyStyle = Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ANY_FOLDER
                        End Select
                        .Str_CopyFolder1 = Txt_Mode01_02_01.Text
                        If .Cls_CopySourceFolders Is Nothing Then
                            .Cls_CopySourceFolders = New Cls_Main.CYRIBEXPgInfo_FolderInfo
                        End If
                        ' Same resize-then-fill sequence as the source list, using the copy-folder
                        ' combo's item count, so three items again give indices 0 to 2.
                        Call ReDimCYRIBEXPgInfo_FolderInfo(.Cls_CopySourceFolders, -1)
                        If Cmb_Mode01_02_01.Items.Count > 0 Then
                            Call ReDimCYRIBEXPgInfo_FolderInfo(.Cls_CopySourceFolders, Cmb_Mode01_02_01.Items.Count - 1) '項目数ReDimしておく
                            For Int_Cnt As Integer = 0 To Cmb_Mode01_02_01.Items.Count - 1
                                Dim Str_Tmp As CYRIBEX_PG_LIST_ITEM = DirectCast(Cmb_Mode01_02_01.Items(Int_Cnt), CYRIBEX_PG_LIST_ITEM)
                                .Cls_CopySourceFolders.Str_Folders(Int_Cnt) = Str_Tmp.Str_FullPath
                                .Cls_CopySourceFolders.Bln_Folders(Int_Cnt) = Str_Tmp.Bln_Checked
                                ' As with the source list, each account entry is built from the
                                ' item's user name and password and the path written just before
                                ' it.
                                Call Cls_Common.UnionAccount(.Cls_CopySourceFolders.Str_Account_Folders(Int_Cnt), _
                                                  Str_Tmp.Str_UserName, Str_Tmp.Str_PassWord, .Cls_CopySourceFolders.Str_Folders(Int_Cnt))
                            Next
                        End If
                        ' The divided targets are saved from their text boxes whatever the
                        ' selected style, mirroring the load.
                        .Str_DevideCopyFolder1 = Txt_Mode01_02_02_01.Text
                        .Str_DevideCopyFolder2 = Txt_Mode01_02_02_02.Text

                        'ログファイル
                        .Str_LogFile = Txt_Mode01_03.Text
                        ' The two log options are stored straight from their check boxes, so they
                        ' keep their values even when the log path is empty.
                        .Bln_AutoCreateLogFileName = Chk_Mode01_03_01.Checked
                        .Bln_CreateLogFileOnly = Chk_Mode01_03_02.Checked
                    End With
            End Select


        Catch ex As Exception

        Finally
            ' Runs in both directions and after a caught exception. In the loading direction the
            ' object was never created, so this only clears Nothing.
            Cls_Common = Nothing
        End Try
    End Sub
#End Region

End Class
