<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dialog_DIFF_Option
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.GB_01 = New System.Windows.Forms.GroupBox
        Me.RB_01_01_02 = New System.Windows.Forms.RadioButton
        Me.RB_01_01_01 = New System.Windows.Forms.RadioButton
        Me.RB_01_05 = New System.Windows.Forms.RadioButton
        Me.RB_01_04 = New System.Windows.Forms.RadioButton
        Me.RB_01_03 = New System.Windows.Forms.RadioButton
        Me.RB_01_02 = New System.Windows.Forms.RadioButton
        Me.RB_01_01 = New System.Windows.Forms.RadioButton
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.P_02_01 = New System.Windows.Forms.Panel
        Me.Chk_02_01_04 = New System.Windows.Forms.CheckBox
        Me.Btn_02_01_03 = New System.Windows.Forms.Button
        Me.Chk_02_01_03 = New System.Windows.Forms.CheckBox
        Me.Chk_02_01_02 = New System.Windows.Forms.CheckBox
        Me.Chk_02_01_01_01 = New System.Windows.Forms.CheckBox
        Me.Chk_02_01_01 = New System.Windows.Forms.CheckBox
        Me.RB_02_02 = New System.Windows.Forms.RadioButton
        Me.RB_02_01 = New System.Windows.Forms.RadioButton
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.RB_03_06 = New System.Windows.Forms.RadioButton
        Me.RB_03_05 = New System.Windows.Forms.RadioButton
        Me.RB_03_04 = New System.Windows.Forms.RadioButton
        Me.RB_03_03 = New System.Windows.Forms.RadioButton
        Me.RB_03_02 = New System.Windows.Forms.RadioButton
        Me.RB_03_01 = New System.Windows.Forms.RadioButton
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.P_04_02 = New System.Windows.Forms.Panel
        Me.P_04_02_03 = New System.Windows.Forms.Panel
        Me.Chk_04_02_03_02 = New System.Windows.Forms.CheckBox
        Me.Chk_04_02_03_01 = New System.Windows.Forms.CheckBox
        Me.LB_04_02_03 = New System.Windows.Forms.Label
        Me.DTP_04_02_03_02 = New System.Windows.Forms.DateTimePicker
        Me.DTP_04_02_03_01 = New System.Windows.Forms.DateTimePicker
        Me.P_04_02_02 = New System.Windows.Forms.Panel
        Me.LB_04_02_02 = New System.Windows.Forms.Label
        Me.NUD_04_02_02 = New System.Windows.Forms.NumericUpDown
        Me.P_04_02_01 = New System.Windows.Forms.Panel
        Me.LB_04_02_01 = New System.Windows.Forms.Label
        Me.NUD_04_02_01 = New System.Windows.Forms.NumericUpDown
        Me.RB_04_02_03 = New System.Windows.Forms.RadioButton
        Me.RB_04_02_02 = New System.Windows.Forms.RadioButton
        Me.RB_04_02_01 = New System.Windows.Forms.RadioButton
        Me.Cmb_04_02_01 = New System.Windows.Forms.ComboBox
        Me.P_04_01 = New System.Windows.Forms.Panel
        Me.LB_04_01_01 = New System.Windows.Forms.Label
        Me.NUD_04_01_01 = New System.Windows.Forms.NumericUpDown
        Me.Cmb_04_01_01 = New System.Windows.Forms.ComboBox
        Me.Chk_04_02 = New System.Windows.Forms.CheckBox
        Me.Chk_04_01 = New System.Windows.Forms.CheckBox
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.Btn_05_02 = New System.Windows.Forms.Button
        Me.Btn_05_01 = New System.Windows.Forms.Button
        Me.LB_05 = New System.Windows.Forms.ListBox
        Me.RB_05_03 = New System.Windows.Forms.RadioButton
        Me.RB_05_02 = New System.Windows.Forms.RadioButton
        Me.RB_05_01 = New System.Windows.Forms.RadioButton
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.GB_06_01 = New System.Windows.Forms.GroupBox
        Me.RB_06_01 = New System.Windows.Forms.RadioButton
        Me.Chk_06_01_01 = New System.Windows.Forms.CheckBox
        Me.RB_06_02 = New System.Windows.Forms.RadioButton
        Me.LB_06_02 = New System.Windows.Forms.Label
        Me.Cmb_06_02 = New System.Windows.Forms.ComboBox
        Me.NUD_06_05 = New System.Windows.Forms.NumericUpDown
        Me.Lbl_06_05 = New System.Windows.Forms.Label
        Me.Chk_06_04 = New System.Windows.Forms.CheckBox
        Me.GB_06_04 = New System.Windows.Forms.GroupBox
        Me.RB_06_04_03 = New System.Windows.Forms.RadioButton
        Me.RB_06_04_02 = New System.Windows.Forms.RadioButton
        Me.RB_06_04_01 = New System.Windows.Forms.RadioButton
        Me.Chk_06_03 = New System.Windows.Forms.CheckBox
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.Cmb_07_04 = New System.Windows.Forms.ComboBox
        Me.Lbl_07_04 = New System.Windows.Forms.Label
        Me.Chk_07_03 = New System.Windows.Forms.CheckBox
        Me.Chk_07_02 = New System.Windows.Forms.CheckBox
        Me.GB_07_01 = New System.Windows.Forms.GroupBox
        Me.RB_07_01_02 = New System.Windows.Forms.RadioButton
        Me.RB_07_01_01 = New System.Windows.Forms.RadioButton
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GB_01.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.P_02_01.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.P_04_02.SuspendLayout()
        Me.P_04_02_03.SuspendLayout()
        Me.P_04_02_02.SuspendLayout()
        CType(Me.NUD_04_02_02, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.P_04_02_01.SuspendLayout()
        CType(Me.NUD_04_02_01, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.P_04_01.SuspendLayout()
        CType(Me.NUD_04_01_01, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.GB_06_01.SuspendLayout()
        CType(Me.NUD_06_05, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GB_06_04.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.GB_07_01.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(401, 352)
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
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.TabControl1.Location = New System.Drawing.Point(12, 11)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(538, 329)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.GB_01)
        Me.TabPage1.Controls.Add(Me.RB_01_05)
        Me.TabPage1.Controls.Add(Me.RB_01_04)
        Me.TabPage1.Controls.Add(Me.RB_01_03)
        Me.TabPage1.Controls.Add(Me.RB_01_02)
        Me.TabPage1.Controls.Add(Me.RB_01_01)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(530, 303)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "比較種類"
        '
        'GB_01
        '
        Me.GB_01.Controls.Add(Me.RB_01_01_02)
        Me.GB_01.Controls.Add(Me.RB_01_01_01)
        Me.GB_01.Location = New System.Drawing.Point(35, 35)
        Me.GB_01.Name = "GB_01"
        Me.GB_01.Size = New System.Drawing.Size(456, 68)
        Me.GB_01.TabIndex = 0
        Me.GB_01.TabStop = False
        Me.GB_01.Text = "比較対照(&G)"
        '
        'RB_01_01_02
        '
        Me.RB_01_01_02.AutoSize = True
        Me.RB_01_01_02.Location = New System.Drawing.Point(16, 40)
        Me.RB_01_01_02.Name = "RB_01_01_02"
        Me.RB_01_01_02.Size = New System.Drawing.Size(303, 16)
        Me.RB_01_01_02.TabIndex = 2
        Me.RB_01_01_02.TabStop = True
        Me.RB_01_01_02.Text = "比較元、比較先の両方に存在するファイルのみ比較する(&B)"
        Me.RB_01_01_02.UseVisualStyleBackColor = True
        '
        'RB_01_01_01
        '
        Me.RB_01_01_01.AutoSize = True
        Me.RB_01_01_01.Location = New System.Drawing.Point(16, 18)
        Me.RB_01_01_01.Name = "RB_01_01_01"
        Me.RB_01_01_01.Size = New System.Drawing.Size(136, 16)
        Me.RB_01_01_01.TabIndex = 1
        Me.RB_01_01_01.TabStop = True
        Me.RB_01_01_01.Text = "全ファイルを比較する(&P)"
        Me.RB_01_01_01.UseVisualStyleBackColor = True
        '
        'RB_01_05
        '
        Me.RB_01_05.AutoSize = True
        Me.RB_01_05.Location = New System.Drawing.Point(13, 175)
        Me.RB_01_05.Name = "RB_01_05"
        Me.RB_01_05.Size = New System.Drawing.Size(443, 16)
        Me.RB_01_05.TabIndex = 4
        Me.RB_01_05.TabStop = True
        Me.RB_01_05.Text = "比較元と比較先の両方に存在するファイルと、比較先のみ存在するファイルをコピーする(&E" & _
            ")"
        Me.RB_01_05.UseVisualStyleBackColor = True
        '
        'RB_01_04
        '
        Me.RB_01_04.AutoSize = True
        Me.RB_01_04.Location = New System.Drawing.Point(13, 153)
        Me.RB_01_04.Name = "RB_01_04"
        Me.RB_01_04.Size = New System.Drawing.Size(444, 16)
        Me.RB_01_04.TabIndex = 3
        Me.RB_01_04.TabStop = True
        Me.RB_01_04.Text = "比較元と比較先の両方に存在するファイルと、比較元のみ存在するファイルをコピーする(&U" & _
            ")"
        Me.RB_01_04.UseVisualStyleBackColor = True
        '
        'RB_01_03
        '
        Me.RB_01_03.AutoSize = True
        Me.RB_01_03.Location = New System.Drawing.Point(13, 131)
        Me.RB_01_03.Name = "RB_01_03"
        Me.RB_01_03.Size = New System.Drawing.Size(228, 16)
        Me.RB_01_03.TabIndex = 2
        Me.RB_01_03.TabStop = True
        Me.RB_01_03.Text = "比較先のみ存在するファイルをコピーする(&R)"
        Me.RB_01_03.UseVisualStyleBackColor = True
        '
        'RB_01_02
        '
        Me.RB_01_02.AutoSize = True
        Me.RB_01_02.Location = New System.Drawing.Point(13, 109)
        Me.RB_01_02.Name = "RB_01_02"
        Me.RB_01_02.Size = New System.Drawing.Size(226, 16)
        Me.RB_01_02.TabIndex = 1
        Me.RB_01_02.TabStop = True
        Me.RB_01_02.Text = "比較元のみ存在するファイルをコピーする(&L)"
        Me.RB_01_02.UseVisualStyleBackColor = True
        '
        'RB_01_01
        '
        Me.RB_01_01.AutoSize = True
        Me.RB_01_01.Location = New System.Drawing.Point(13, 13)
        Me.RB_01_01.Name = "RB_01_01"
        Me.RB_01_01.Size = New System.Drawing.Size(243, 16)
        Me.RB_01_01.TabIndex = 0
        Me.RB_01_01.TabStop = True
        Me.RB_01_01.Text = "比較を行い、違いのあるファイルをコピーする(&M)"
        Me.RB_01_01.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.P_02_01)
        Me.TabPage2.Controls.Add(Me.RB_02_02)
        Me.TabPage2.Controls.Add(Me.RB_02_01)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(530, 303)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "比較方法"
        '
        'P_02_01
        '
        Me.P_02_01.Controls.Add(Me.Chk_02_01_04)
        Me.P_02_01.Controls.Add(Me.Btn_02_01_03)
        Me.P_02_01.Controls.Add(Me.Chk_02_01_03)
        Me.P_02_01.Controls.Add(Me.Chk_02_01_02)
        Me.P_02_01.Controls.Add(Me.Chk_02_01_01_01)
        Me.P_02_01.Controls.Add(Me.Chk_02_01_01)
        Me.P_02_01.Location = New System.Drawing.Point(32, 34)
        Me.P_02_01.Name = "P_02_01"
        Me.P_02_01.Size = New System.Drawing.Size(303, 145)
        Me.P_02_01.TabIndex = 0
        '
        'Chk_02_01_04
        '
        Me.Chk_02_01_04.AutoSize = True
        Me.Chk_02_01_04.Location = New System.Drawing.Point(3, 121)
        Me.Chk_02_01_04.Name = "Chk_02_01_04"
        Me.Chk_02_01_04.Size = New System.Drawing.Size(128, 16)
        Me.Chk_02_01_04.TabIndex = 5
        Me.Chk_02_01_04.Text = "バイナリ比較をする(&V)"
        Me.Chk_02_01_04.UseVisualStyleBackColor = True
        '
        'Btn_02_01_03
        '
        Me.Btn_02_01_03.Location = New System.Drawing.Point(21, 91)
        Me.Btn_02_01_03.Name = "Btn_02_01_03"
        Me.Btn_02_01_03.Size = New System.Drawing.Size(64, 24)
        Me.Btn_02_01_03.TabIndex = 4
        Me.Btn_02_01_03.Text = "詳細(&D)"
        Me.Btn_02_01_03.UseVisualStyleBackColor = True
        '
        'Chk_02_01_03
        '
        Me.Chk_02_01_03.AutoSize = True
        Me.Chk_02_01_03.Location = New System.Drawing.Point(3, 69)
        Me.Chk_02_01_03.Name = "Chk_02_01_03"
        Me.Chk_02_01_03.Size = New System.Drawing.Size(160, 16)
        Me.Chk_02_01_03.TabIndex = 3
        Me.Chk_02_01_03.Text = "ファイルの属性を比較する(&A)"
        Me.Chk_02_01_03.UseVisualStyleBackColor = True
        '
        'Chk_02_01_02
        '
        Me.Chk_02_01_02.AutoSize = True
        Me.Chk_02_01_02.Location = New System.Drawing.Point(3, 47)
        Me.Chk_02_01_02.Name = "Chk_02_01_02"
        Me.Chk_02_01_02.Size = New System.Drawing.Size(154, 16)
        Me.Chk_02_01_02.TabIndex = 2
        Me.Chk_02_01_02.Text = "ファイルサイズを比較する(&S)"
        Me.Chk_02_01_02.UseVisualStyleBackColor = True
        '
        'Chk_02_01_01_01
        '
        Me.Chk_02_01_01_01.AutoSize = True
        Me.Chk_02_01_01_01.Location = New System.Drawing.Point(21, 25)
        Me.Chk_02_01_01_01.Name = "Chk_02_01_01_01"
        Me.Chk_02_01_01_01.Size = New System.Drawing.Size(167, 16)
        Me.Chk_02_01_01_01.TabIndex = 1
        Me.Chk_02_01_01_01.Text = "2秒以内の差は考慮しない(&N)"
        Me.Chk_02_01_01_01.UseVisualStyleBackColor = True
        '
        'Chk_02_01_01
        '
        Me.Chk_02_01_01.AutoSize = True
        Me.Chk_02_01_01.Location = New System.Drawing.Point(3, 3)
        Me.Chk_02_01_01.Name = "Chk_02_01_01"
        Me.Chk_02_01_01.Size = New System.Drawing.Size(153, 16)
        Me.Chk_02_01_01.TabIndex = 0
        Me.Chk_02_01_01.Text = "タイムスタンプを比較する(&T)"
        Me.Chk_02_01_01.UseVisualStyleBackColor = True
        '
        'RB_02_02
        '
        Me.RB_02_02.AutoSize = True
        Me.RB_02_02.Location = New System.Drawing.Point(13, 185)
        Me.RB_02_02.Name = "RB_02_02"
        Me.RB_02_02.Size = New System.Drawing.Size(86, 16)
        Me.RB_02_02.TabIndex = 1
        Me.RB_02_02.Text = "完全比較(&F)"
        Me.RB_02_02.UseVisualStyleBackColor = True
        '
        'RB_02_01
        '
        Me.RB_02_01.AutoSize = True
        Me.RB_02_01.Checked = True
        Me.RB_02_01.Location = New System.Drawing.Point(13, 13)
        Me.RB_02_01.Name = "RB_02_01"
        Me.RB_02_01.Size = New System.Drawing.Size(95, 16)
        Me.RB_02_01.TabIndex = 0
        Me.RB_02_01.TabStop = True
        Me.RB_02_01.Text = "クイック比較(&Q)"
        Me.RB_02_01.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage3.Controls.Add(Me.RB_03_06)
        Me.TabPage3.Controls.Add(Me.RB_03_05)
        Me.TabPage3.Controls.Add(Me.RB_03_04)
        Me.TabPage3.Controls.Add(Me.RB_03_03)
        Me.TabPage3.Controls.Add(Me.RB_03_02)
        Me.TabPage3.Controls.Add(Me.RB_03_01)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(530, 303)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "取得方法"
        '
        'RB_03_06
        '
        Me.RB_03_06.AutoSize = True
        Me.RB_03_06.Location = New System.Drawing.Point(13, 123)
        Me.RB_03_06.Name = "RB_03_06"
        Me.RB_03_06.Size = New System.Drawing.Size(213, 16)
        Me.RB_03_06.TabIndex = 5
        Me.RB_03_06.TabStop = True
        Me.RB_03_06.Text = "サイズが小さい方を優先して取得する(&S)"
        Me.RB_03_06.UseVisualStyleBackColor = True
        '
        'RB_03_05
        '
        Me.RB_03_05.AutoSize = True
        Me.RB_03_05.Location = New System.Drawing.Point(13, 101)
        Me.RB_03_05.Name = "RB_03_05"
        Me.RB_03_05.Size = New System.Drawing.Size(215, 16)
        Me.RB_03_05.TabIndex = 4
        Me.RB_03_05.TabStop = True
        Me.RB_03_05.Text = "サイズが大きい方を優先して取得する(&B)"
        Me.RB_03_05.UseVisualStyleBackColor = True
        '
        'RB_03_04
        '
        Me.RB_03_04.AutoSize = True
        Me.RB_03_04.Location = New System.Drawing.Point(13, 79)
        Me.RB_03_04.Name = "RB_03_04"
        Me.RB_03_04.Size = New System.Drawing.Size(168, 16)
        Me.RB_03_04.TabIndex = 3
        Me.RB_03_04.TabStop = True
        Me.RB_03_04.Text = "比較先を優先して取得する(&E)"
        Me.RB_03_04.UseVisualStyleBackColor = True
        '
        'RB_03_03
        '
        Me.RB_03_03.AutoSize = True
        Me.RB_03_03.Location = New System.Drawing.Point(13, 57)
        Me.RB_03_03.Name = "RB_03_03"
        Me.RB_03_03.Size = New System.Drawing.Size(169, 16)
        Me.RB_03_03.TabIndex = 2
        Me.RB_03_03.TabStop = True
        Me.RB_03_03.Text = "比較元を優先して取得する(&U)"
        Me.RB_03_03.UseVisualStyleBackColor = True
        '
        'RB_03_02
        '
        Me.RB_03_02.AutoSize = True
        Me.RB_03_02.Location = New System.Drawing.Point(13, 35)
        Me.RB_03_02.Name = "RB_03_02"
        Me.RB_03_02.Size = New System.Drawing.Size(216, 16)
        Me.RB_03_02.TabIndex = 1
        Me.RB_03_02.TabStop = True
        Me.RB_03_02.Text = "古いタイムスタンプを優先して取得する(&T)"
        Me.RB_03_02.UseVisualStyleBackColor = True
        '
        'RB_03_01
        '
        Me.RB_03_01.AutoSize = True
        Me.RB_03_01.Location = New System.Drawing.Point(13, 13)
        Me.RB_03_01.Name = "RB_03_01"
        Me.RB_03_01.Size = New System.Drawing.Size(226, 16)
        Me.RB_03_01.TabIndex = 0
        Me.RB_03_01.TabStop = True
        Me.RB_03_01.Text = "新しいタイムスタンプを優先して取得する(&N)"
        Me.RB_03_01.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage4.Controls.Add(Me.P_04_02)
        Me.TabPage4.Controls.Add(Me.P_04_01)
        Me.TabPage4.Controls.Add(Me.Chk_04_02)
        Me.TabPage4.Controls.Add(Me.Chk_04_01)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(530, 303)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "取得条件"
        '
        'P_04_02
        '
        Me.P_04_02.Controls.Add(Me.P_04_02_03)
        Me.P_04_02.Controls.Add(Me.P_04_02_02)
        Me.P_04_02.Controls.Add(Me.P_04_02_01)
        Me.P_04_02.Controls.Add(Me.RB_04_02_03)
        Me.P_04_02.Controls.Add(Me.RB_04_02_02)
        Me.P_04_02.Controls.Add(Me.RB_04_02_01)
        Me.P_04_02.Controls.Add(Me.Cmb_04_02_01)
        Me.P_04_02.Location = New System.Drawing.Point(35, 94)
        Me.P_04_02.Name = "P_04_02"
        Me.P_04_02.Size = New System.Drawing.Size(470, 137)
        Me.P_04_02.TabIndex = 3
        '
        'P_04_02_03
        '
        Me.P_04_02_03.Controls.Add(Me.Chk_04_02_03_02)
        Me.P_04_02_03.Controls.Add(Me.Chk_04_02_03_01)
        Me.P_04_02_03.Controls.Add(Me.LB_04_02_03)
        Me.P_04_02_03.Controls.Add(Me.DTP_04_02_03_02)
        Me.P_04_02_03.Controls.Add(Me.DTP_04_02_03_01)
        Me.P_04_02_03.Location = New System.Drawing.Point(98, 86)
        Me.P_04_02_03.Name = "P_04_02_03"
        Me.P_04_02_03.Size = New System.Drawing.Size(359, 48)
        Me.P_04_02_03.TabIndex = 3
        '
        'Chk_04_02_03_02
        '
        Me.Chk_04_02_03_02.AutoSize = True
        Me.Chk_04_02_03_02.Location = New System.Drawing.Point(170, 28)
        Me.Chk_04_02_03_02.Name = "Chk_04_02_03_02"
        Me.Chk_04_02_03_02.Size = New System.Drawing.Size(15, 14)
        Me.Chk_04_02_03_02.TabIndex = 3
        Me.Chk_04_02_03_02.UseVisualStyleBackColor = True
        '
        'Chk_04_02_03_01
        '
        Me.Chk_04_02_03_01.AutoSize = True
        Me.Chk_04_02_03_01.Location = New System.Drawing.Point(4, 5)
        Me.Chk_04_02_03_01.Name = "Chk_04_02_03_01"
        Me.Chk_04_02_03_01.Size = New System.Drawing.Size(15, 14)
        Me.Chk_04_02_03_01.TabIndex = 0
        Me.Chk_04_02_03_01.UseVisualStyleBackColor = True
        '
        'LB_04_02_03
        '
        Me.LB_04_02_03.AutoSize = True
        Me.LB_04_02_03.Location = New System.Drawing.Point(147, 28)
        Me.LB_04_02_03.Name = "LB_04_02_03"
        Me.LB_04_02_03.Size = New System.Drawing.Size(17, 12)
        Me.LB_04_02_03.TabIndex = 2
        Me.LB_04_02_03.Text = "～"
        '
        'DTP_04_02_03_02
        '
        Me.DTP_04_02_03_02.Location = New System.Drawing.Point(191, 26)
        Me.DTP_04_02_03_02.Name = "DTP_04_02_03_02"
        Me.DTP_04_02_03_02.Size = New System.Drawing.Size(160, 19)
        Me.DTP_04_02_03_02.TabIndex = 4
        '
        'DTP_04_02_03_01
        '
        Me.DTP_04_02_03_01.Location = New System.Drawing.Point(25, 3)
        Me.DTP_04_02_03_01.Name = "DTP_04_02_03_01"
        Me.DTP_04_02_03_01.Size = New System.Drawing.Size(160, 19)
        Me.DTP_04_02_03_01.TabIndex = 1
        '
        'P_04_02_02
        '
        Me.P_04_02_02.Controls.Add(Me.LB_04_02_02)
        Me.P_04_02_02.Controls.Add(Me.NUD_04_02_02)
        Me.P_04_02_02.Location = New System.Drawing.Point(98, 60)
        Me.P_04_02_02.Name = "P_04_02_02"
        Me.P_04_02_02.Size = New System.Drawing.Size(359, 22)
        Me.P_04_02_02.TabIndex = 2
        '
        'LB_04_02_02
        '
        Me.LB_04_02_02.AutoSize = True
        Me.LB_04_02_02.Location = New System.Drawing.Point(59, 4)
        Me.LB_04_02_02.Name = "LB_04_02_02"
        Me.LB_04_02_02.Size = New System.Drawing.Size(29, 12)
        Me.LB_04_02_02.TabIndex = 1
        Me.LB_04_02_02.Text = "日間"
        '
        'NUD_04_02_02
        '
        Me.NUD_04_02_02.Location = New System.Drawing.Point(3, 1)
        Me.NUD_04_02_02.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.NUD_04_02_02.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUD_04_02_02.Name = "NUD_04_02_02"
        Me.NUD_04_02_02.Size = New System.Drawing.Size(50, 19)
        Me.NUD_04_02_02.TabIndex = 0
        Me.NUD_04_02_02.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NUD_04_02_02.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'P_04_02_01
        '
        Me.P_04_02_01.Controls.Add(Me.LB_04_02_01)
        Me.P_04_02_01.Controls.Add(Me.NUD_04_02_01)
        Me.P_04_02_01.Location = New System.Drawing.Point(98, 34)
        Me.P_04_02_01.Name = "P_04_02_01"
        Me.P_04_02_01.Size = New System.Drawing.Size(359, 22)
        Me.P_04_02_01.TabIndex = 1
        '
        'LB_04_02_01
        '
        Me.LB_04_02_01.AutoSize = True
        Me.LB_04_02_01.Location = New System.Drawing.Point(59, 4)
        Me.LB_04_02_01.Name = "LB_04_02_01"
        Me.LB_04_02_01.Size = New System.Drawing.Size(39, 12)
        Me.LB_04_02_01.TabIndex = 1
        Me.LB_04_02_01.Text = "か月間"
        '
        'NUD_04_02_01
        '
        Me.NUD_04_02_01.Location = New System.Drawing.Point(3, 1)
        Me.NUD_04_02_01.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.NUD_04_02_01.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUD_04_02_01.Name = "NUD_04_02_01"
        Me.NUD_04_02_01.Size = New System.Drawing.Size(50, 19)
        Me.NUD_04_02_01.TabIndex = 0
        Me.NUD_04_02_01.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NUD_04_02_01.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'RB_04_02_03
        '
        Me.RB_04_02_03.AutoSize = True
        Me.RB_04_02_03.Location = New System.Drawing.Point(9, 89)
        Me.RB_04_02_03.Name = "RB_04_02_03"
        Me.RB_04_02_03.Size = New System.Drawing.Size(71, 16)
        Me.RB_04_02_03.TabIndex = 3
        Me.RB_04_02_03.TabStop = True
        Me.RB_04_02_03.Text = "日付指定"
        Me.RB_04_02_03.UseVisualStyleBackColor = True
        '
        'RB_04_02_02
        '
        Me.RB_04_02_02.AutoSize = True
        Me.RB_04_02_02.Location = New System.Drawing.Point(9, 62)
        Me.RB_04_02_02.Name = "RB_04_02_02"
        Me.RB_04_02_02.Size = New System.Drawing.Size(47, 16)
        Me.RB_04_02_02.TabIndex = 2
        Me.RB_04_02_02.TabStop = True
        Me.RB_04_02_02.Text = "過去"
        Me.RB_04_02_02.UseVisualStyleBackColor = True
        '
        'RB_04_02_01
        '
        Me.RB_04_02_01.AutoSize = True
        Me.RB_04_02_01.Location = New System.Drawing.Point(9, 36)
        Me.RB_04_02_01.Name = "RB_04_02_01"
        Me.RB_04_02_01.Size = New System.Drawing.Size(47, 16)
        Me.RB_04_02_01.TabIndex = 1
        Me.RB_04_02_01.TabStop = True
        Me.RB_04_02_01.Text = "過去"
        Me.RB_04_02_01.UseVisualStyleBackColor = True
        '
        'Cmb_04_02_01
        '
        Me.Cmb_04_02_01.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_04_02_01.FormattingEnabled = True
        Me.Cmb_04_02_01.Location = New System.Drawing.Point(4, 3)
        Me.Cmb_04_02_01.Name = "Cmb_04_02_01"
        Me.Cmb_04_02_01.Size = New System.Drawing.Size(108, 20)
        Me.Cmb_04_02_01.TabIndex = 0
        '
        'P_04_01
        '
        Me.P_04_01.Controls.Add(Me.LB_04_01_01)
        Me.P_04_01.Controls.Add(Me.NUD_04_01_01)
        Me.P_04_01.Controls.Add(Me.Cmb_04_01_01)
        Me.P_04_01.Location = New System.Drawing.Point(35, 35)
        Me.P_04_01.Name = "P_04_01"
        Me.P_04_01.Size = New System.Drawing.Size(289, 29)
        Me.P_04_01.TabIndex = 1
        '
        'LB_04_01_01
        '
        Me.LB_04_01_01.AutoSize = True
        Me.LB_04_01_01.Location = New System.Drawing.Point(254, 6)
        Me.LB_04_01_01.Name = "LB_04_01_01"
        Me.LB_04_01_01.Size = New System.Drawing.Size(20, 12)
        Me.LB_04_01_01.TabIndex = 2
        Me.LB_04_01_01.Text = "KB"
        '
        'NUD_04_01_01
        '
        Me.NUD_04_01_01.Location = New System.Drawing.Point(98, 4)
        Me.NUD_04_01_01.Maximum = New Decimal(New Integer() {1661992959, 1808227885, 5, 0})
        Me.NUD_04_01_01.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUD_04_01_01.Name = "NUD_04_01_01"
        Me.NUD_04_01_01.Size = New System.Drawing.Size(150, 19)
        Me.NUD_04_01_01.TabIndex = 1
        Me.NUD_04_01_01.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NUD_04_01_01.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Cmb_04_01_01
        '
        Me.Cmb_04_01_01.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_04_01_01.FormattingEnabled = True
        Me.Cmb_04_01_01.Location = New System.Drawing.Point(3, 3)
        Me.Cmb_04_01_01.Name = "Cmb_04_01_01"
        Me.Cmb_04_01_01.Size = New System.Drawing.Size(89, 20)
        Me.Cmb_04_01_01.TabIndex = 0
        '
        'Chk_04_02
        '
        Me.Chk_04_02.AutoSize = True
        Me.Chk_04_02.Location = New System.Drawing.Point(13, 70)
        Me.Chk_04_02.Name = "Chk_04_02"
        Me.Chk_04_02.Size = New System.Drawing.Size(150, 16)
        Me.Chk_04_02.TabIndex = 2
        Me.Chk_04_02.Text = "ファイル日付を指定する(&D)"
        Me.Chk_04_02.UseVisualStyleBackColor = True
        '
        'Chk_04_01
        '
        Me.Chk_04_01.AutoSize = True
        Me.Chk_04_01.Location = New System.Drawing.Point(13, 13)
        Me.Chk_04_01.Name = "Chk_04_01"
        Me.Chk_04_01.Size = New System.Drawing.Size(154, 16)
        Me.Chk_04_01.TabIndex = 0
        Me.Chk_04_01.Text = "ファイルサイズを指定する(&S)"
        Me.Chk_04_01.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage5.Controls.Add(Me.Btn_05_02)
        Me.TabPage5.Controls.Add(Me.Btn_05_01)
        Me.TabPage5.Controls.Add(Me.LB_05)
        Me.TabPage5.Controls.Add(Me.RB_05_03)
        Me.TabPage5.Controls.Add(Me.RB_05_02)
        Me.TabPage5.Controls.Add(Me.RB_05_01)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(530, 303)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "拡張子設定"
        '
        'Btn_05_02
        '
        Me.Btn_05_02.Location = New System.Drawing.Point(96, 112)
        Me.Btn_05_02.Name = "Btn_05_02"
        Me.Btn_05_02.Size = New System.Drawing.Size(63, 24)
        Me.Btn_05_02.TabIndex = 5
        Me.Btn_05_02.Text = "削除(&D)"
        Me.Btn_05_02.UseVisualStyleBackColor = True
        '
        'Btn_05_01
        '
        Me.Btn_05_01.Location = New System.Drawing.Point(96, 82)
        Me.Btn_05_01.Name = "Btn_05_01"
        Me.Btn_05_01.Size = New System.Drawing.Size(63, 24)
        Me.Btn_05_01.TabIndex = 4
        Me.Btn_05_01.Text = "追加(&I)"
        Me.Btn_05_01.UseVisualStyleBackColor = True
        '
        'LB_05
        '
        Me.LB_05.FormattingEnabled = True
        Me.LB_05.ItemHeight = 12
        Me.LB_05.Location = New System.Drawing.Point(32, 82)
        Me.LB_05.Name = "LB_05"
        Me.LB_05.Size = New System.Drawing.Size(58, 208)
        Me.LB_05.Sorted = True
        Me.LB_05.TabIndex = 3
        '
        'RB_05_03
        '
        Me.RB_05_03.AutoSize = True
        Me.RB_05_03.Location = New System.Drawing.Point(13, 57)
        Me.RB_05_03.Name = "RB_05_03"
        Me.RB_05_03.Size = New System.Drawing.Size(162, 16)
        Me.RB_05_03.TabIndex = 2
        Me.RB_05_03.Text = "指定拡張子のみ確認する(&F)"
        Me.RB_05_03.UseVisualStyleBackColor = True
        '
        'RB_05_02
        '
        Me.RB_05_02.AutoSize = True
        Me.RB_05_02.Location = New System.Drawing.Point(13, 35)
        Me.RB_05_02.Name = "RB_05_02"
        Me.RB_05_02.Size = New System.Drawing.Size(162, 16)
        Me.RB_05_02.TabIndex = 1
        Me.RB_05_02.Text = "指定拡張子は確認しない(&N)"
        Me.RB_05_02.UseVisualStyleBackColor = True
        '
        'RB_05_01
        '
        Me.RB_05_01.AutoSize = True
        Me.RB_05_01.Checked = True
        Me.RB_05_01.Location = New System.Drawing.Point(13, 13)
        Me.RB_05_01.Name = "RB_05_01"
        Me.RB_05_01.Size = New System.Drawing.Size(103, 16)
        Me.RB_05_01.TabIndex = 0
        Me.RB_05_01.TabStop = True
        Me.RB_05_01.Text = "全て確認する(&A)"
        Me.RB_05_01.UseVisualStyleBackColor = True
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage6.Controls.Add(Me.GB_06_01)
        Me.TabPage6.Controls.Add(Me.NUD_06_05)
        Me.TabPage6.Controls.Add(Me.Lbl_06_05)
        Me.TabPage6.Controls.Add(Me.Chk_06_04)
        Me.TabPage6.Controls.Add(Me.GB_06_04)
        Me.TabPage6.Controls.Add(Me.Chk_06_03)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(530, 303)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "コピー先設定"
        '
        'GB_06_01
        '
        Me.GB_06_01.Controls.Add(Me.RB_06_01)
        Me.GB_06_01.Controls.Add(Me.Chk_06_01_01)
        Me.GB_06_01.Controls.Add(Me.RB_06_02)
        Me.GB_06_01.Controls.Add(Me.LB_06_02)
        Me.GB_06_01.Controls.Add(Me.Cmb_06_02)
        Me.GB_06_01.Location = New System.Drawing.Point(13, 13)
        Me.GB_06_01.Name = "GB_06_01"
        Me.GB_06_01.Size = New System.Drawing.Size(499, 116)
        Me.GB_06_01.TabIndex = 0
        Me.GB_06_01.TabStop = False
        Me.GB_06_01.Text = "日付時間のフォルダー設定"
        '
        'RB_06_01
        '
        Me.RB_06_01.AutoSize = True
        Me.RB_06_01.Checked = True
        Me.RB_06_01.Location = New System.Drawing.Point(10, 18)
        Me.RB_06_01.Name = "RB_06_01"
        Me.RB_06_01.Size = New System.Drawing.Size(86, 16)
        Me.RB_06_01.TabIndex = 0
        Me.RB_06_01.TabStop = True
        Me.RB_06_01.Text = "自動作成(&Y)"
        Me.RB_06_01.UseVisualStyleBackColor = True
        '
        'Chk_06_01_01
        '
        Me.Chk_06_01_01.AutoSize = True
        Me.Chk_06_01_01.Location = New System.Drawing.Point(31, 40)
        Me.Chk_06_01_01.Name = "Chk_06_01_01"
        Me.Chk_06_01_01.Size = New System.Drawing.Size(188, 16)
        Me.Chk_06_01_01.TabIndex = 1
        Me.Chk_06_01_01.Text = "コピー結果を比較元に考慮する(&N)"
        Me.Chk_06_01_01.UseVisualStyleBackColor = True
        '
        'RB_06_02
        '
        Me.RB_06_02.AutoSize = True
        Me.RB_06_02.Location = New System.Drawing.Point(10, 60)
        Me.RB_06_02.Name = "RB_06_02"
        Me.RB_06_02.Size = New System.Drawing.Size(91, 16)
        Me.RB_06_02.TabIndex = 2
        Me.RB_06_02.Text = "作成しない(&J)"
        Me.RB_06_02.UseVisualStyleBackColor = True
        '
        'LB_06_02
        '
        Me.LB_06_02.AutoSize = True
        Me.LB_06_02.Location = New System.Drawing.Point(31, 85)
        Me.LB_06_02.Name = "LB_06_02"
        Me.LB_06_02.Size = New System.Drawing.Size(157, 12)
        Me.LB_06_02.TabIndex = 3
        Me.LB_06_02.Text = "コピー先の同名ファイル処理(&E)："
        '
        'Cmb_06_02
        '
        Me.Cmb_06_02.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_06_02.FormattingEnabled = True
        Me.Cmb_06_02.Location = New System.Drawing.Point(194, 82)
        Me.Cmb_06_02.Name = "Cmb_06_02"
        Me.Cmb_06_02.Size = New System.Drawing.Size(293, 20)
        Me.Cmb_06_02.TabIndex = 4
        '
        'NUD_06_05
        '
        Me.NUD_06_05.Location = New System.Drawing.Point(178, 273)
        Me.NUD_06_05.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NUD_06_05.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUD_06_05.Name = "NUD_06_05"
        Me.NUD_06_05.Size = New System.Drawing.Size(34, 19)
        Me.NUD_06_05.TabIndex = 5
        Me.NUD_06_05.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NUD_06_05.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Lbl_06_05
        '
        Me.Lbl_06_05.AutoSize = True
        Me.Lbl_06_05.Location = New System.Drawing.Point(11, 275)
        Me.Lbl_06_05.Name = "Lbl_06_05"
        Me.Lbl_06_05.Size = New System.Drawing.Size(161, 12)
        Me.Lbl_06_05.TabIndex = 4
        Me.Lbl_06_05.Text = "同時にコピーを行うファイル数(&C)："
        '
        'Chk_06_04
        '
        Me.Chk_06_04.AutoSize = True
        Me.Chk_06_04.Location = New System.Drawing.Point(13, 249)
        Me.Chk_06_04.Name = "Chk_06_04"
        Me.Chk_06_04.Size = New System.Drawing.Size(282, 16)
        Me.Chk_06_04.TabIndex = 3
        Me.Chk_06_04.Text = "コピー先にデータが正常に書き込まれたかを確認する(&F)"
        Me.Chk_06_04.UseVisualStyleBackColor = True
        '
        'GB_06_04
        '
        Me.GB_06_04.Controls.Add(Me.RB_06_04_03)
        Me.GB_06_04.Controls.Add(Me.RB_06_04_02)
        Me.GB_06_04.Controls.Add(Me.RB_06_04_01)
        Me.GB_06_04.Location = New System.Drawing.Point(13, 157)
        Me.GB_06_04.Name = "GB_06_04"
        Me.GB_06_04.Size = New System.Drawing.Size(499, 84)
        Me.GB_06_04.TabIndex = 2
        Me.GB_06_04.TabStop = False
        Me.GB_06_04.Text = "フォルダー設定"
        '
        'RB_06_04_03
        '
        Me.RB_06_04_03.AutoSize = True
        Me.RB_06_04_03.Location = New System.Drawing.Point(7, 62)
        Me.RB_06_04_03.Name = "RB_06_04_03"
        Me.RB_06_04_03.Size = New System.Drawing.Size(167, 16)
        Me.RB_06_04_03.TabIndex = 2
        Me.RB_06_04_03.TabStop = True
        Me.RB_06_04_03.Text = "全てのフォルダーを作成する(&A)"
        Me.RB_06_04_03.UseVisualStyleBackColor = True
        '
        'RB_06_04_02
        '
        Me.RB_06_04_02.AutoSize = True
        Me.RB_06_04_02.Location = New System.Drawing.Point(7, 40)
        Me.RB_06_04_02.Name = "RB_06_04_02"
        Me.RB_06_04_02.Size = New System.Drawing.Size(267, 16)
        Me.RB_06_04_02.TabIndex = 1
        Me.RB_06_04_02.TabStop = True
        Me.RB_06_04_02.Text = "比較元または比較先にないフォルダーは作成する(&M)"
        Me.RB_06_04_02.UseVisualStyleBackColor = True
        '
        'RB_06_04_01
        '
        Me.RB_06_04_01.AutoSize = True
        Me.RB_06_04_01.Location = New System.Drawing.Point(7, 18)
        Me.RB_06_04_01.Name = "RB_06_04_01"
        Me.RB_06_04_01.Size = New System.Drawing.Size(210, 16)
        Me.RB_06_04_01.TabIndex = 0
        Me.RB_06_04_01.TabStop = True
        Me.RB_06_04_01.Text = "ファイルのないフォルダーは作成しない(&T)"
        Me.RB_06_04_01.UseVisualStyleBackColor = True
        '
        'Chk_06_03
        '
        Me.Chk_06_03.AutoSize = True
        Me.Chk_06_03.Location = New System.Drawing.Point(13, 135)
        Me.Chk_06_03.Name = "Chk_06_03"
        Me.Chk_06_03.Size = New System.Drawing.Size(240, 16)
        Me.Chk_06_03.TabIndex = 1
        Me.Chk_06_03.Text = "コピー前にフォルダーの内容を全て削除する(&D)"
        Me.Chk_06_03.UseVisualStyleBackColor = True
        '
        'TabPage7
        '
        Me.TabPage7.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage7.Controls.Add(Me.Cmb_07_04)
        Me.TabPage7.Controls.Add(Me.Lbl_07_04)
        Me.TabPage7.Controls.Add(Me.Chk_07_03)
        Me.TabPage7.Controls.Add(Me.Chk_07_02)
        Me.TabPage7.Controls.Add(Me.GB_07_01)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(530, 303)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Text = "ログ設定"
        '
        'Cmb_07_04
        '
        Me.Cmb_07_04.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_07_04.FormattingEnabled = True
        Me.Cmb_07_04.Location = New System.Drawing.Point(178, 129)
        Me.Cmb_07_04.Name = "Cmb_07_04"
        Me.Cmb_07_04.Size = New System.Drawing.Size(309, 20)
        Me.Cmb_07_04.TabIndex = 4
        '
        'Lbl_07_04
        '
        Me.Lbl_07_04.AutoSize = True
        Me.Lbl_07_04.Location = New System.Drawing.Point(13, 133)
        Me.Lbl_07_04.Name = "Lbl_07_04"
        Me.Lbl_07_04.Size = New System.Drawing.Size(159, 12)
        Me.Lbl_07_04.TabIndex = 3
        Me.Lbl_07_04.Text = "ログファイルのエンコーディング(&E)："
        '
        'Chk_07_03
        '
        Me.Chk_07_03.AutoSize = True
        Me.Chk_07_03.Location = New System.Drawing.Point(13, 107)
        Me.Chk_07_03.Name = "Chk_07_03"
        Me.Chk_07_03.Size = New System.Drawing.Size(312, 16)
        Me.Chk_07_03.TabIndex = 2
        Me.Chk_07_03.Text = "ファイルの存在しないフォルダーのみの差分情報を書き込む(&F)"
        Me.Chk_07_03.UseVisualStyleBackColor = True
        '
        'Chk_07_02
        '
        Me.Chk_07_02.AutoSize = True
        Me.Chk_07_02.Location = New System.Drawing.Point(13, 85)
        Me.Chk_07_02.Name = "Chk_07_02"
        Me.Chk_07_02.Size = New System.Drawing.Size(178, 16)
        Me.Chk_07_02.TabIndex = 1
        Me.Chk_07_02.Text = "コピー先ファイル名を書き込む(&W)"
        Me.Chk_07_02.UseVisualStyleBackColor = True
        '
        'GB_07_01
        '
        Me.GB_07_01.Controls.Add(Me.RB_07_01_02)
        Me.GB_07_01.Controls.Add(Me.RB_07_01_01)
        Me.GB_07_01.Location = New System.Drawing.Point(13, 13)
        Me.GB_07_01.Name = "GB_07_01"
        Me.GB_07_01.Size = New System.Drawing.Size(504, 66)
        Me.GB_07_01.TabIndex = 0
        Me.GB_07_01.TabStop = False
        Me.GB_07_01.Text = "ファイル名"
        '
        'RB_07_01_02
        '
        Me.RB_07_01_02.AutoSize = True
        Me.RB_07_01_02.Location = New System.Drawing.Point(6, 40)
        Me.RB_07_01_02.Name = "RB_07_01_02"
        Me.RB_07_01_02.Size = New System.Drawing.Size(185, 16)
        Me.RB_07_01_02.TabIndex = 1
        Me.RB_07_01_02.TabStop = True
        Me.RB_07_01_02.Text = "コピー元のファイル名を書き込む(&S)"
        Me.RB_07_01_02.UseVisualStyleBackColor = True
        '
        'RB_07_01_01
        '
        Me.RB_07_01_01.AutoSize = True
        Me.RB_07_01_01.Location = New System.Drawing.Point(6, 18)
        Me.RB_07_01_01.Name = "RB_07_01_01"
        Me.RB_07_01_01.Size = New System.Drawing.Size(227, 16)
        Me.RB_07_01_01.TabIndex = 0
        Me.RB_07_01_01.TabStop = True
        Me.RB_07_01_01.Text = "比較元、比較先のファイル名を書き込む(&R)"
        Me.RB_07_01_01.UseVisualStyleBackColor = True
        '
        'Dialog_DIFF_Option
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(559, 390)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Dialog_DIFF_Option"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "差分モードオプション"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GB_01.ResumeLayout(False)
        Me.GB_01.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.P_02_01.ResumeLayout(False)
        Me.P_02_01.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.P_04_02.ResumeLayout(False)
        Me.P_04_02.PerformLayout()
        Me.P_04_02_03.ResumeLayout(False)
        Me.P_04_02_03.PerformLayout()
        Me.P_04_02_02.ResumeLayout(False)
        Me.P_04_02_02.PerformLayout()
        CType(Me.NUD_04_02_02, System.ComponentModel.ISupportInitialize).EndInit()
        Me.P_04_02_01.ResumeLayout(False)
        Me.P_04_02_01.PerformLayout()
        CType(Me.NUD_04_02_01, System.ComponentModel.ISupportInitialize).EndInit()
        Me.P_04_01.ResumeLayout(False)
        Me.P_04_01.PerformLayout()
        CType(Me.NUD_04_01_01, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.GB_06_01.ResumeLayout(False)
        Me.GB_06_01.PerformLayout()
        CType(Me.NUD_06_05, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GB_06_04.ResumeLayout(False)
        Me.GB_06_04.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        Me.GB_07_01.ResumeLayout(False)
        Me.GB_07_01.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents GB_01 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_01_01_01 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_01_05 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_01_04 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_01_03 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_01_02 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_01_01 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_01_01_02 As System.Windows.Forms.RadioButton
    Friend WithEvents P_02_01 As System.Windows.Forms.Panel
    Friend WithEvents Btn_02_01_03 As System.Windows.Forms.Button
    Friend WithEvents Chk_02_01_03 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_02_01_02 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_02_01_01_01 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_02_01_01 As System.Windows.Forms.CheckBox
    Friend WithEvents RB_02_02 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_02_01 As System.Windows.Forms.RadioButton
    Friend WithEvents Chk_02_01_04 As System.Windows.Forms.CheckBox
    Friend WithEvents RB_03_06 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_03_05 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_03_04 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_03_03 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_03_02 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_03_01 As System.Windows.Forms.RadioButton
    Friend WithEvents P_04_02 As System.Windows.Forms.Panel
    Friend WithEvents P_04_02_03 As System.Windows.Forms.Panel
    Friend WithEvents LB_04_02_03 As System.Windows.Forms.Label
    Friend WithEvents DTP_04_02_03_02 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTP_04_02_03_01 As System.Windows.Forms.DateTimePicker
    Friend WithEvents P_04_02_02 As System.Windows.Forms.Panel
    Friend WithEvents LB_04_02_02 As System.Windows.Forms.Label
    Friend WithEvents NUD_04_02_02 As System.Windows.Forms.NumericUpDown
    Friend WithEvents P_04_02_01 As System.Windows.Forms.Panel
    Friend WithEvents LB_04_02_01 As System.Windows.Forms.Label
    Friend WithEvents NUD_04_02_01 As System.Windows.Forms.NumericUpDown
    Friend WithEvents RB_04_02_03 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_04_02_02 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_04_02_01 As System.Windows.Forms.RadioButton
    Friend WithEvents Cmb_04_02_01 As System.Windows.Forms.ComboBox
    Friend WithEvents P_04_01 As System.Windows.Forms.Panel
    Friend WithEvents LB_04_01_01 As System.Windows.Forms.Label
    Friend WithEvents NUD_04_01_01 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Cmb_04_01_01 As System.Windows.Forms.ComboBox
    Friend WithEvents Chk_04_02 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_04_01 As System.Windows.Forms.CheckBox
    Friend WithEvents Btn_05_02 As System.Windows.Forms.Button
    Friend WithEvents Btn_05_01 As System.Windows.Forms.Button
    Friend WithEvents LB_05 As System.Windows.Forms.ListBox
    Friend WithEvents RB_05_03 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_05_02 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_05_01 As System.Windows.Forms.RadioButton
    Friend WithEvents GB_06_04 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_06_04_03 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_06_04_02 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_06_04_01 As System.Windows.Forms.RadioButton
    Friend WithEvents Chk_06_03 As System.Windows.Forms.CheckBox
    Friend WithEvents RB_06_02 As System.Windows.Forms.RadioButton
    Friend WithEvents Chk_06_01_01 As System.Windows.Forms.CheckBox
    Friend WithEvents RB_06_01 As System.Windows.Forms.RadioButton
    Friend WithEvents Chk_07_03 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_07_02 As System.Windows.Forms.CheckBox
    Friend WithEvents GB_07_01 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_07_01_02 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_07_01_01 As System.Windows.Forms.RadioButton
    Friend WithEvents Cmb_07_04 As System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_07_04 As System.Windows.Forms.Label
    Friend WithEvents Cmb_06_02 As System.Windows.Forms.ComboBox
    Friend WithEvents LB_06_02 As System.Windows.Forms.Label
    Friend WithEvents Chk_06_04 As System.Windows.Forms.CheckBox
    Friend WithEvents Lbl_06_05 As System.Windows.Forms.Label
    Friend WithEvents NUD_06_05 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Chk_04_02_03_02 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_04_02_03_01 As System.Windows.Forms.CheckBox
    Friend WithEvents GB_06_01 As System.Windows.Forms.GroupBox

End Class
