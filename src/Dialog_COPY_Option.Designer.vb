<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dialog_COPY_Option
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.NUD_04_03 = New System.Windows.Forms.NumericUpDown()
        Me.Lbl_04_03 = New System.Windows.Forms.Label()
        Me.Chk_04_Compare = New System.Windows.Forms.CheckBox()
        Me.Chk_04_FolderTime = New System.Windows.Forms.CheckBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.P_01_02 = New System.Windows.Forms.Panel()
        Me.P_01_02_03 = New System.Windows.Forms.Panel()
        Me.Chk_01_02_03_02 = New System.Windows.Forms.CheckBox()
        Me.Chk_01_02_03_01 = New System.Windows.Forms.CheckBox()
        Me.LB_01_02_03 = New System.Windows.Forms.Label()
        Me.DTP_01_02_03_02 = New System.Windows.Forms.DateTimePicker()
        Me.DTP_01_02_03_01 = New System.Windows.Forms.DateTimePicker()
        Me.P_01_02_02 = New System.Windows.Forms.Panel()
        Me.LB_01_02_02 = New System.Windows.Forms.Label()
        Me.NUD_01_02_02 = New System.Windows.Forms.NumericUpDown()
        Me.P_01_02_01 = New System.Windows.Forms.Panel()
        Me.LB_01_02_01 = New System.Windows.Forms.Label()
        Me.NUD_01_02_01 = New System.Windows.Forms.NumericUpDown()
        Me.RB_01_02_03 = New System.Windows.Forms.RadioButton()
        Me.RB_01_02_02 = New System.Windows.Forms.RadioButton()
        Me.RB_01_02_01 = New System.Windows.Forms.RadioButton()
        Me.Cmb_01_02_01 = New System.Windows.Forms.ComboBox()
        Me.P_01_01 = New System.Windows.Forms.Panel()
        Me.LB_01_01_01 = New System.Windows.Forms.Label()
        Me.NUD_01_01_01 = New System.Windows.Forms.NumericUpDown()
        Me.Cmb_01_01_01 = New System.Windows.Forms.ComboBox()
        Me.Chk_01_02 = New System.Windows.Forms.CheckBox()
        Me.Chk_01_01 = New System.Windows.Forms.CheckBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Btn_02_02 = New System.Windows.Forms.Button()
        Me.Btn_02_01 = New System.Windows.Forms.Button()
        Me.LB_02 = New System.Windows.Forms.ListBox()
        Me.RB_02_03 = New System.Windows.Forms.RadioButton()
        Me.RB_02_02 = New System.Windows.Forms.RadioButton()
        Me.RB_02_01 = New System.Windows.Forms.RadioButton()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Cmb_03_01 = New System.Windows.Forms.ComboBox()
        Me.Lbl_03_01 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        CType(Me.NUD_04_03, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        Me.P_01_02.SuspendLayout()
        Me.P_01_02_03.SuspendLayout()
        Me.P_01_02_02.SuspendLayout()
        CType(Me.NUD_01_02_02, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.P_01_02_01.SuspendLayout()
        CType(Me.NUD_01_02_01, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.P_01_01.SuspendLayout()
        CType(Me.NUD_01_01_01, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(377, 284)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 27)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 21)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 21)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "キャンセル"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(513, 266)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage4.Controls.Add(Me.NUD_04_03)
        Me.TabPage4.Controls.Add(Me.Lbl_04_03)
        Me.TabPage4.Controls.Add(Me.Chk_04_Compare)
        Me.TabPage4.Controls.Add(Me.Chk_04_FolderTime)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(505, 240)
        Me.TabPage4.TabIndex = 6
        Me.TabPage4.Text = "全般"
        '
        'NUD_04_03
        '
        Me.NUD_04_03.Location = New System.Drawing.Point(180, 57)
        Me.NUD_04_03.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NUD_04_03.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUD_04_03.Name = "NUD_04_03"
        Me.NUD_04_03.Size = New System.Drawing.Size(34, 19)
        Me.NUD_04_03.TabIndex = 3
        Me.NUD_04_03.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NUD_04_03.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Lbl_04_03
        '
        Me.Lbl_04_03.AutoSize = True
        Me.Lbl_04_03.Location = New System.Drawing.Point(13, 59)
        Me.Lbl_04_03.Name = "Lbl_04_03"
        Me.Lbl_04_03.Size = New System.Drawing.Size(161, 12)
        Me.Lbl_04_03.TabIndex = 2
        Me.Lbl_04_03.Text = "同時にコピーを行うファイル数(&C)："
        '
        'Chk_04_Compare
        '
        Me.Chk_04_Compare.AutoSize = True
        Me.Chk_04_Compare.Location = New System.Drawing.Point(13, 35)
        Me.Chk_04_Compare.Name = "Chk_04_Compare"
        Me.Chk_04_Compare.Size = New System.Drawing.Size(282, 16)
        Me.Chk_04_Compare.TabIndex = 1
        Me.Chk_04_Compare.Text = "コピー先にデータが正常に書き込まれたかを確認する(&F)"
        Me.Chk_04_Compare.UseVisualStyleBackColor = True
        '
        'Chk_04_FolderTime
        '
        Me.Chk_04_FolderTime.AutoSize = True
        Me.Chk_04_FolderTime.Location = New System.Drawing.Point(13, 13)
        Me.Chk_04_FolderTime.Name = "Chk_04_FolderTime"
        Me.Chk_04_FolderTime.Size = New System.Drawing.Size(207, 16)
        Me.Chk_04_FolderTime.TabIndex = 0
        Me.Chk_04_FolderTime.Text = "フォルダーの時間をコピー元に合わす(&E)"
        Me.Chk_04_FolderTime.UseVisualStyleBackColor = True
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.P_01_02)
        Me.TabPage1.Controls.Add(Me.P_01_01)
        Me.TabPage1.Controls.Add(Me.Chk_01_02)
        Me.TabPage1.Controls.Add(Me.Chk_01_01)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(505, 240)
        Me.TabPage1.TabIndex = 3
        Me.TabPage1.Text = "取得条件"
        '
        'P_01_02
        '
        Me.P_01_02.Controls.Add(Me.P_01_02_03)
        Me.P_01_02.Controls.Add(Me.P_01_02_02)
        Me.P_01_02.Controls.Add(Me.P_01_02_01)
        Me.P_01_02.Controls.Add(Me.RB_01_02_03)
        Me.P_01_02.Controls.Add(Me.RB_01_02_02)
        Me.P_01_02.Controls.Add(Me.RB_01_02_01)
        Me.P_01_02.Controls.Add(Me.Cmb_01_02_01)
        Me.P_01_02.Location = New System.Drawing.Point(35, 94)
        Me.P_01_02.Name = "P_01_02"
        Me.P_01_02.Size = New System.Drawing.Size(464, 143)
        Me.P_01_02.TabIndex = 3
        '
        'P_01_02_03
        '
        Me.P_01_02_03.Controls.Add(Me.Chk_01_02_03_02)
        Me.P_01_02_03.Controls.Add(Me.Chk_01_02_03_01)
        Me.P_01_02_03.Controls.Add(Me.LB_01_02_03)
        Me.P_01_02_03.Controls.Add(Me.DTP_01_02_03_02)
        Me.P_01_02_03.Controls.Add(Me.DTP_01_02_03_01)
        Me.P_01_02_03.Location = New System.Drawing.Point(98, 86)
        Me.P_01_02_03.Name = "P_01_02_03"
        Me.P_01_02_03.Size = New System.Drawing.Size(359, 48)
        Me.P_01_02_03.TabIndex = 5
        '
        'Chk_01_02_03_02
        '
        Me.Chk_01_02_03_02.AutoSize = True
        Me.Chk_01_02_03_02.Location = New System.Drawing.Point(169, 28)
        Me.Chk_01_02_03_02.Name = "Chk_01_02_03_02"
        Me.Chk_01_02_03_02.Size = New System.Drawing.Size(15, 14)
        Me.Chk_01_02_03_02.TabIndex = 3
        Me.Chk_01_02_03_02.UseVisualStyleBackColor = True
        '
        'Chk_01_02_03_01
        '
        Me.Chk_01_02_03_01.AutoSize = True
        Me.Chk_01_02_03_01.Location = New System.Drawing.Point(3, 5)
        Me.Chk_01_02_03_01.Name = "Chk_01_02_03_01"
        Me.Chk_01_02_03_01.Size = New System.Drawing.Size(15, 14)
        Me.Chk_01_02_03_01.TabIndex = 0
        Me.Chk_01_02_03_01.UseVisualStyleBackColor = True
        '
        'LB_01_02_03
        '
        Me.LB_01_02_03.AutoSize = True
        Me.LB_01_02_03.Location = New System.Drawing.Point(146, 28)
        Me.LB_01_02_03.Name = "LB_01_02_03"
        Me.LB_01_02_03.Size = New System.Drawing.Size(17, 12)
        Me.LB_01_02_03.TabIndex = 2
        Me.LB_01_02_03.Text = "～"
        '
        'DTP_01_02_03_02
        '
        Me.DTP_01_02_03_02.Location = New System.Drawing.Point(190, 26)
        Me.DTP_01_02_03_02.Name = "DTP_01_02_03_02"
        Me.DTP_01_02_03_02.Size = New System.Drawing.Size(160, 19)
        Me.DTP_01_02_03_02.TabIndex = 4
        '
        'DTP_01_02_03_01
        '
        Me.DTP_01_02_03_01.Location = New System.Drawing.Point(24, 3)
        Me.DTP_01_02_03_01.Name = "DTP_01_02_03_01"
        Me.DTP_01_02_03_01.Size = New System.Drawing.Size(160, 19)
        Me.DTP_01_02_03_01.TabIndex = 1
        '
        'P_01_02_02
        '
        Me.P_01_02_02.Controls.Add(Me.LB_01_02_02)
        Me.P_01_02_02.Controls.Add(Me.NUD_01_02_02)
        Me.P_01_02_02.Location = New System.Drawing.Point(98, 60)
        Me.P_01_02_02.Name = "P_01_02_02"
        Me.P_01_02_02.Size = New System.Drawing.Size(359, 22)
        Me.P_01_02_02.TabIndex = 3
        '
        'LB_01_02_02
        '
        Me.LB_01_02_02.AutoSize = True
        Me.LB_01_02_02.Location = New System.Drawing.Point(59, 4)
        Me.LB_01_02_02.Name = "LB_01_02_02"
        Me.LB_01_02_02.Size = New System.Drawing.Size(29, 12)
        Me.LB_01_02_02.TabIndex = 1
        Me.LB_01_02_02.Text = "日間"
        '
        'NUD_01_02_02
        '
        Me.NUD_01_02_02.Location = New System.Drawing.Point(3, 1)
        Me.NUD_01_02_02.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.NUD_01_02_02.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUD_01_02_02.Name = "NUD_01_02_02"
        Me.NUD_01_02_02.Size = New System.Drawing.Size(50, 19)
        Me.NUD_01_02_02.TabIndex = 0
        Me.NUD_01_02_02.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NUD_01_02_02.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'P_01_02_01
        '
        Me.P_01_02_01.Controls.Add(Me.LB_01_02_01)
        Me.P_01_02_01.Controls.Add(Me.NUD_01_02_01)
        Me.P_01_02_01.Location = New System.Drawing.Point(98, 34)
        Me.P_01_02_01.Name = "P_01_02_01"
        Me.P_01_02_01.Size = New System.Drawing.Size(359, 22)
        Me.P_01_02_01.TabIndex = 1
        '
        'LB_01_02_01
        '
        Me.LB_01_02_01.AutoSize = True
        Me.LB_01_02_01.Location = New System.Drawing.Point(59, 4)
        Me.LB_01_02_01.Name = "LB_01_02_01"
        Me.LB_01_02_01.Size = New System.Drawing.Size(39, 12)
        Me.LB_01_02_01.TabIndex = 1
        Me.LB_01_02_01.Text = "か月間"
        '
        'NUD_01_02_01
        '
        Me.NUD_01_02_01.Location = New System.Drawing.Point(3, 1)
        Me.NUD_01_02_01.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.NUD_01_02_01.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUD_01_02_01.Name = "NUD_01_02_01"
        Me.NUD_01_02_01.Size = New System.Drawing.Size(50, 19)
        Me.NUD_01_02_01.TabIndex = 0
        Me.NUD_01_02_01.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NUD_01_02_01.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'RB_01_02_03
        '
        Me.RB_01_02_03.AutoSize = True
        Me.RB_01_02_03.Location = New System.Drawing.Point(9, 89)
        Me.RB_01_02_03.Name = "RB_01_02_03"
        Me.RB_01_02_03.Size = New System.Drawing.Size(71, 16)
        Me.RB_01_02_03.TabIndex = 4
        Me.RB_01_02_03.TabStop = True
        Me.RB_01_02_03.Text = "日付指定"
        Me.RB_01_02_03.UseVisualStyleBackColor = True
        '
        'RB_01_02_02
        '
        Me.RB_01_02_02.AutoSize = True
        Me.RB_01_02_02.Location = New System.Drawing.Point(9, 62)
        Me.RB_01_02_02.Name = "RB_01_02_02"
        Me.RB_01_02_02.Size = New System.Drawing.Size(47, 16)
        Me.RB_01_02_02.TabIndex = 2
        Me.RB_01_02_02.TabStop = True
        Me.RB_01_02_02.Text = "過去"
        Me.RB_01_02_02.UseVisualStyleBackColor = True
        '
        'RB_01_02_01
        '
        Me.RB_01_02_01.AutoSize = True
        Me.RB_01_02_01.Location = New System.Drawing.Point(9, 36)
        Me.RB_01_02_01.Name = "RB_01_02_01"
        Me.RB_01_02_01.Size = New System.Drawing.Size(47, 16)
        Me.RB_01_02_01.TabIndex = 0
        Me.RB_01_02_01.TabStop = True
        Me.RB_01_02_01.Text = "過去"
        Me.RB_01_02_01.UseVisualStyleBackColor = True
        '
        'Cmb_01_02_01
        '
        Me.Cmb_01_02_01.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_01_02_01.FormattingEnabled = True
        Me.Cmb_01_02_01.Location = New System.Drawing.Point(4, 3)
        Me.Cmb_01_02_01.Name = "Cmb_01_02_01"
        Me.Cmb_01_02_01.Size = New System.Drawing.Size(108, 20)
        Me.Cmb_01_02_01.TabIndex = 0
        '
        'P_01_01
        '
        Me.P_01_01.Controls.Add(Me.LB_01_01_01)
        Me.P_01_01.Controls.Add(Me.NUD_01_01_01)
        Me.P_01_01.Controls.Add(Me.Cmb_01_01_01)
        Me.P_01_01.Location = New System.Drawing.Point(35, 35)
        Me.P_01_01.Name = "P_01_01"
        Me.P_01_01.Size = New System.Drawing.Size(289, 29)
        Me.P_01_01.TabIndex = 1
        '
        'LB_01_01_01
        '
        Me.LB_01_01_01.AutoSize = True
        Me.LB_01_01_01.Location = New System.Drawing.Point(254, 6)
        Me.LB_01_01_01.Name = "LB_01_01_01"
        Me.LB_01_01_01.Size = New System.Drawing.Size(20, 12)
        Me.LB_01_01_01.TabIndex = 2
        Me.LB_01_01_01.Text = "KB"
        '
        'NUD_01_01_01
        '
        Me.NUD_01_01_01.Location = New System.Drawing.Point(98, 4)
        Me.NUD_01_01_01.Maximum = New Decimal(New Integer() {1661992959, 1808227885, 5, 0})
        Me.NUD_01_01_01.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUD_01_01_01.Name = "NUD_01_01_01"
        Me.NUD_01_01_01.Size = New System.Drawing.Size(150, 19)
        Me.NUD_01_01_01.TabIndex = 1
        Me.NUD_01_01_01.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NUD_01_01_01.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Cmb_01_01_01
        '
        Me.Cmb_01_01_01.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_01_01_01.FormattingEnabled = True
        Me.Cmb_01_01_01.Location = New System.Drawing.Point(3, 3)
        Me.Cmb_01_01_01.Name = "Cmb_01_01_01"
        Me.Cmb_01_01_01.Size = New System.Drawing.Size(89, 20)
        Me.Cmb_01_01_01.TabIndex = 0
        '
        'Chk_01_02
        '
        Me.Chk_01_02.AutoSize = True
        Me.Chk_01_02.Location = New System.Drawing.Point(13, 70)
        Me.Chk_01_02.Name = "Chk_01_02"
        Me.Chk_01_02.Size = New System.Drawing.Size(150, 16)
        Me.Chk_01_02.TabIndex = 2
        Me.Chk_01_02.Text = "ファイル日付を指定する(&D)"
        Me.Chk_01_02.UseVisualStyleBackColor = True
        '
        'Chk_01_01
        '
        Me.Chk_01_01.AutoSize = True
        Me.Chk_01_01.Location = New System.Drawing.Point(13, 13)
        Me.Chk_01_01.Name = "Chk_01_01"
        Me.Chk_01_01.Size = New System.Drawing.Size(154, 16)
        Me.Chk_01_01.TabIndex = 0
        Me.Chk_01_01.Text = "ファイルサイズを指定する(&S)"
        Me.Chk_01_01.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.Btn_02_02)
        Me.TabPage2.Controls.Add(Me.Btn_02_01)
        Me.TabPage2.Controls.Add(Me.LB_02)
        Me.TabPage2.Controls.Add(Me.RB_02_03)
        Me.TabPage2.Controls.Add(Me.RB_02_02)
        Me.TabPage2.Controls.Add(Me.RB_02_01)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(505, 240)
        Me.TabPage2.TabIndex = 4
        Me.TabPage2.Text = "拡張子設定"
        '
        'Btn_02_02
        '
        Me.Btn_02_02.Location = New System.Drawing.Point(96, 112)
        Me.Btn_02_02.Name = "Btn_02_02"
        Me.Btn_02_02.Size = New System.Drawing.Size(63, 24)
        Me.Btn_02_02.TabIndex = 5
        Me.Btn_02_02.Text = "削除(&D)"
        Me.Btn_02_02.UseVisualStyleBackColor = True
        '
        'Btn_02_01
        '
        Me.Btn_02_01.Location = New System.Drawing.Point(96, 82)
        Me.Btn_02_01.Name = "Btn_02_01"
        Me.Btn_02_01.Size = New System.Drawing.Size(63, 24)
        Me.Btn_02_01.TabIndex = 4
        Me.Btn_02_01.Text = "追加(&I)"
        Me.Btn_02_01.UseVisualStyleBackColor = True
        '
        'LB_02
        '
        Me.LB_02.FormattingEnabled = True
        Me.LB_02.ItemHeight = 12
        Me.LB_02.Location = New System.Drawing.Point(32, 82)
        Me.LB_02.Name = "LB_02"
        Me.LB_02.Size = New System.Drawing.Size(58, 148)
        Me.LB_02.Sorted = True
        Me.LB_02.TabIndex = 3
        '
        'RB_02_03
        '
        Me.RB_02_03.AutoSize = True
        Me.RB_02_03.Location = New System.Drawing.Point(13, 57)
        Me.RB_02_03.Name = "RB_02_03"
        Me.RB_02_03.Size = New System.Drawing.Size(162, 16)
        Me.RB_02_03.TabIndex = 2
        Me.RB_02_03.Text = "指定拡張子のみ確認する(&F)"
        Me.RB_02_03.UseVisualStyleBackColor = True
        '
        'RB_02_02
        '
        Me.RB_02_02.AutoSize = True
        Me.RB_02_02.Location = New System.Drawing.Point(13, 35)
        Me.RB_02_02.Name = "RB_02_02"
        Me.RB_02_02.Size = New System.Drawing.Size(162, 16)
        Me.RB_02_02.TabIndex = 1
        Me.RB_02_02.Text = "指定拡張子は確認しない(&N)"
        Me.RB_02_02.UseVisualStyleBackColor = True
        '
        'RB_02_01
        '
        Me.RB_02_01.AutoSize = True
        Me.RB_02_01.Checked = True
        Me.RB_02_01.Location = New System.Drawing.Point(13, 13)
        Me.RB_02_01.Name = "RB_02_01"
        Me.RB_02_01.Size = New System.Drawing.Size(103, 16)
        Me.RB_02_01.TabIndex = 0
        Me.RB_02_01.TabStop = True
        Me.RB_02_01.Text = "全て確認する(&A)"
        Me.RB_02_01.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage3.Controls.Add(Me.Cmb_03_01)
        Me.TabPage3.Controls.Add(Me.Lbl_03_01)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(505, 240)
        Me.TabPage3.TabIndex = 5
        Me.TabPage3.Text = "コピーリスト"
        '
        'Cmb_03_01
        '
        Me.Cmb_03_01.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_03_01.FormattingEnabled = True
        Me.Cmb_03_01.Location = New System.Drawing.Point(160, 10)
        Me.Cmb_03_01.Name = "Cmb_03_01"
        Me.Cmb_03_01.Size = New System.Drawing.Size(309, 20)
        Me.Cmb_03_01.TabIndex = 1
        '
        'Lbl_03_01
        '
        Me.Lbl_03_01.AutoSize = True
        Me.Lbl_03_01.Location = New System.Drawing.Point(13, 13)
        Me.Lbl_03_01.Name = "Lbl_03_01"
        Me.Lbl_03_01.Size = New System.Drawing.Size(141, 12)
        Me.Lbl_03_01.TabIndex = 0
        Me.Lbl_03_01.Text = "ファイルのエンコーディング(&E)："
        '
        'Dialog_COPY_Option
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(535, 322)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Dialog_COPY_Option"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "コピーモードオプション"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        CType(Me.NUD_04_03, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.P_01_02.ResumeLayout(False)
        Me.P_01_02.PerformLayout()
        Me.P_01_02_03.ResumeLayout(False)
        Me.P_01_02_03.PerformLayout()
        Me.P_01_02_02.ResumeLayout(False)
        Me.P_01_02_02.PerformLayout()
        CType(Me.NUD_01_02_02, System.ComponentModel.ISupportInitialize).EndInit()
        Me.P_01_02_01.ResumeLayout(False)
        Me.P_01_02_01.PerformLayout()
        CType(Me.NUD_01_02_01, System.ComponentModel.ISupportInitialize).EndInit()
        Me.P_01_01.ResumeLayout(False)
        Me.P_01_01.PerformLayout()
        CType(Me.NUD_01_01_01, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents P_01_02 As System.Windows.Forms.Panel
    Friend WithEvents P_01_02_03 As System.Windows.Forms.Panel
    Friend WithEvents LB_01_02_03 As System.Windows.Forms.Label
    Friend WithEvents DTP_01_02_03_02 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTP_01_02_03_01 As System.Windows.Forms.DateTimePicker
    Friend WithEvents P_01_02_02 As System.Windows.Forms.Panel
    Friend WithEvents LB_01_02_02 As System.Windows.Forms.Label
    Friend WithEvents NUD_01_02_02 As System.Windows.Forms.NumericUpDown
    Friend WithEvents P_01_02_01 As System.Windows.Forms.Panel
    Friend WithEvents LB_01_02_01 As System.Windows.Forms.Label
    Friend WithEvents NUD_01_02_01 As System.Windows.Forms.NumericUpDown
    Friend WithEvents RB_01_02_03 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_01_02_02 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_01_02_01 As System.Windows.Forms.RadioButton
    Friend WithEvents Cmb_01_02_01 As System.Windows.Forms.ComboBox
    Friend WithEvents P_01_01 As System.Windows.Forms.Panel
    Friend WithEvents LB_01_01_01 As System.Windows.Forms.Label
    Friend WithEvents NUD_01_01_01 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Cmb_01_01_01 As System.Windows.Forms.ComboBox
    Friend WithEvents Chk_01_02 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_01_01 As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Btn_02_02 As System.Windows.Forms.Button
    Friend WithEvents Btn_02_01 As System.Windows.Forms.Button
    Friend WithEvents LB_02 As System.Windows.Forms.ListBox
    Friend WithEvents RB_02_03 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_02_02 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_02_01 As System.Windows.Forms.RadioButton
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Cmb_03_01 As System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_03_01 As System.Windows.Forms.Label
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Chk_04_FolderTime As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_04_Compare As System.Windows.Forms.CheckBox
    Friend WithEvents NUD_04_03 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Lbl_04_03 As System.Windows.Forms.Label
    Friend WithEvents Chk_01_02_03_02 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_01_02_03_01 As System.Windows.Forms.CheckBox

End Class
