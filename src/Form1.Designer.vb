Partial Class Form1
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.P_Mode01 = New System.Windows.Forms.Panel()
        Me.GB_Mode01_03 = New System.Windows.Forms.GroupBox()
        Me.Chk_Mode01_03_02 = New System.Windows.Forms.CheckBox()
        Me.Chk_Mode01_03_01 = New System.Windows.Forms.CheckBox()
        Me.Btn_Mode01_03_Reference = New System.Windows.Forms.Button()
        Me.Btn_Mode01_03_Open = New System.Windows.Forms.Button()
        Me.Txt_Mode01_03 = New System.Windows.Forms.TextBox()
        Me.LB_Mode01_03 = New System.Windows.Forms.Label()
        Me.GB_Mode01_02 = New System.Windows.Forms.GroupBox()
        Me.P_Mode01_02_02 = New System.Windows.Forms.Panel()
        Me.LB_Mode01_02_02_02 = New System.Windows.Forms.Label()
        Me.LB_Mode01_02_02_01 = New System.Windows.Forms.Label()
        Me.Btn_Mode01_02_03_Reference = New System.Windows.Forms.Button()
        Me.Txt_Mode01_02_02_01 = New System.Windows.Forms.TextBox()
        Me.Btn_Mode01_02_03_Open = New System.Windows.Forms.Button()
        Me.Txt_Mode01_02_02_02 = New System.Windows.Forms.TextBox()
        Me.Btn_Mode01_02_02_Reference = New System.Windows.Forms.Button()
        Me.Btn_Mode01_02_02_Open = New System.Windows.Forms.Button()
        Me.P_Mode01_02_01 = New System.Windows.Forms.Panel()
        Me.P_Mode01_02_01_01 = New System.Windows.Forms.Panel()
        Me.Cmb_Mode01_02_01 = New System.Windows.Forms.ComboBox()
        Me.Txt_Mode01_02_01 = New System.Windows.Forms.TextBox()
        Me.LB_Mode01_02_01 = New System.Windows.Forms.Label()
        Me.RB_Mode01_02_01_01 = New System.Windows.Forms.RadioButton()
        Me.RB_Mode01_02_01_02 = New System.Windows.Forms.RadioButton()
        Me.Btn_Mode01_02_01_Open = New System.Windows.Forms.Button()
        Me.Btn_Mode01_02_01_Reference = New System.Windows.Forms.Button()
        Me.RB_Mode01_02_02 = New System.Windows.Forms.RadioButton()
        Me.RB_Mode01_02_01 = New System.Windows.Forms.RadioButton()
        Me.GB_Mode01_01 = New System.Windows.Forms.GroupBox()
        Me.P_Mode01_01 = New System.Windows.Forms.Panel()
        Me.Cmb_Mode01_01_01 = New System.Windows.Forms.ComboBox()
        Me.Txt_Mode01_01_01 = New System.Windows.Forms.TextBox()
        Me.Btn_Mode01_01_02_Reference = New System.Windows.Forms.Button()
        Me.Btn_Mode01_01_02_Open = New System.Windows.Forms.Button()
        Me.Chk_Mode01_01_02 = New System.Windows.Forms.CheckBox()
        Me.Btn_Mode01_01_01_Reference = New System.Windows.Forms.Button()
        Me.Btn_Mode01_01_01_Open = New System.Windows.Forms.Button()
        Me.RB_Mode01_01_02 = New System.Windows.Forms.RadioButton()
        Me.RB_Mode01_01_01 = New System.Windows.Forms.RadioButton()
        Me.Txt_Mode01_01_02 = New System.Windows.Forms.TextBox()
        Me.LB_Mode01_01_02 = New System.Windows.Forms.Label()
        Me.LB_Mode01_01_01 = New System.Windows.Forms.Label()
        Me.Btn_Copy = New System.Windows.Forms.Button()
        Me.P_Mode02 = New System.Windows.Forms.Panel()
        Me.P_Mode02_02 = New System.Windows.Forms.Panel()
        Me.GB_Mode02_02_02 = New System.Windows.Forms.GroupBox()
        Me.Chk_Mode02_02_04 = New System.Windows.Forms.CheckBox()
        Me.Chk_Mode02_02_05 = New System.Windows.Forms.CheckBox()
        Me.Chk_Mode02_02_03 = New System.Windows.Forms.CheckBox()
        Me.Cmb_Mode02_02_03 = New System.Windows.Forms.ComboBox()
        Me.LB_Mode02_02_03_1 = New System.Windows.Forms.Label()
        Me.Btn_Mode02_02_03_Reference = New System.Windows.Forms.Button()
        Me.Btn_Mode02_02_03_Open = New System.Windows.Forms.Button()
        Me.Txt_Mode02_02_03 = New System.Windows.Forms.TextBox()
        Me.LB_Mode02_02_03 = New System.Windows.Forms.Label()
        Me.GB_Mode02_02_01 = New System.Windows.Forms.GroupBox()
        Me.Lbl_Mode02_02_05 = New System.Windows.Forms.Label()
        Me.Cmb_Mode02_02_05 = New System.Windows.Forms.ComboBox()
        Me.Cmb_Mode02_02_02 = New System.Windows.Forms.ComboBox()
        Me.LB_Mode02_02_02 = New System.Windows.Forms.Label()
        Me.Btn_Mode02_02_02_Reference = New System.Windows.Forms.Button()
        Me.Btn_Mode02_02_02_Open = New System.Windows.Forms.Button()
        Me.Txt_Mode02_02_02 = New System.Windows.Forms.TextBox()
        Me.Chk_Mode02_02_01 = New System.Windows.Forms.CheckBox()
        Me.CLB_Mode02_02_01 = New System.Windows.Forms.CheckedListBox()
        Me.Btn_Mode02_02_01_Delete = New System.Windows.Forms.Button()
        Me.Btn_Mode02_02_01_Add = New System.Windows.Forms.Button()
        Me.Btn_Mode02_02_01_Open = New System.Windows.Forms.Button()
        Me.LB_Mode02_02_01 = New System.Windows.Forms.Label()
        Me.P_Mode02_01 = New System.Windows.Forms.Panel()
        Me.GB_Mode02_01_02 = New System.Windows.Forms.GroupBox()
        Me.Chk_Mode02_01_05 = New System.Windows.Forms.CheckBox()
        Me.Chk_Mode02_01_06 = New System.Windows.Forms.CheckBox()
        Me.Chk_Mode02_01_04 = New System.Windows.Forms.CheckBox()
        Me.Btn_Mode02_01_04_Delete = New System.Windows.Forms.Button()
        Me.Btn_Mode02_01_04_Add = New System.Windows.Forms.Button()
        Me.Btn_Mode02_01_04_Open = New System.Windows.Forms.Button()
        Me.LB_Mode02_01_04 = New System.Windows.Forms.Label()
        Me.CLB_Mode02_01_04 = New System.Windows.Forms.CheckedListBox()
        Me.GB_Mode02_01_01 = New System.Windows.Forms.GroupBox()
        Me.LB_Mode02_01_05 = New System.Windows.Forms.Label()
        Me.Cmb_Mode02_01_05 = New System.Windows.Forms.ComboBox()
        Me.Cmb_Mode02_01_03 = New System.Windows.Forms.ComboBox()
        Me.LB_Mode02_01_03 = New System.Windows.Forms.Label()
        Me.Btn_Mode02_01_02_Reference = New System.Windows.Forms.Button()
        Me.Btn_Mode02_01_02_Open = New System.Windows.Forms.Button()
        Me.Txt_Mode02_01_02 = New System.Windows.Forms.TextBox()
        Me.Cmb_Mode02_01_02 = New System.Windows.Forms.ComboBox()
        Me.LB_Mode02_01_02 = New System.Windows.Forms.Label()
        Me.Chk_Mode02_01_01 = New System.Windows.Forms.CheckBox()
        Me.Btn_Mode02_01_01_Reference = New System.Windows.Forms.Button()
        Me.Btn_Mode02_01_01_Open = New System.Windows.Forms.Button()
        Me.Txt_Mode02_01_01 = New System.Windows.Forms.TextBox()
        Me.LB_Mode02_01_01 = New System.Windows.Forms.Label()
        Me.GB_Mode02 = New System.Windows.Forms.GroupBox()
        Me.RB_Mode02_F_02 = New System.Windows.Forms.RadioButton()
        Me.RB_Mode02_F_01 = New System.Windows.Forms.RadioButton()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.P_Mode03 = New System.Windows.Forms.Panel()
        Me.GB_Mode03_02 = New System.Windows.Forms.GroupBox()
        Me.Chk_Mode03_03 = New System.Windows.Forms.CheckBox()
        Me.LB_Mode03_02_2 = New System.Windows.Forms.Label()
        Me.NUD_Mode03_02_2 = New System.Windows.Forms.NumericUpDown()
        Me.Cmb_Mode03_02_1 = New System.Windows.Forms.ComboBox()
        Me.LB_Mode03_02_1 = New System.Windows.Forms.Label()
        Me.Chk_Mode03_02 = New System.Windows.Forms.CheckBox()
        Me.Btn_Mode03_02_Reference = New System.Windows.Forms.Button()
        Me.Btn_Mode03_02_Open = New System.Windows.Forms.Button()
        Me.Txt_Mode03_02 = New System.Windows.Forms.TextBox()
        Me.LB_Mode03_02 = New System.Windows.Forms.Label()
        Me.GB_Mode03_01 = New System.Windows.Forms.GroupBox()
        Me.Chk_Mode03_01 = New System.Windows.Forms.CheckBox()
        Me.Btn_Mode03_01_Reference = New System.Windows.Forms.Button()
        Me.Btn_Mode03_01_Open = New System.Windows.Forms.Button()
        Me.Txt_Mode03_01 = New System.Windows.Forms.TextBox()
        Me.LB_Mode03_01 = New System.Windows.Forms.Label()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.File_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.File_TSMI_Read = New System.Windows.Forms.ToolStripMenuItem()
        Me.File_TSMI_Write = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.BAT_File_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.File_TSMI_Run = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.End_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mode_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mode_D_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mode_C_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mode_M_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Tool_ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Option_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Option_D_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Option_C_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Option_M_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Account_D_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Account_C_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Account_M_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HELP_ContentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.HPToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer_CommandRun = New System.Windows.Forms.Timer(Me.components)
        Me.P_Mode01.SuspendLayout()
        Me.GB_Mode01_03.SuspendLayout()
        Me.GB_Mode01_02.SuspendLayout()
        Me.P_Mode01_02_02.SuspendLayout()
        Me.P_Mode01_02_01.SuspendLayout()
        Me.P_Mode01_02_01_01.SuspendLayout()
        Me.GB_Mode01_01.SuspendLayout()
        Me.P_Mode01_01.SuspendLayout()
        Me.P_Mode02.SuspendLayout()
        Me.P_Mode02_02.SuspendLayout()
        Me.GB_Mode02_02_02.SuspendLayout()
        Me.GB_Mode02_02_01.SuspendLayout()
        Me.P_Mode02_01.SuspendLayout()
        Me.GB_Mode02_01_02.SuspendLayout()
        Me.GB_Mode02_01_01.SuspendLayout()
        Me.GB_Mode02.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.P_Mode03.SuspendLayout()
        Me.GB_Mode03_02.SuspendLayout()
        CType(Me.NUD_Mode03_02_2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GB_Mode03_01.SuspendLayout()
        Me.MenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'P_Mode01
        '
        Me.P_Mode01.Controls.Add(Me.GB_Mode01_03)
        Me.P_Mode01.Controls.Add(Me.GB_Mode01_02)
        Me.P_Mode01.Controls.Add(Me.GB_Mode01_01)
        Me.P_Mode01.Location = New System.Drawing.Point(6, 4)
        Me.P_Mode01.Name = "P_Mode01"
        Me.P_Mode01.Size = New System.Drawing.Size(621, 478)
        Me.P_Mode01.TabIndex = 0
        '
        'GB_Mode01_03
        '
        Me.GB_Mode01_03.Controls.Add(Me.Chk_Mode01_03_02)
        Me.GB_Mode01_03.Controls.Add(Me.Chk_Mode01_03_01)
        Me.GB_Mode01_03.Controls.Add(Me.Btn_Mode01_03_Reference)
        Me.GB_Mode01_03.Controls.Add(Me.Btn_Mode01_03_Open)
        Me.GB_Mode01_03.Controls.Add(Me.Txt_Mode01_03)
        Me.GB_Mode01_03.Controls.Add(Me.LB_Mode01_03)
        Me.GB_Mode01_03.Location = New System.Drawing.Point(3, 372)
        Me.GB_Mode01_03.Name = "GB_Mode01_03"
        Me.GB_Mode01_03.Size = New System.Drawing.Size(613, 103)
        Me.GB_Mode01_03.TabIndex = 2
        Me.GB_Mode01_03.TabStop = False
        Me.GB_Mode01_03.Text = "ログファイル"
        '
        'Chk_Mode01_03_02
        '
        Me.Chk_Mode01_03_02.AutoSize = True
        Me.Chk_Mode01_03_02.Location = New System.Drawing.Point(9, 81)
        Me.Chk_Mode01_03_02.Name = "Chk_Mode01_03_02"
        Me.Chk_Mode01_03_02.Size = New System.Drawing.Size(155, 16)
        Me.Chk_Mode01_03_02.TabIndex = 5
        Me.Chk_Mode01_03_02.Text = "ログファイルのみ取得する(&Y)"
        Me.Chk_Mode01_03_02.UseVisualStyleBackColor = True
        '
        'Chk_Mode01_03_01
        '
        Me.Chk_Mode01_03_01.AutoSize = True
        Me.Chk_Mode01_03_01.Location = New System.Drawing.Point(9, 58)
        Me.Chk_Mode01_03_01.Name = "Chk_Mode01_03_01"
        Me.Chk_Mode01_03_01.Size = New System.Drawing.Size(180, 16)
        Me.Chk_Mode01_03_01.TabIndex = 4
        Me.Chk_Mode01_03_01.Text = "ログファイル名を自動作成する(&R)"
        Me.Chk_Mode01_03_01.UseVisualStyleBackColor = True
        '
        'Btn_Mode01_03_Reference
        '
        Me.Btn_Mode01_03_Reference.Location = New System.Drawing.Point(563, 11)
        Me.Btn_Mode01_03_Reference.Name = "Btn_Mode01_03_Reference"
        Me.Btn_Mode01_03_Reference.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Mode01_03_Reference.TabIndex = 3
        Me.Btn_Mode01_03_Reference.Text = "参照"
        Me.Btn_Mode01_03_Reference.UseVisualStyleBackColor = True
        '
        'Btn_Mode01_03_Open
        '
        Me.Btn_Mode01_03_Open.Location = New System.Drawing.Point(513, 11)
        Me.Btn_Mode01_03_Open.Name = "Btn_Mode01_03_Open"
        Me.Btn_Mode01_03_Open.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Mode01_03_Open.TabIndex = 2
        Me.Btn_Mode01_03_Open.Text = "開く"
        Me.Btn_Mode01_03_Open.UseVisualStyleBackColor = True
        '
        'Txt_Mode01_03
        '
        Me.Txt_Mode01_03.Location = New System.Drawing.Point(8, 33)
        Me.Txt_Mode01_03.Name = "Txt_Mode01_03"
        Me.Txt_Mode01_03.Size = New System.Drawing.Size(599, 19)
        Me.Txt_Mode01_03.TabIndex = 1
        '
        'LB_Mode01_03
        '
        Me.LB_Mode01_03.AutoSize = True
        Me.LB_Mode01_03.Location = New System.Drawing.Point(6, 15)
        Me.LB_Mode01_03.Name = "LB_Mode01_03"
        Me.LB_Mode01_03.Size = New System.Drawing.Size(53, 12)
        Me.LB_Mode01_03.TabIndex = 0
        Me.LB_Mode01_03.Text = "ファイル(&L)"
        '
        'GB_Mode01_02
        '
        Me.GB_Mode01_02.Controls.Add(Me.P_Mode01_02_02)
        Me.GB_Mode01_02.Controls.Add(Me.P_Mode01_02_01)
        Me.GB_Mode01_02.Controls.Add(Me.RB_Mode01_02_02)
        Me.GB_Mode01_02.Controls.Add(Me.RB_Mode01_02_01)
        Me.GB_Mode01_02.Location = New System.Drawing.Point(3, 127)
        Me.GB_Mode01_02.Name = "GB_Mode01_02"
        Me.GB_Mode01_02.Size = New System.Drawing.Size(613, 239)
        Me.GB_Mode01_02.TabIndex = 1
        Me.GB_Mode01_02.TabStop = False
        Me.GB_Mode01_02.Text = "コピーフォルダー"
        '
        'P_Mode01_02_02
        '
        Me.P_Mode01_02_02.Controls.Add(Me.LB_Mode01_02_02_02)
        Me.P_Mode01_02_02.Controls.Add(Me.LB_Mode01_02_02_01)
        Me.P_Mode01_02_02.Controls.Add(Me.Btn_Mode01_02_03_Reference)
        Me.P_Mode01_02_02.Controls.Add(Me.Txt_Mode01_02_02_01)
        Me.P_Mode01_02_02.Controls.Add(Me.Btn_Mode01_02_03_Open)
        Me.P_Mode01_02_02.Controls.Add(Me.Txt_Mode01_02_02_02)
        Me.P_Mode01_02_02.Controls.Add(Me.Btn_Mode01_02_02_Reference)
        Me.P_Mode01_02_02.Controls.Add(Me.Btn_Mode01_02_02_Open)
        Me.P_Mode01_02_02.Location = New System.Drawing.Point(25, 125)
        Me.P_Mode01_02_02.Name = "P_Mode01_02_02"
        Me.P_Mode01_02_02.Size = New System.Drawing.Size(584, 105)
        Me.P_Mode01_02_02.TabIndex = 3
        '
        'LB_Mode01_02_02_02
        '
        Me.LB_Mode01_02_02_02.AutoSize = True
        Me.LB_Mode01_02_02_02.Location = New System.Drawing.Point(3, 64)
        Me.LB_Mode01_02_02_02.Name = "LB_Mode01_02_02_02"
        Me.LB_Mode01_02_02_02.Size = New System.Drawing.Size(106, 12)
        Me.LB_Mode01_02_02_02.TabIndex = 4
        Me.LB_Mode01_02_02_02.Text = "比較先のコピー先(&U)"
        '
        'LB_Mode01_02_02_01
        '
        Me.LB_Mode01_02_02_01.AutoSize = True
        Me.LB_Mode01_02_02_01.Location = New System.Drawing.Point(3, 12)
        Me.LB_Mode01_02_02_01.Name = "LB_Mode01_02_02_01"
        Me.LB_Mode01_02_02_01.Size = New System.Drawing.Size(106, 12)
        Me.LB_Mode01_02_02_01.TabIndex = 0
        Me.LB_Mode01_02_02_01.Text = "比較元のコピー先(&G)"
        '
        'Btn_Mode01_02_03_Reference
        '
        Me.Btn_Mode01_02_03_Reference.Location = New System.Drawing.Point(538, 60)
        Me.Btn_Mode01_02_03_Reference.Name = "Btn_Mode01_02_03_Reference"
        Me.Btn_Mode01_02_03_Reference.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Mode01_02_03_Reference.TabIndex = 7
        Me.Btn_Mode01_02_03_Reference.Text = "参照"
        Me.Btn_Mode01_02_03_Reference.UseVisualStyleBackColor = True
        '
        'Txt_Mode01_02_02_01
        '
        Me.Txt_Mode01_02_02_01.Location = New System.Drawing.Point(5, 29)
        Me.Txt_Mode01_02_02_01.Name = "Txt_Mode01_02_02_01"
        Me.Txt_Mode01_02_02_01.Size = New System.Drawing.Size(577, 19)
        Me.Txt_Mode01_02_02_01.TabIndex = 1
        '
        'Btn_Mode01_02_03_Open
        '
        Me.Btn_Mode01_02_03_Open.Location = New System.Drawing.Point(488, 60)
        Me.Btn_Mode01_02_03_Open.Name = "Btn_Mode01_02_03_Open"
        Me.Btn_Mode01_02_03_Open.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Mode01_02_03_Open.TabIndex = 6
        Me.Btn_Mode01_02_03_Open.Text = "開く"
        Me.Btn_Mode01_02_03_Open.UseVisualStyleBackColor = True
        '
        'Txt_Mode01_02_02_02
        '
        Me.Txt_Mode01_02_02_02.Location = New System.Drawing.Point(5, 81)
        Me.Txt_Mode01_02_02_02.Name = "Txt_Mode01_02_02_02"
        Me.Txt_Mode01_02_02_02.Size = New System.Drawing.Size(577, 19)
        Me.Txt_Mode01_02_02_02.TabIndex = 5
        '
        'Btn_Mode01_02_02_Reference
        '
        Me.Btn_Mode01_02_02_Reference.Location = New System.Drawing.Point(538, 8)
        Me.Btn_Mode01_02_02_Reference.Name = "Btn_Mode01_02_02_Reference"
        Me.Btn_Mode01_02_02_Reference.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Mode01_02_02_Reference.TabIndex = 3
        Me.Btn_Mode01_02_02_Reference.Text = "参照"
        Me.Btn_Mode01_02_02_Reference.UseVisualStyleBackColor = True
        '
        'Btn_Mode01_02_02_Open
        '
        Me.Btn_Mode01_02_02_Open.Location = New System.Drawing.Point(488, 7)
        Me.Btn_Mode01_02_02_Open.Name = "Btn_Mode01_02_02_Open"
        Me.Btn_Mode01_02_02_Open.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Mode01_02_02_Open.TabIndex = 2
        Me.Btn_Mode01_02_02_Open.Text = "開く"
        Me.Btn_Mode01_02_02_Open.UseVisualStyleBackColor = True
        '
        'P_Mode01_02_01
        '
        Me.P_Mode01_02_01.Controls.Add(Me.P_Mode01_02_01_01)
        Me.P_Mode01_02_01.Controls.Add(Me.LB_Mode01_02_01)
        Me.P_Mode01_02_01.Controls.Add(Me.RB_Mode01_02_01_01)
        Me.P_Mode01_02_01.Controls.Add(Me.RB_Mode01_02_01_02)
        Me.P_Mode01_02_01.Controls.Add(Me.Btn_Mode01_02_01_Open)
        Me.P_Mode01_02_01.Controls.Add(Me.Btn_Mode01_02_01_Reference)
        Me.P_Mode01_02_01.Location = New System.Drawing.Point(25, 40)
        Me.P_Mode01_02_01.Name = "P_Mode01_02_01"
        Me.P_Mode01_02_01.Size = New System.Drawing.Size(584, 56)
        Me.P_Mode01_02_01.TabIndex = 1
        '
        'P_Mode01_02_01_01
        '
        Me.P_Mode01_02_01_01.Controls.Add(Me.Cmb_Mode01_02_01)
        Me.P_Mode01_02_01_01.Controls.Add(Me.Txt_Mode01_02_01)
        Me.P_Mode01_02_01_01.Location = New System.Drawing.Point(5, 31)
        Me.P_Mode01_02_01_01.Name = "P_Mode01_02_01_01"
        Me.P_Mode01_02_01_01.Size = New System.Drawing.Size(577, 20)
        Me.P_Mode01_02_01_01.TabIndex = 1
        '
        'Cmb_Mode01_02_01
        '
        Me.Cmb_Mode01_02_01.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Mode01_02_01.FormattingEnabled = True
        Me.Cmb_Mode01_02_01.Location = New System.Drawing.Point(249, 0)
        Me.Cmb_Mode01_02_01.Name = "Cmb_Mode01_02_01"
        Me.Cmb_Mode01_02_01.Size = New System.Drawing.Size(192, 20)
        Me.Cmb_Mode01_02_01.TabIndex = 1
        Me.Cmb_Mode01_02_01.Visible = False
        '
        'Txt_Mode01_02_01
        '
        Me.Txt_Mode01_02_01.Location = New System.Drawing.Point(32, 0)
        Me.Txt_Mode01_02_01.Name = "Txt_Mode01_02_01"
        Me.Txt_Mode01_02_01.Size = New System.Drawing.Size(164, 19)
        Me.Txt_Mode01_02_01.TabIndex = 0
        '
        'LB_Mode01_02_01
        '
        Me.LB_Mode01_02_01.AutoSize = True
        Me.LB_Mode01_02_01.Location = New System.Drawing.Point(2, 11)
        Me.LB_Mode01_02_01.Name = "LB_Mode01_02_01"
        Me.LB_Mode01_02_01.Size = New System.Drawing.Size(60, 12)
        Me.LB_Mode01_02_01.TabIndex = 0
        Me.LB_Mode01_02_01.Text = "コピー先(&V)"
        '
        'RB_Mode01_02_01_01
        '
        Me.RB_Mode01_02_01_01.AutoSize = True
        Me.RB_Mode01_02_01_01.Location = New System.Drawing.Point(96, 9)
        Me.RB_Mode01_02_01_01.Name = "RB_Mode01_02_01_01"
        Me.RB_Mode01_02_01_01.Size = New System.Drawing.Size(131, 16)
        Me.RB_Mode01_02_01_01.TabIndex = 2
        Me.RB_Mode01_02_01_01.TabStop = True
        Me.RB_Mode01_02_01_01.Text = "単一フォルダー指定(&J)"
        Me.RB_Mode01_02_01_01.UseVisualStyleBackColor = True
        '
        'RB_Mode01_02_01_02
        '
        Me.RB_Mode01_02_01_02.AutoSize = True
        Me.RB_Mode01_02_01_02.Location = New System.Drawing.Point(244, 9)
        Me.RB_Mode01_02_01_02.Name = "RB_Mode01_02_01_02"
        Me.RB_Mode01_02_01_02.Size = New System.Drawing.Size(131, 16)
        Me.RB_Mode01_02_01_02.TabIndex = 3
        Me.RB_Mode01_02_01_02.TabStop = True
        Me.RB_Mode01_02_01_02.Text = "複数フォルダー指定(&K)"
        Me.RB_Mode01_02_01_02.UseVisualStyleBackColor = True
        '
        'Btn_Mode01_02_01_Open
        '
        Me.Btn_Mode01_02_01_Open.Location = New System.Drawing.Point(488, 7)
        Me.Btn_Mode01_02_01_Open.Name = "Btn_Mode01_02_01_Open"
        Me.Btn_Mode01_02_01_Open.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Mode01_02_01_Open.TabIndex = 4
        Me.Btn_Mode01_02_01_Open.Text = "開く"
        Me.Btn_Mode01_02_01_Open.UseVisualStyleBackColor = True
        '
        'Btn_Mode01_02_01_Reference
        '
        Me.Btn_Mode01_02_01_Reference.Location = New System.Drawing.Point(538, 7)
        Me.Btn_Mode01_02_01_Reference.Name = "Btn_Mode01_02_01_Reference"
        Me.Btn_Mode01_02_01_Reference.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Mode01_02_01_Reference.TabIndex = 5
        Me.Btn_Mode01_02_01_Reference.Text = "参照"
        Me.Btn_Mode01_02_01_Reference.UseVisualStyleBackColor = True
        '
        'RB_Mode01_02_02
        '
        Me.RB_Mode01_02_02.AutoSize = True
        Me.RB_Mode01_02_02.Location = New System.Drawing.Point(8, 103)
        Me.RB_Mode01_02_02.Name = "RB_Mode01_02_02"
        Me.RB_Mode01_02_02.Size = New System.Drawing.Size(277, 16)
        Me.RB_Mode01_02_02.TabIndex = 2
        Me.RB_Mode01_02_02.TabStop = True
        Me.RB_Mode01_02_02.Text = "差分ファイルのコピー先は比較元と比較先で分ける(&A)"
        Me.RB_Mode01_02_02.UseVisualStyleBackColor = True
        '
        'RB_Mode01_02_01
        '
        Me.RB_Mode01_02_01.AutoSize = True
        Me.RB_Mode01_02_01.Location = New System.Drawing.Point(8, 18)
        Me.RB_Mode01_02_01.Name = "RB_Mode01_02_01"
        Me.RB_Mode01_02_01.Size = New System.Drawing.Size(228, 16)
        Me.RB_Mode01_02_01.TabIndex = 0
        Me.RB_Mode01_02_01.TabStop = True
        Me.RB_Mode01_02_01.Text = "差分ファイルのコピー先は同じ場所にする(&E)"
        Me.RB_Mode01_02_01.UseVisualStyleBackColor = True
        '
        'GB_Mode01_01
        '
        Me.GB_Mode01_01.Controls.Add(Me.P_Mode01_01)
        Me.GB_Mode01_01.Controls.Add(Me.Btn_Mode01_01_02_Reference)
        Me.GB_Mode01_01.Controls.Add(Me.Btn_Mode01_01_02_Open)
        Me.GB_Mode01_01.Controls.Add(Me.Chk_Mode01_01_02)
        Me.GB_Mode01_01.Controls.Add(Me.Btn_Mode01_01_01_Reference)
        Me.GB_Mode01_01.Controls.Add(Me.Btn_Mode01_01_01_Open)
        Me.GB_Mode01_01.Controls.Add(Me.RB_Mode01_01_02)
        Me.GB_Mode01_01.Controls.Add(Me.RB_Mode01_01_01)
        Me.GB_Mode01_01.Controls.Add(Me.Txt_Mode01_01_02)
        Me.GB_Mode01_01.Controls.Add(Me.LB_Mode01_01_02)
        Me.GB_Mode01_01.Controls.Add(Me.LB_Mode01_01_01)
        Me.GB_Mode01_01.Location = New System.Drawing.Point(3, 3)
        Me.GB_Mode01_01.Name = "GB_Mode01_01"
        Me.GB_Mode01_01.Size = New System.Drawing.Size(613, 112)
        Me.GB_Mode01_01.TabIndex = 0
        Me.GB_Mode01_01.TabStop = False
        Me.GB_Mode01_01.Text = "比較フォルダー"
        '
        'P_Mode01_01
        '
        Me.P_Mode01_01.Controls.Add(Me.Cmb_Mode01_01_01)
        Me.P_Mode01_01.Controls.Add(Me.Txt_Mode01_01_01)
        Me.P_Mode01_01.Location = New System.Drawing.Point(8, 38)
        Me.P_Mode01_01.Name = "P_Mode01_01"
        Me.P_Mode01_01.Size = New System.Drawing.Size(599, 20)
        Me.P_Mode01_01.TabIndex = 1
        '
        'Cmb_Mode01_01_01
        '
        Me.Cmb_Mode01_01_01.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Mode01_01_01.FormattingEnabled = True
        Me.Cmb_Mode01_01_01.Location = New System.Drawing.Point(271, 0)
        Me.Cmb_Mode01_01_01.Name = "Cmb_Mode01_01_01"
        Me.Cmb_Mode01_01_01.Size = New System.Drawing.Size(121, 20)
        Me.Cmb_Mode01_01_01.TabIndex = 1
        Me.Cmb_Mode01_01_01.Visible = False
        '
        'Txt_Mode01_01_01
        '
        Me.Txt_Mode01_01_01.Location = New System.Drawing.Point(77, 0)
        Me.Txt_Mode01_01_01.Name = "Txt_Mode01_01_01"
        Me.Txt_Mode01_01_01.Size = New System.Drawing.Size(151, 19)
        Me.Txt_Mode01_01_01.TabIndex = 0
        '
        'Btn_Mode01_01_02_Reference
        '
        Me.Btn_Mode01_01_02_Reference.Location = New System.Drawing.Point(563, 63)
        Me.Btn_Mode01_01_02_Reference.Name = "Btn_Mode01_01_02_Reference"
        Me.Btn_Mode01_01_02_Reference.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Mode01_01_02_Reference.TabIndex = 10
        Me.Btn_Mode01_01_02_Reference.Text = "参照"
        Me.Btn_Mode01_01_02_Reference.UseVisualStyleBackColor = True
        '
        'Btn_Mode01_01_02_Open
        '
        Me.Btn_Mode01_01_02_Open.Location = New System.Drawing.Point(513, 62)
        Me.Btn_Mode01_01_02_Open.Name = "Btn_Mode01_01_02_Open"
        Me.Btn_Mode01_01_02_Open.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Mode01_01_02_Open.TabIndex = 9
        Me.Btn_Mode01_01_02_Open.Text = "開く"
        Me.Btn_Mode01_01_02_Open.UseVisualStyleBackColor = True
        '
        'Chk_Mode01_01_02
        '
        Me.Chk_Mode01_01_02.AutoSize = True
        Me.Chk_Mode01_01_02.Location = New System.Drawing.Point(91, 66)
        Me.Chk_Mode01_01_02.Name = "Chk_Mode01_01_02"
        Me.Chk_Mode01_01_02.Size = New System.Drawing.Size(135, 16)
        Me.Chk_Mode01_01_02.TabIndex = 8
        Me.Chk_Mode01_01_02.Text = "サブフォルダーを含む(&Q)"
        Me.Chk_Mode01_01_02.UseVisualStyleBackColor = True
        '
        'Btn_Mode01_01_01_Reference
        '
        Me.Btn_Mode01_01_01_Reference.Location = New System.Drawing.Point(563, 16)
        Me.Btn_Mode01_01_01_Reference.Name = "Btn_Mode01_01_01_Reference"
        Me.Btn_Mode01_01_01_Reference.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Mode01_01_01_Reference.TabIndex = 5
        Me.Btn_Mode01_01_01_Reference.Text = "参照"
        Me.Btn_Mode01_01_01_Reference.UseVisualStyleBackColor = True
        '
        'Btn_Mode01_01_01_Open
        '
        Me.Btn_Mode01_01_01_Open.Location = New System.Drawing.Point(513, 16)
        Me.Btn_Mode01_01_01_Open.Name = "Btn_Mode01_01_01_Open"
        Me.Btn_Mode01_01_01_Open.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Mode01_01_01_Open.TabIndex = 4
        Me.Btn_Mode01_01_01_Open.Text = "開く"
        Me.Btn_Mode01_01_01_Open.UseVisualStyleBackColor = True
        '
        'RB_Mode01_01_02
        '
        Me.RB_Mode01_01_02.AutoSize = True
        Me.RB_Mode01_01_02.Location = New System.Drawing.Point(241, 18)
        Me.RB_Mode01_01_02.Name = "RB_Mode01_01_02"
        Me.RB_Mode01_01_02.Size = New System.Drawing.Size(132, 16)
        Me.RB_Mode01_01_02.TabIndex = 3
        Me.RB_Mode01_01_02.TabStop = True
        Me.RB_Mode01_01_02.Text = "複数フォルダー指定(&N)"
        Me.RB_Mode01_01_02.UseVisualStyleBackColor = True
        '
        'RB_Mode01_01_01
        '
        Me.RB_Mode01_01_01.AutoSize = True
        Me.RB_Mode01_01_01.Location = New System.Drawing.Point(91, 18)
        Me.RB_Mode01_01_01.Name = "RB_Mode01_01_01"
        Me.RB_Mode01_01_01.Size = New System.Drawing.Size(132, 16)
        Me.RB_Mode01_01_01.TabIndex = 2
        Me.RB_Mode01_01_01.TabStop = True
        Me.RB_Mode01_01_01.Text = "単一フォルダー指定(&O)"
        Me.RB_Mode01_01_01.UseVisualStyleBackColor = True
        '
        'Txt_Mode01_01_02
        '
        Me.Txt_Mode01_01_02.Location = New System.Drawing.Point(8, 85)
        Me.Txt_Mode01_01_02.Name = "Txt_Mode01_01_02"
        Me.Txt_Mode01_01_02.Size = New System.Drawing.Size(599, 19)
        Me.Txt_Mode01_01_02.TabIndex = 7
        '
        'LB_Mode01_01_02
        '
        Me.LB_Mode01_01_02.AutoSize = True
        Me.LB_Mode01_01_02.Location = New System.Drawing.Point(6, 66)
        Me.LB_Mode01_01_02.Name = "LB_Mode01_01_02"
        Me.LB_Mode01_01_02.Size = New System.Drawing.Size(56, 12)
        Me.LB_Mode01_01_02.TabIndex = 6
        Me.LB_Mode01_01_02.Text = "比較先(&P)"
        '
        'LB_Mode01_01_01
        '
        Me.LB_Mode01_01_01.AutoSize = True
        Me.LB_Mode01_01_01.Location = New System.Drawing.Point(6, 20)
        Me.LB_Mode01_01_01.Name = "LB_Mode01_01_01"
        Me.LB_Mode01_01_01.Size = New System.Drawing.Size(56, 12)
        Me.LB_Mode01_01_01.TabIndex = 0
        Me.LB_Mode01_01_01.Text = "比較元(&S)"
        '
        'Btn_Copy
        '
        Me.Btn_Copy.Location = New System.Drawing.Point(475, 33)
        Me.Btn_Copy.Name = "Btn_Copy"
        Me.Btn_Copy.Size = New System.Drawing.Size(159, 55)
        Me.Btn_Copy.TabIndex = 4
        Me.Btn_Copy.Text = "コピー開始(&B)"
        Me.Btn_Copy.UseVisualStyleBackColor = True
        '
        'P_Mode02
        '
        Me.P_Mode02.Controls.Add(Me.P_Mode02_02)
        Me.P_Mode02.Controls.Add(Me.P_Mode02_01)
        Me.P_Mode02.Controls.Add(Me.GB_Mode02)
        Me.P_Mode02.Location = New System.Drawing.Point(6, 6)
        Me.P_Mode02.Name = "P_Mode02"
        Me.P_Mode02.Size = New System.Drawing.Size(624, 473)
        Me.P_Mode02.TabIndex = 0
        '
        'P_Mode02_02
        '
        Me.P_Mode02_02.Controls.Add(Me.GB_Mode02_02_02)
        Me.P_Mode02_02.Controls.Add(Me.GB_Mode02_02_01)
        Me.P_Mode02_02.Location = New System.Drawing.Point(1000, 60)
        Me.P_Mode02_02.Name = "P_Mode02_02"
        Me.P_Mode02_02.Size = New System.Drawing.Size(621, 410)
        Me.P_Mode02_02.TabIndex = 1
        '
        'GB_Mode02_02_02
        '
        Me.GB_Mode02_02_02.Controls.Add(Me.Chk_Mode02_02_04)
        Me.GB_Mode02_02_02.Controls.Add(Me.Chk_Mode02_02_05)
        Me.GB_Mode02_02_02.Controls.Add(Me.Chk_Mode02_02_03)
        Me.GB_Mode02_02_02.Controls.Add(Me.Cmb_Mode02_02_03)
        Me.GB_Mode02_02_02.Controls.Add(Me.LB_Mode02_02_03_1)
        Me.GB_Mode02_02_02.Controls.Add(Me.Btn_Mode02_02_03_Reference)
        Me.GB_Mode02_02_02.Controls.Add(Me.Btn_Mode02_02_03_Open)
        Me.GB_Mode02_02_02.Controls.Add(Me.Txt_Mode02_02_03)
        Me.GB_Mode02_02_02.Controls.Add(Me.LB_Mode02_02_03)
        Me.GB_Mode02_02_02.Location = New System.Drawing.Point(3, 240)
        Me.GB_Mode02_02_02.Name = "GB_Mode02_02_02"
        Me.GB_Mode02_02_02.Size = New System.Drawing.Size(613, 167)
        Me.GB_Mode02_02_02.TabIndex = 1
        Me.GB_Mode02_02_02.TabStop = False
        Me.GB_Mode02_02_02.Text = "コピー先フォルダー"
        '
        'Chk_Mode02_02_04
        '
        Me.Chk_Mode02_02_04.AutoSize = True
        Me.Chk_Mode02_02_04.Location = New System.Drawing.Point(12, 123)
        Me.Chk_Mode02_02_04.Name = "Chk_Mode02_02_04"
        Me.Chk_Mode02_02_04.Size = New System.Drawing.Size(272, 16)
        Me.Chk_Mode02_02_04.TabIndex = 7
        Me.Chk_Mode02_02_04.Text = "コピーファイルが存在しないフォルダーは作成しない(&N)"
        Me.Chk_Mode02_02_04.UseVisualStyleBackColor = True
        '
        'Chk_Mode02_02_05
        '
        Me.Chk_Mode02_02_05.AutoSize = True
        Me.Chk_Mode02_02_05.Location = New System.Drawing.Point(12, 145)
        Me.Chk_Mode02_02_05.Name = "Chk_Mode02_02_05"
        Me.Chk_Mode02_02_05.Size = New System.Drawing.Size(278, 16)
        Me.Chk_Mode02_02_05.TabIndex = 8
        Me.Chk_Mode02_02_05.Text = "コピー元フォルダーの最階層下フォルダーを作成する(&K)"
        Me.Chk_Mode02_02_05.UseVisualStyleBackColor = True
        '
        'Chk_Mode02_02_03
        '
        Me.Chk_Mode02_02_03.AutoSize = True
        Me.Chk_Mode02_02_03.Location = New System.Drawing.Point(12, 102)
        Me.Chk_Mode02_02_03.Name = "Chk_Mode02_02_03"
        Me.Chk_Mode02_02_03.Size = New System.Drawing.Size(184, 16)
        Me.Chk_Mode02_02_03.TabIndex = 6
        Me.Chk_Mode02_02_03.Text = "階層下フォルダーは作成しない(&G)"
        Me.Chk_Mode02_02_03.UseVisualStyleBackColor = True
        '
        'Cmb_Mode02_02_03
        '
        Me.Cmb_Mode02_02_03.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Mode02_02_03.FormattingEnabled = True
        Me.Cmb_Mode02_02_03.Location = New System.Drawing.Point(100, 72)
        Me.Cmb_Mode02_02_03.Name = "Cmb_Mode02_02_03"
        Me.Cmb_Mode02_02_03.Size = New System.Drawing.Size(226, 20)
        Me.Cmb_Mode02_02_03.TabIndex = 5
        '
        'LB_Mode02_02_03_1
        '
        Me.LB_Mode02_02_03_1.AutoSize = True
        Me.LB_Mode02_02_03_1.Location = New System.Drawing.Point(10, 75)
        Me.LB_Mode02_02_03_1.Name = "LB_Mode02_02_03_1"
        Me.LB_Mode02_02_03_1.Size = New System.Drawing.Size(84, 12)
        Me.LB_Mode02_02_03_1.TabIndex = 4
        Me.LB_Mode02_02_03_1.Text = "上書き確認(&O)："
        '
        'Btn_Mode02_02_03_Reference
        '
        Me.Btn_Mode02_02_03_Reference.Location = New System.Drawing.Point(560, 20)
        Me.Btn_Mode02_02_03_Reference.Name = "Btn_Mode02_02_03_Reference"
        Me.Btn_Mode02_02_03_Reference.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Mode02_02_03_Reference.TabIndex = 3
        Me.Btn_Mode02_02_03_Reference.Text = "参照"
        Me.Btn_Mode02_02_03_Reference.UseVisualStyleBackColor = True
        '
        'Btn_Mode02_02_03_Open
        '
        Me.Btn_Mode02_02_03_Open.Location = New System.Drawing.Point(510, 20)
        Me.Btn_Mode02_02_03_Open.Name = "Btn_Mode02_02_03_Open"
        Me.Btn_Mode02_02_03_Open.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Mode02_02_03_Open.TabIndex = 2
        Me.Btn_Mode02_02_03_Open.Text = "開く"
        Me.Btn_Mode02_02_03_Open.UseVisualStyleBackColor = True
        '
        'Txt_Mode02_02_03
        '
        Me.Txt_Mode02_02_03.Location = New System.Drawing.Point(8, 44)
        Me.Txt_Mode02_02_03.Name = "Txt_Mode02_02_03"
        Me.Txt_Mode02_02_03.Size = New System.Drawing.Size(596, 19)
        Me.Txt_Mode02_02_03.TabIndex = 1
        '
        'LB_Mode02_02_03
        '
        Me.LB_Mode02_02_03.AutoSize = True
        Me.LB_Mode02_02_03.Location = New System.Drawing.Point(6, 24)
        Me.LB_Mode02_02_03.Name = "LB_Mode02_02_03"
        Me.LB_Mode02_02_03.Size = New System.Drawing.Size(72, 12)
        Me.LB_Mode02_02_03.TabIndex = 0
        Me.LB_Mode02_02_03.Text = "フォルダー(&R)："
        '
        'GB_Mode02_02_01
        '
        Me.GB_Mode02_02_01.Controls.Add(Me.Lbl_Mode02_02_05)
        Me.GB_Mode02_02_01.Controls.Add(Me.Cmb_Mode02_02_05)
        Me.GB_Mode02_02_01.Controls.Add(Me.Cmb_Mode02_02_02)
        Me.GB_Mode02_02_01.Controls.Add(Me.LB_Mode02_02_02)
        Me.GB_Mode02_02_01.Controls.Add(Me.Btn_Mode02_02_02_Reference)
        Me.GB_Mode02_02_01.Controls.Add(Me.Btn_Mode02_02_02_Open)
        Me.GB_Mode02_02_01.Controls.Add(Me.Txt_Mode02_02_02)
        Me.GB_Mode02_02_01.Controls.Add(Me.Chk_Mode02_02_01)
        Me.GB_Mode02_02_01.Controls.Add(Me.CLB_Mode02_02_01)
        Me.GB_Mode02_02_01.Controls.Add(Me.Btn_Mode02_02_01_Delete)
        Me.GB_Mode02_02_01.Controls.Add(Me.Btn_Mode02_02_01_Add)
        Me.GB_Mode02_02_01.Controls.Add(Me.Btn_Mode02_02_01_Open)
        Me.GB_Mode02_02_01.Controls.Add(Me.LB_Mode02_02_01)
        Me.GB_Mode02_02_01.Location = New System.Drawing.Point(3, 10)
        Me.GB_Mode02_02_01.Name = "GB_Mode02_02_01"
        Me.GB_Mode02_02_01.Size = New System.Drawing.Size(613, 222)
        Me.GB_Mode02_02_01.TabIndex = 0
        Me.GB_Mode02_02_01.TabStop = False
        Me.GB_Mode02_02_01.Text = "コピー元フォルダー"
        '
        'Lbl_Mode02_02_05
        '
        Me.Lbl_Mode02_02_05.AutoSize = True
        Me.Lbl_Mode02_02_05.Location = New System.Drawing.Point(6, 147)
        Me.Lbl_Mode02_02_05.Name = "Lbl_Mode02_02_05"
        Me.Lbl_Mode02_02_05.Size = New System.Drawing.Size(77, 12)
        Me.Lbl_Mode02_02_05.TabIndex = 6
        Me.Lbl_Mode02_02_05.Text = "コピー対象(&J)："
        '
        'Cmb_Mode02_02_05
        '
        Me.Cmb_Mode02_02_05.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Mode02_02_05.FormattingEnabled = True
        Me.Cmb_Mode02_02_05.Location = New System.Drawing.Point(102, 143)
        Me.Cmb_Mode02_02_05.Name = "Cmb_Mode02_02_05"
        Me.Cmb_Mode02_02_05.Size = New System.Drawing.Size(226, 20)
        Me.Cmb_Mode02_02_05.TabIndex = 7
        '
        'Cmb_Mode02_02_02
        '
        Me.Cmb_Mode02_02_02.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Mode02_02_02.FormattingEnabled = True
        Me.Cmb_Mode02_02_02.Location = New System.Drawing.Point(118, 193)
        Me.Cmb_Mode02_02_02.Name = "Cmb_Mode02_02_02"
        Me.Cmb_Mode02_02_02.Size = New System.Drawing.Size(226, 20)
        Me.Cmb_Mode02_02_02.TabIndex = 12
        '
        'LB_Mode02_02_02
        '
        Me.LB_Mode02_02_02.AutoSize = True
        Me.LB_Mode02_02_02.Location = New System.Drawing.Point(26, 196)
        Me.LB_Mode02_02_02.Name = "LB_Mode02_02_02"
        Me.LB_Mode02_02_02.Size = New System.Drawing.Size(73, 12)
        Me.LB_Mode02_02_02.TabIndex = 11
        Me.LB_Mode02_02_02.Text = "リスト対象(&L)："
        '
        'Btn_Mode02_02_02_Reference
        '
        Me.Btn_Mode02_02_02_Reference.Location = New System.Drawing.Point(563, 143)
        Me.Btn_Mode02_02_02_Reference.Name = "Btn_Mode02_02_02_Reference"
        Me.Btn_Mode02_02_02_Reference.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Mode02_02_02_Reference.TabIndex = 10
        Me.Btn_Mode02_02_02_Reference.Text = "参照"
        Me.Btn_Mode02_02_02_Reference.UseVisualStyleBackColor = True
        '
        'Btn_Mode02_02_02_Open
        '
        Me.Btn_Mode02_02_02_Open.Location = New System.Drawing.Point(513, 143)
        Me.Btn_Mode02_02_02_Open.Name = "Btn_Mode02_02_02_Open"
        Me.Btn_Mode02_02_02_Open.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Mode02_02_02_Open.TabIndex = 9
        Me.Btn_Mode02_02_02_Open.Text = "開く"
        Me.Btn_Mode02_02_02_Open.UseVisualStyleBackColor = True
        '
        'Txt_Mode02_02_02
        '
        Me.Txt_Mode02_02_02.Location = New System.Drawing.Point(28, 168)
        Me.Txt_Mode02_02_02.Name = "Txt_Mode02_02_02"
        Me.Txt_Mode02_02_02.Size = New System.Drawing.Size(579, 19)
        Me.Txt_Mode02_02_02.TabIndex = 8
        '
        'Chk_Mode02_02_01
        '
        Me.Chk_Mode02_02_01.AutoSize = True
        Me.Chk_Mode02_02_01.Location = New System.Drawing.Point(8, 122)
        Me.Chk_Mode02_02_01.Name = "Chk_Mode02_02_01"
        Me.Chk_Mode02_02_01.Size = New System.Drawing.Size(137, 16)
        Me.Chk_Mode02_02_01.TabIndex = 5
        Me.Chk_Mode02_02_01.Text = "サブフォルダーも対象(&Q)"
        Me.Chk_Mode02_02_01.UseVisualStyleBackColor = True
        '
        'CLB_Mode02_02_01
        '
        Me.CLB_Mode02_02_01.FormattingEnabled = True
        Me.CLB_Mode02_02_01.HorizontalScrollbar = True
        Me.CLB_Mode02_02_01.Location = New System.Drawing.Point(8, 42)
        Me.CLB_Mode02_02_01.Name = "CLB_Mode02_02_01"
        Me.CLB_Mode02_02_01.Size = New System.Drawing.Size(599, 74)
        Me.CLB_Mode02_02_01.TabIndex = 1
        '
        'Btn_Mode02_02_01_Delete
        '
        Me.Btn_Mode02_02_01_Delete.Location = New System.Drawing.Point(563, 18)
        Me.Btn_Mode02_02_01_Delete.Name = "Btn_Mode02_02_01_Delete"
        Me.Btn_Mode02_02_01_Delete.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Mode02_02_01_Delete.TabIndex = 4
        Me.Btn_Mode02_02_01_Delete.Text = "削除"
        Me.Btn_Mode02_02_01_Delete.UseVisualStyleBackColor = True
        '
        'Btn_Mode02_02_01_Add
        '
        Me.Btn_Mode02_02_01_Add.Location = New System.Drawing.Point(513, 18)
        Me.Btn_Mode02_02_01_Add.Name = "Btn_Mode02_02_01_Add"
        Me.Btn_Mode02_02_01_Add.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Mode02_02_01_Add.TabIndex = 3
        Me.Btn_Mode02_02_01_Add.Text = "追加"
        Me.Btn_Mode02_02_01_Add.UseVisualStyleBackColor = True
        '
        'Btn_Mode02_02_01_Open
        '
        Me.Btn_Mode02_02_01_Open.Location = New System.Drawing.Point(462, 18)
        Me.Btn_Mode02_02_01_Open.Name = "Btn_Mode02_02_01_Open"
        Me.Btn_Mode02_02_01_Open.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Mode02_02_01_Open.TabIndex = 2
        Me.Btn_Mode02_02_01_Open.Text = "開く"
        Me.Btn_Mode02_02_01_Open.UseVisualStyleBackColor = True
        '
        'LB_Mode02_02_01
        '
        Me.LB_Mode02_02_01.AutoSize = True
        Me.LB_Mode02_02_01.Location = New System.Drawing.Point(6, 27)
        Me.LB_Mode02_02_01.Name = "LB_Mode02_02_01"
        Me.LB_Mode02_02_01.Size = New System.Drawing.Size(60, 12)
        Me.LB_Mode02_02_01.TabIndex = 0
        Me.LB_Mode02_02_01.Text = "コピー元(&U)"
        '
        'P_Mode02_01
        '
        Me.P_Mode02_01.Controls.Add(Me.GB_Mode02_01_02)
        Me.P_Mode02_01.Controls.Add(Me.GB_Mode02_01_01)
        Me.P_Mode02_01.Location = New System.Drawing.Point(0, 60)
        Me.P_Mode02_01.Name = "P_Mode02_01"
        Me.P_Mode02_01.Size = New System.Drawing.Size(621, 413)
        Me.P_Mode02_01.TabIndex = 1
        '
        'GB_Mode02_01_02
        '
        Me.GB_Mode02_01_02.Controls.Add(Me.Chk_Mode02_01_05)
        Me.GB_Mode02_01_02.Controls.Add(Me.Chk_Mode02_01_06)
        Me.GB_Mode02_01_02.Controls.Add(Me.Chk_Mode02_01_04)
        Me.GB_Mode02_01_02.Controls.Add(Me.Btn_Mode02_01_04_Delete)
        Me.GB_Mode02_01_02.Controls.Add(Me.Btn_Mode02_01_04_Add)
        Me.GB_Mode02_01_02.Controls.Add(Me.Btn_Mode02_01_04_Open)
        Me.GB_Mode02_01_02.Controls.Add(Me.LB_Mode02_01_04)
        Me.GB_Mode02_01_02.Controls.Add(Me.CLB_Mode02_01_04)
        Me.GB_Mode02_01_02.Location = New System.Drawing.Point(3, 211)
        Me.GB_Mode02_01_02.Name = "GB_Mode02_01_02"
        Me.GB_Mode02_01_02.Size = New System.Drawing.Size(613, 199)
        Me.GB_Mode02_01_02.TabIndex = 1
        Me.GB_Mode02_01_02.TabStop = False
        Me.GB_Mode02_01_02.Text = "コピー先フォルダー"
        '
        'Chk_Mode02_01_05
        '
        Me.Chk_Mode02_01_05.AutoSize = True
        Me.Chk_Mode02_01_05.Location = New System.Drawing.Point(9, 152)
        Me.Chk_Mode02_01_05.Name = "Chk_Mode02_01_05"
        Me.Chk_Mode02_01_05.Size = New System.Drawing.Size(272, 16)
        Me.Chk_Mode02_01_05.TabIndex = 6
        Me.Chk_Mode02_01_05.Text = "コピーファイルが存在しないフォルダーは作成しない(&N)"
        Me.Chk_Mode02_01_05.UseVisualStyleBackColor = True
        '
        'Chk_Mode02_01_06
        '
        Me.Chk_Mode02_01_06.AutoSize = True
        Me.Chk_Mode02_01_06.Location = New System.Drawing.Point(9, 174)
        Me.Chk_Mode02_01_06.Name = "Chk_Mode02_01_06"
        Me.Chk_Mode02_01_06.Size = New System.Drawing.Size(278, 16)
        Me.Chk_Mode02_01_06.TabIndex = 7
        Me.Chk_Mode02_01_06.Text = "コピー元フォルダーの最階層下フォルダーを作成する(&K)"
        Me.Chk_Mode02_01_06.UseVisualStyleBackColor = True
        '
        'Chk_Mode02_01_04
        '
        Me.Chk_Mode02_01_04.AutoSize = True
        Me.Chk_Mode02_01_04.Location = New System.Drawing.Point(9, 130)
        Me.Chk_Mode02_01_04.Name = "Chk_Mode02_01_04"
        Me.Chk_Mode02_01_04.Size = New System.Drawing.Size(184, 16)
        Me.Chk_Mode02_01_04.TabIndex = 5
        Me.Chk_Mode02_01_04.Text = "階層下フォルダーは作成しない(&G)"
        Me.Chk_Mode02_01_04.UseVisualStyleBackColor = True
        '
        'Btn_Mode02_01_04_Delete
        '
        Me.Btn_Mode02_01_04_Delete.Location = New System.Drawing.Point(559, 13)
        Me.Btn_Mode02_01_04_Delete.Name = "Btn_Mode02_01_04_Delete"
        Me.Btn_Mode02_01_04_Delete.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Mode02_01_04_Delete.TabIndex = 4
        Me.Btn_Mode02_01_04_Delete.Text = "削除"
        Me.Btn_Mode02_01_04_Delete.UseVisualStyleBackColor = True
        '
        'Btn_Mode02_01_04_Add
        '
        Me.Btn_Mode02_01_04_Add.Location = New System.Drawing.Point(509, 13)
        Me.Btn_Mode02_01_04_Add.Name = "Btn_Mode02_01_04_Add"
        Me.Btn_Mode02_01_04_Add.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Mode02_01_04_Add.TabIndex = 3
        Me.Btn_Mode02_01_04_Add.Text = "追加"
        Me.Btn_Mode02_01_04_Add.UseVisualStyleBackColor = True
        '
        'Btn_Mode02_01_04_Open
        '
        Me.Btn_Mode02_01_04_Open.Location = New System.Drawing.Point(459, 13)
        Me.Btn_Mode02_01_04_Open.Name = "Btn_Mode02_01_04_Open"
        Me.Btn_Mode02_01_04_Open.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Mode02_01_04_Open.TabIndex = 2
        Me.Btn_Mode02_01_04_Open.Text = "開く"
        Me.Btn_Mode02_01_04_Open.UseVisualStyleBackColor = True
        '
        'LB_Mode02_01_04
        '
        Me.LB_Mode02_01_04.AutoSize = True
        Me.LB_Mode02_01_04.Location = New System.Drawing.Point(9, 20)
        Me.LB_Mode02_01_04.Name = "LB_Mode02_01_04"
        Me.LB_Mode02_01_04.Size = New System.Drawing.Size(65, 12)
        Me.LB_Mode02_01_04.TabIndex = 0
        Me.LB_Mode02_01_04.Text = "コピー先(&S)："
        '
        'CLB_Mode02_01_04
        '
        Me.CLB_Mode02_01_04.FormattingEnabled = True
        Me.CLB_Mode02_01_04.HorizontalScrollbar = True
        Me.CLB_Mode02_01_04.Location = New System.Drawing.Point(9, 36)
        Me.CLB_Mode02_01_04.Name = "CLB_Mode02_01_04"
        Me.CLB_Mode02_01_04.Size = New System.Drawing.Size(594, 88)
        Me.CLB_Mode02_01_04.TabIndex = 1
        '
        'GB_Mode02_01_01
        '
        Me.GB_Mode02_01_01.Controls.Add(Me.LB_Mode02_01_05)
        Me.GB_Mode02_01_01.Controls.Add(Me.Cmb_Mode02_01_05)
        Me.GB_Mode02_01_01.Controls.Add(Me.Cmb_Mode02_01_03)
        Me.GB_Mode02_01_01.Controls.Add(Me.LB_Mode02_01_03)
        Me.GB_Mode02_01_01.Controls.Add(Me.Btn_Mode02_01_02_Reference)
        Me.GB_Mode02_01_01.Controls.Add(Me.Btn_Mode02_01_02_Open)
        Me.GB_Mode02_01_01.Controls.Add(Me.Txt_Mode02_01_02)
        Me.GB_Mode02_01_01.Controls.Add(Me.Cmb_Mode02_01_02)
        Me.GB_Mode02_01_01.Controls.Add(Me.LB_Mode02_01_02)
        Me.GB_Mode02_01_01.Controls.Add(Me.Chk_Mode02_01_01)
        Me.GB_Mode02_01_01.Controls.Add(Me.Btn_Mode02_01_01_Reference)
        Me.GB_Mode02_01_01.Controls.Add(Me.Btn_Mode02_01_01_Open)
        Me.GB_Mode02_01_01.Controls.Add(Me.Txt_Mode02_01_01)
        Me.GB_Mode02_01_01.Controls.Add(Me.LB_Mode02_01_01)
        Me.GB_Mode02_01_01.Location = New System.Drawing.Point(3, 3)
        Me.GB_Mode02_01_01.Name = "GB_Mode02_01_01"
        Me.GB_Mode02_01_01.Size = New System.Drawing.Size(613, 202)
        Me.GB_Mode02_01_01.TabIndex = 0
        Me.GB_Mode02_01_01.TabStop = False
        Me.GB_Mode02_01_01.Text = "コピー元フォルダー"
        '
        'LB_Mode02_01_05
        '
        Me.LB_Mode02_01_05.AutoSize = True
        Me.LB_Mode02_01_05.Location = New System.Drawing.Point(9, 128)
        Me.LB_Mode02_01_05.Name = "LB_Mode02_01_05"
        Me.LB_Mode02_01_05.Size = New System.Drawing.Size(77, 12)
        Me.LB_Mode02_01_05.TabIndex = 7
        Me.LB_Mode02_01_05.Text = "コピー対象(&J)："
        '
        'Cmb_Mode02_01_05
        '
        Me.Cmb_Mode02_01_05.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Mode02_01_05.FormattingEnabled = True
        Me.Cmb_Mode02_01_05.Location = New System.Drawing.Point(99, 125)
        Me.Cmb_Mode02_01_05.Name = "Cmb_Mode02_01_05"
        Me.Cmb_Mode02_01_05.Size = New System.Drawing.Size(226, 20)
        Me.Cmb_Mode02_01_05.TabIndex = 8
        '
        'Cmb_Mode02_01_03
        '
        Me.Cmb_Mode02_01_03.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Mode02_01_03.FormattingEnabled = True
        Me.Cmb_Mode02_01_03.Location = New System.Drawing.Point(110, 174)
        Me.Cmb_Mode02_01_03.Name = "Cmb_Mode02_01_03"
        Me.Cmb_Mode02_01_03.Size = New System.Drawing.Size(226, 20)
        Me.Cmb_Mode02_01_03.TabIndex = 13
        '
        'LB_Mode02_01_03
        '
        Me.LB_Mode02_01_03.AutoSize = True
        Me.LB_Mode02_01_03.Location = New System.Drawing.Point(27, 177)
        Me.LB_Mode02_01_03.Name = "LB_Mode02_01_03"
        Me.LB_Mode02_01_03.Size = New System.Drawing.Size(73, 12)
        Me.LB_Mode02_01_03.TabIndex = 12
        Me.LB_Mode02_01_03.Text = "リスト対象(&L)："
        '
        'Btn_Mode02_01_02_Reference
        '
        Me.Btn_Mode02_01_02_Reference.Location = New System.Drawing.Point(559, 125)
        Me.Btn_Mode02_01_02_Reference.Name = "Btn_Mode02_01_02_Reference"
        Me.Btn_Mode02_01_02_Reference.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Mode02_01_02_Reference.TabIndex = 11
        Me.Btn_Mode02_01_02_Reference.Text = "参照"
        Me.Btn_Mode02_01_02_Reference.UseVisualStyleBackColor = True
        '
        'Btn_Mode02_01_02_Open
        '
        Me.Btn_Mode02_01_02_Open.Location = New System.Drawing.Point(509, 125)
        Me.Btn_Mode02_01_02_Open.Name = "Btn_Mode02_01_02_Open"
        Me.Btn_Mode02_01_02_Open.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Mode02_01_02_Open.TabIndex = 10
        Me.Btn_Mode02_01_02_Open.Text = "開く"
        Me.Btn_Mode02_01_02_Open.UseVisualStyleBackColor = True
        '
        'Txt_Mode02_01_02
        '
        Me.Txt_Mode02_01_02.Location = New System.Drawing.Point(27, 149)
        Me.Txt_Mode02_01_02.Name = "Txt_Mode02_01_02"
        Me.Txt_Mode02_01_02.Size = New System.Drawing.Size(576, 19)
        Me.Txt_Mode02_01_02.TabIndex = 9
        '
        'Cmb_Mode02_01_02
        '
        Me.Cmb_Mode02_01_02.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Mode02_01_02.FormattingEnabled = True
        Me.Cmb_Mode02_01_02.Location = New System.Drawing.Point(99, 90)
        Me.Cmb_Mode02_01_02.Name = "Cmb_Mode02_01_02"
        Me.Cmb_Mode02_01_02.Size = New System.Drawing.Size(226, 20)
        Me.Cmb_Mode02_01_02.TabIndex = 6
        '
        'LB_Mode02_01_02
        '
        Me.LB_Mode02_01_02.AutoSize = True
        Me.LB_Mode02_01_02.Location = New System.Drawing.Point(9, 93)
        Me.LB_Mode02_01_02.Name = "LB_Mode02_01_02"
        Me.LB_Mode02_01_02.Size = New System.Drawing.Size(84, 12)
        Me.LB_Mode02_01_02.TabIndex = 5
        Me.LB_Mode02_01_02.Text = "上書き確認(&O)："
        '
        'Chk_Mode02_01_01
        '
        Me.Chk_Mode02_01_01.AutoSize = True
        Me.Chk_Mode02_01_01.Location = New System.Drawing.Point(11, 64)
        Me.Chk_Mode02_01_01.Name = "Chk_Mode02_01_01"
        Me.Chk_Mode02_01_01.Size = New System.Drawing.Size(137, 16)
        Me.Chk_Mode02_01_01.TabIndex = 4
        Me.Chk_Mode02_01_01.Text = "サブフォルダーも対象(&Q)"
        Me.Chk_Mode02_01_01.UseVisualStyleBackColor = True
        '
        'Btn_Mode02_01_01_Reference
        '
        Me.Btn_Mode02_01_01_Reference.Location = New System.Drawing.Point(559, 16)
        Me.Btn_Mode02_01_01_Reference.Name = "Btn_Mode02_01_01_Reference"
        Me.Btn_Mode02_01_01_Reference.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Mode02_01_01_Reference.TabIndex = 3
        Me.Btn_Mode02_01_01_Reference.Text = "参照"
        Me.Btn_Mode02_01_01_Reference.UseVisualStyleBackColor = True
        '
        'Btn_Mode02_01_01_Open
        '
        Me.Btn_Mode02_01_01_Open.Location = New System.Drawing.Point(509, 16)
        Me.Btn_Mode02_01_01_Open.Name = "Btn_Mode02_01_01_Open"
        Me.Btn_Mode02_01_01_Open.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Mode02_01_01_Open.TabIndex = 2
        Me.Btn_Mode02_01_01_Open.Text = "開く"
        Me.Btn_Mode02_01_01_Open.UseVisualStyleBackColor = True
        '
        'Txt_Mode02_01_01
        '
        Me.Txt_Mode02_01_01.Location = New System.Drawing.Point(11, 39)
        Me.Txt_Mode02_01_01.Name = "Txt_Mode02_01_01"
        Me.Txt_Mode02_01_01.Size = New System.Drawing.Size(592, 19)
        Me.Txt_Mode02_01_01.TabIndex = 1
        '
        'LB_Mode02_01_01
        '
        Me.LB_Mode02_01_01.AutoSize = True
        Me.LB_Mode02_01_01.Location = New System.Drawing.Point(9, 24)
        Me.LB_Mode02_01_01.Name = "LB_Mode02_01_01"
        Me.LB_Mode02_01_01.Size = New System.Drawing.Size(66, 12)
        Me.LB_Mode02_01_01.TabIndex = 0
        Me.LB_Mode02_01_01.Text = "フォルダー(&R)"
        '
        'GB_Mode02
        '
        Me.GB_Mode02.Controls.Add(Me.RB_Mode02_F_02)
        Me.GB_Mode02.Controls.Add(Me.RB_Mode02_F_01)
        Me.GB_Mode02.Location = New System.Drawing.Point(3, 3)
        Me.GB_Mode02.Name = "GB_Mode02"
        Me.GB_Mode02.Size = New System.Drawing.Size(613, 48)
        Me.GB_Mode02.TabIndex = 0
        Me.GB_Mode02.TabStop = False
        Me.GB_Mode02.Text = "コピー元のフォルダー数"
        '
        'RB_Mode02_F_02
        '
        Me.RB_Mode02_F_02.AutoSize = True
        Me.RB_Mode02_F_02.Location = New System.Drawing.Point(164, 19)
        Me.RB_Mode02_F_02.Name = "RB_Mode02_F_02"
        Me.RB_Mode02_F_02.Size = New System.Drawing.Size(132, 16)
        Me.RB_Mode02_F_02.TabIndex = 1
        Me.RB_Mode02_F_02.TabStop = True
        Me.RB_Mode02_F_02.Text = "複数フォルダー指定(&A)"
        Me.RB_Mode02_F_02.UseVisualStyleBackColor = True
        '
        'RB_Mode02_F_01
        '
        Me.RB_Mode02_F_01.AutoSize = True
        Me.RB_Mode02_F_01.Location = New System.Drawing.Point(12, 19)
        Me.RB_Mode02_F_01.Name = "RB_Mode02_F_01"
        Me.RB_Mode02_F_01.Size = New System.Drawing.Size(131, 16)
        Me.RB_Mode02_F_01.TabIndex = 0
        Me.RB_Mode02_F_01.TabStop = True
        Me.RB_Mode02_F_01.Text = "単一フォルダー指定(&E)"
        Me.RB_Mode02_F_01.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Appearance = System.Windows.Forms.TabAppearance.Buttons
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.ImageList = Me.ImageList1
        Me.TabControl1.Location = New System.Drawing.Point(0, 33)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(640, 549)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabPage1.Controls.Add(Me.P_Mode01)
        Me.TabPage1.ImageIndex = 0
        Me.TabPage1.Location = New System.Drawing.Point(4, 58)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(632, 487)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "差分モード(D)"
        '
        'TabPage2
        '
        Me.TabPage2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabPage2.Controls.Add(Me.P_Mode02)
        Me.TabPage2.ImageIndex = 1
        Me.TabPage2.Location = New System.Drawing.Point(4, 58)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(632, 487)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "コピーモード(C)"
        '
        'TabPage3
        '
        Me.TabPage3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabPage3.Controls.Add(Me.P_Mode03)
        Me.TabPage3.ImageIndex = 2
        Me.TabPage3.Location = New System.Drawing.Point(4, 58)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(632, 487)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "ミラーモード(I)"
        '
        'P_Mode03
        '
        Me.P_Mode03.Controls.Add(Me.GB_Mode03_02)
        Me.P_Mode03.Controls.Add(Me.GB_Mode03_01)
        Me.P_Mode03.Location = New System.Drawing.Point(6, 4)
        Me.P_Mode03.Name = "P_Mode03"
        Me.P_Mode03.Size = New System.Drawing.Size(621, 476)
        Me.P_Mode03.TabIndex = 7
        '
        'GB_Mode03_02
        '
        Me.GB_Mode03_02.Controls.Add(Me.Chk_Mode03_03)
        Me.GB_Mode03_02.Controls.Add(Me.LB_Mode03_02_2)
        Me.GB_Mode03_02.Controls.Add(Me.NUD_Mode03_02_2)
        Me.GB_Mode03_02.Controls.Add(Me.Cmb_Mode03_02_1)
        Me.GB_Mode03_02.Controls.Add(Me.LB_Mode03_02_1)
        Me.GB_Mode03_02.Controls.Add(Me.Chk_Mode03_02)
        Me.GB_Mode03_02.Controls.Add(Me.Btn_Mode03_02_Reference)
        Me.GB_Mode03_02.Controls.Add(Me.Btn_Mode03_02_Open)
        Me.GB_Mode03_02.Controls.Add(Me.Txt_Mode03_02)
        Me.GB_Mode03_02.Controls.Add(Me.LB_Mode03_02)
        Me.GB_Mode03_02.Location = New System.Drawing.Point(2, 97)
        Me.GB_Mode03_02.Name = "GB_Mode03_02"
        Me.GB_Mode03_02.Size = New System.Drawing.Size(617, 172)
        Me.GB_Mode03_02.TabIndex = 1
        Me.GB_Mode03_02.TabStop = False
        Me.GB_Mode03_02.Text = "ミラー先フォルダー"
        '
        'Chk_Mode03_03
        '
        Me.Chk_Mode03_03.AutoSize = True
        Me.Chk_Mode03_03.Location = New System.Drawing.Point(6, 148)
        Me.Chk_Mode03_03.Name = "Chk_Mode03_03"
        Me.Chk_Mode03_03.Size = New System.Drawing.Size(206, 16)
        Me.Chk_Mode03_03.TabIndex = 9
        Me.Chk_Mode03_03.Text = "前回コピーした時の情報を参照する(&J)"
        Me.Chk_Mode03_03.UseVisualStyleBackColor = True
        '
        'LB_Mode03_02_2
        '
        Me.LB_Mode03_02_2.AutoSize = True
        Me.LB_Mode03_02_2.Location = New System.Drawing.Point(209, 121)
        Me.LB_Mode03_02_2.Name = "LB_Mode03_02_2"
        Me.LB_Mode03_02_2.Size = New System.Drawing.Size(17, 12)
        Me.LB_Mode03_02_2.TabIndex = 8
        Me.LB_Mode03_02_2.Text = "日"
        '
        'NUD_Mode03_02_2
        '
        Me.NUD_Mode03_02_2.Location = New System.Drawing.Point(154, 117)
        Me.NUD_Mode03_02_2.Name = "NUD_Mode03_02_2"
        Me.NUD_Mode03_02_2.Size = New System.Drawing.Size(49, 19)
        Me.NUD_Mode03_02_2.TabIndex = 7
        Me.NUD_Mode03_02_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Cmb_Mode03_02_1
        '
        Me.Cmb_Mode03_02_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Mode03_02_1.FormattingEnabled = True
        Me.Cmb_Mode03_02_1.Location = New System.Drawing.Point(154, 91)
        Me.Cmb_Mode03_02_1.Name = "Cmb_Mode03_02_1"
        Me.Cmb_Mode03_02_1.Size = New System.Drawing.Size(226, 20)
        Me.Cmb_Mode03_02_1.TabIndex = 6
        '
        'LB_Mode03_02_1
        '
        Me.LB_Mode03_02_1.AutoSize = True
        Me.LB_Mode03_02_1.Location = New System.Drawing.Point(34, 94)
        Me.LB_Mode03_02_1.Name = "LB_Mode03_02_1"
        Me.LB_Mode03_02_1.Size = New System.Drawing.Size(114, 12)
        Me.LB_Mode03_02_1.TabIndex = 5
        Me.LB_Mode03_02_1.Text = "ファイルを残す期間(&L)："
        '
        'Chk_Mode03_02
        '
        Me.Chk_Mode03_02.AutoSize = True
        Me.Chk_Mode03_02.Location = New System.Drawing.Point(10, 69)
        Me.Chk_Mode03_02.Name = "Chk_Mode03_02"
        Me.Chk_Mode03_02.Size = New System.Drawing.Size(181, 16)
        Me.Chk_Mode03_02.TabIndex = 4
        Me.Chk_Mode03_02.Text = "削除フォルダー、ファイルを残す(&E)"
        Me.Chk_Mode03_02.UseVisualStyleBackColor = True
        '
        'Btn_Mode03_02_Reference
        '
        Me.Btn_Mode03_02_Reference.Location = New System.Drawing.Point(567, 18)
        Me.Btn_Mode03_02_Reference.Name = "Btn_Mode03_02_Reference"
        Me.Btn_Mode03_02_Reference.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Mode03_02_Reference.TabIndex = 3
        Me.Btn_Mode03_02_Reference.Text = "参照"
        Me.Btn_Mode03_02_Reference.UseVisualStyleBackColor = True
        '
        'Btn_Mode03_02_Open
        '
        Me.Btn_Mode03_02_Open.Location = New System.Drawing.Point(517, 18)
        Me.Btn_Mode03_02_Open.Name = "Btn_Mode03_02_Open"
        Me.Btn_Mode03_02_Open.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Mode03_02_Open.TabIndex = 2
        Me.Btn_Mode03_02_Open.Text = "開く"
        Me.Btn_Mode03_02_Open.UseVisualStyleBackColor = True
        '
        'Txt_Mode03_02
        '
        Me.Txt_Mode03_02.Location = New System.Drawing.Point(6, 41)
        Me.Txt_Mode03_02.Name = "Txt_Mode03_02"
        Me.Txt_Mode03_02.Size = New System.Drawing.Size(607, 19)
        Me.Txt_Mode03_02.TabIndex = 1
        '
        'LB_Mode03_02
        '
        Me.LB_Mode03_02.AutoSize = True
        Me.LB_Mode03_02.Location = New System.Drawing.Point(8, 26)
        Me.LB_Mode03_02.Name = "LB_Mode03_02"
        Me.LB_Mode03_02.Size = New System.Drawing.Size(91, 12)
        Me.LB_Mode03_02.TabIndex = 0
        Me.LB_Mode03_02.Text = "ミラーフォルダー(&U)"
        '
        'GB_Mode03_01
        '
        Me.GB_Mode03_01.Controls.Add(Me.Chk_Mode03_01)
        Me.GB_Mode03_01.Controls.Add(Me.Btn_Mode03_01_Reference)
        Me.GB_Mode03_01.Controls.Add(Me.Btn_Mode03_01_Open)
        Me.GB_Mode03_01.Controls.Add(Me.Txt_Mode03_01)
        Me.GB_Mode03_01.Controls.Add(Me.LB_Mode03_01)
        Me.GB_Mode03_01.Location = New System.Drawing.Point(2, 3)
        Me.GB_Mode03_01.Name = "GB_Mode03_01"
        Me.GB_Mode03_01.Size = New System.Drawing.Size(617, 88)
        Me.GB_Mode03_01.TabIndex = 0
        Me.GB_Mode03_01.TabStop = False
        Me.GB_Mode03_01.Text = "ミラー元フォルダー"
        '
        'Chk_Mode03_01
        '
        Me.Chk_Mode03_01.AutoSize = True
        Me.Chk_Mode03_01.Location = New System.Drawing.Point(12, 65)
        Me.Chk_Mode03_01.Name = "Chk_Mode03_01"
        Me.Chk_Mode03_01.Size = New System.Drawing.Size(137, 16)
        Me.Chk_Mode03_01.TabIndex = 4
        Me.Chk_Mode03_01.Text = "サブフォルダーも対象(&Q)"
        Me.Chk_Mode03_01.UseVisualStyleBackColor = True
        '
        'Btn_Mode03_01_Reference
        '
        Me.Btn_Mode03_01_Reference.Location = New System.Drawing.Point(567, 16)
        Me.Btn_Mode03_01_Reference.Name = "Btn_Mode03_01_Reference"
        Me.Btn_Mode03_01_Reference.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Mode03_01_Reference.TabIndex = 3
        Me.Btn_Mode03_01_Reference.Text = "参照"
        Me.Btn_Mode03_01_Reference.UseVisualStyleBackColor = True
        '
        'Btn_Mode03_01_Open
        '
        Me.Btn_Mode03_01_Open.Location = New System.Drawing.Point(517, 16)
        Me.Btn_Mode03_01_Open.Name = "Btn_Mode03_01_Open"
        Me.Btn_Mode03_01_Open.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Mode03_01_Open.TabIndex = 2
        Me.Btn_Mode03_01_Open.Text = "開く"
        Me.Btn_Mode03_01_Open.UseVisualStyleBackColor = True
        '
        'Txt_Mode03_01
        '
        Me.Txt_Mode03_01.Location = New System.Drawing.Point(8, 40)
        Me.Txt_Mode03_01.Name = "Txt_Mode03_01"
        Me.Txt_Mode03_01.Size = New System.Drawing.Size(605, 19)
        Me.Txt_Mode03_01.TabIndex = 1
        '
        'LB_Mode03_01
        '
        Me.LB_Mode03_01.AutoSize = True
        Me.LB_Mode03_01.Location = New System.Drawing.Point(8, 25)
        Me.LB_Mode03_01.Name = "LB_Mode03_01"
        Me.LB_Mode03_01.Size = New System.Drawing.Size(66, 12)
        Me.LB_Mode03_01.TabIndex = 0
        Me.LB_Mode03_01.Text = "フォルダー(&R)"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Folder48-2.ico")
        Me.ImageList1.Images.SetKeyName(1, "CopyMode-2.ico")
        Me.ImageList1.Images.SetKeyName(2, "Mirror-2.ico")
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.File_ToolStripMenuItem, Me.Mode_ToolStripMenuItem, Me.Tool_ToolStripMenuItem1, Me.ToolStripMenuItem1})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(639, 24)
        Me.MenuStrip.TabIndex = 7
        Me.MenuStrip.Text = "MenuStrip1"
        '
        'File_ToolStripMenuItem
        '
        Me.File_ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.File_TSMI_Read, Me.File_TSMI_Write, Me.ToolStripSeparator3, Me.BAT_File_TSMI, Me.ToolStripSeparator5, Me.File_TSMI_Run, Me.ToolStripSeparator4, Me.End_ToolStripMenuItem})
        Me.File_ToolStripMenuItem.Name = "File_ToolStripMenuItem"
        Me.File_ToolStripMenuItem.Size = New System.Drawing.Size(67, 20)
        Me.File_ToolStripMenuItem.Text = "ファイル(&F)"
        '
        'File_TSMI_Read
        '
        Me.File_TSMI_Read.Image = CType(resources.GetObject("File_TSMI_Read.Image"), System.Drawing.Image)
        Me.File_TSMI_Read.ImageTransparentColor = System.Drawing.Color.Black
        Me.File_TSMI_Read.Name = "File_TSMI_Read"
        Me.File_TSMI_Read.Size = New System.Drawing.Size(192, 22)
        Me.File_TSMI_Read.Text = "設定ファイルの読込(&R)"
        '
        'File_TSMI_Write
        '
        Me.File_TSMI_Write.Image = CType(resources.GetObject("File_TSMI_Write.Image"), System.Drawing.Image)
        Me.File_TSMI_Write.ImageTransparentColor = System.Drawing.Color.Black
        Me.File_TSMI_Write.Name = "File_TSMI_Write"
        Me.File_TSMI_Write.Size = New System.Drawing.Size(192, 22)
        Me.File_TSMI_Write.Text = "設定ファイルの保存(&W)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(189, 6)
        '
        'BAT_File_TSMI
        '
        Me.BAT_File_TSMI.Image = My.Resources.Resources.FILE020C1
        Me.BAT_File_TSMI.Name = "BAT_File_TSMI"
        Me.BAT_File_TSMI.Size = New System.Drawing.Size(192, 22)
        Me.BAT_File_TSMI.Text = "バッチファイルの作成(&C)"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(189, 6)
        '
        'File_TSMI_Run
        '
        Me.File_TSMI_Run.Name = "File_TSMI_Run"
        Me.File_TSMI_Run.Size = New System.Drawing.Size(192, 22)
        Me.File_TSMI_Run.Text = "コピー開始(&B)"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(189, 6)
        '
        'End_ToolStripMenuItem
        '
        Me.End_ToolStripMenuItem.Name = "End_ToolStripMenuItem"
        Me.End_ToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.End_ToolStripMenuItem.Text = "アプリケーションの終了(&X)"
        '
        'Mode_ToolStripMenuItem
        '
        Me.Mode_ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Mode_D_ToolStripMenuItem, Me.Mode_C_ToolStripMenuItem, Me.Mode_M_ToolStripMenuItem})
        Me.Mode_ToolStripMenuItem.Name = "Mode_ToolStripMenuItem"
        Me.Mode_ToolStripMenuItem.Size = New System.Drawing.Size(63, 20)
        Me.Mode_ToolStripMenuItem.Text = "モード(&M)"
        '
        'Mode_D_ToolStripMenuItem
        '
        Me.Mode_D_ToolStripMenuItem.Name = "Mode_D_ToolStripMenuItem"
        Me.Mode_D_ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.Mode_D_ToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.Mode_D_ToolStripMenuItem.Text = "差分モード(&D)"
        '
        'Mode_C_ToolStripMenuItem
        '
        Me.Mode_C_ToolStripMenuItem.Name = "Mode_C_ToolStripMenuItem"
        Me.Mode_C_ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.Mode_C_ToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.Mode_C_ToolStripMenuItem.Text = "コピーモード(&C)"
        '
        'Mode_M_ToolStripMenuItem
        '
        Me.Mode_M_ToolStripMenuItem.Name = "Mode_M_ToolStripMenuItem"
        Me.Mode_M_ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.Mode_M_ToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.Mode_M_ToolStripMenuItem.Text = "ミラーモード(&I)"
        '
        'Tool_ToolStripMenuItem1
        '
        Me.Tool_ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Option_ToolStripMenuItem, Me.ToolStripSeparator1, Me.Option_D_ToolStripMenuItem, Me.Option_C_ToolStripMenuItem, Me.Option_M_ToolStripMenuItem, Me.ToolStripSeparator2, Me.Account_D_ToolStripMenuItem, Me.Account_C_ToolStripMenuItem, Me.Account_M_ToolStripMenuItem})
        Me.Tool_ToolStripMenuItem1.Name = "Tool_ToolStripMenuItem1"
        Me.Tool_ToolStripMenuItem1.Size = New System.Drawing.Size(60, 20)
        Me.Tool_ToolStripMenuItem1.Text = "ツール(&T)"
        '
        'Option_ToolStripMenuItem
        '
        Me.Option_ToolStripMenuItem.Name = "Option_ToolStripMenuItem"
        Me.Option_ToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.Option_ToolStripMenuItem.Text = "オプション(&O)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(216, 6)
        '
        'Option_D_ToolStripMenuItem
        '
        Me.Option_D_ToolStripMenuItem.Name = "Option_D_ToolStripMenuItem"
        Me.Option_D_ToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.Option_D_ToolStripMenuItem.Text = "差分モード　オプション(&D)"
        '
        'Option_C_ToolStripMenuItem
        '
        Me.Option_C_ToolStripMenuItem.Name = "Option_C_ToolStripMenuItem"
        Me.Option_C_ToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.Option_C_ToolStripMenuItem.Text = "コピーモード　オプション(&C)"
        '
        'Option_M_ToolStripMenuItem
        '
        Me.Option_M_ToolStripMenuItem.Name = "Option_M_ToolStripMenuItem"
        Me.Option_M_ToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.Option_M_ToolStripMenuItem.Text = "ミラーモード　オプション(&M)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(216, 6)
        '
        'Account_D_ToolStripMenuItem
        '
        Me.Account_D_ToolStripMenuItem.Name = "Account_D_ToolStripMenuItem"
        Me.Account_D_ToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.Account_D_ToolStripMenuItem.Text = "差分モード　アカウント設定(&E)"
        '
        'Account_C_ToolStripMenuItem
        '
        Me.Account_C_ToolStripMenuItem.Name = "Account_C_ToolStripMenuItem"
        Me.Account_C_ToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.Account_C_ToolStripMenuItem.Text = "コピーモード　アカウント設定(&P)"
        '
        'Account_M_ToolStripMenuItem
        '
        Me.Account_M_ToolStripMenuItem.Name = "Account_M_ToolStripMenuItem"
        Me.Account_M_ToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.Account_M_ToolStripMenuItem.Text = "ミラーモード　アカウント設定(&A)"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HELP_ContentsToolStripMenuItem, Me.ToolStripSeparator9, Me.HPToolStripMenuItem, Me.ToolStripSeparator8, Me.ToolStripMenuItem2})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(65, 20)
        Me.ToolStripMenuItem1.Text = "ヘルプ(&H)"
        '
        'HELP_ContentsToolStripMenuItem
        '
        Me.HELP_ContentsToolStripMenuItem.Name = "HELP_ContentsToolStripMenuItem"
        Me.HELP_ContentsToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F1), System.Windows.Forms.Keys)
        Me.HELP_ContentsToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.HELP_ContentsToolStripMenuItem.Text = "ヘルプ(&H)"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(238, 6)
        '
        'HPToolStripMenuItem
        '
        Me.HPToolStripMenuItem.Image = CType(resources.GetObject("HPToolStripMenuItem.Image"), System.Drawing.Image)
        Me.HPToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.HPToolStripMenuItem.Name = "HPToolStripMenuItem"
        Me.HPToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.HPToolStripMenuItem.Text = "サンプル工房のホームページ(&N)"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(238, 6)
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(241, 22)
        Me.ToolStripMenuItem2.Text = "バージョン情報(&A)..."
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(639, 585)
        Me.Controls.Add(Me.MenuStrip)
        Me.Controls.Add(Me.Btn_Copy)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "差分ファイルコピーツール9"
        Me.P_Mode01.ResumeLayout(False)
        Me.GB_Mode01_03.ResumeLayout(False)
        Me.GB_Mode01_03.PerformLayout()
        Me.GB_Mode01_02.ResumeLayout(False)
        Me.GB_Mode01_02.PerformLayout()
        Me.P_Mode01_02_02.ResumeLayout(False)
        Me.P_Mode01_02_02.PerformLayout()
        Me.P_Mode01_02_01.ResumeLayout(False)
        Me.P_Mode01_02_01.PerformLayout()
        Me.P_Mode01_02_01_01.ResumeLayout(False)
        Me.P_Mode01_02_01_01.PerformLayout()
        Me.GB_Mode01_01.ResumeLayout(False)
        Me.GB_Mode01_01.PerformLayout()
        Me.P_Mode01_01.ResumeLayout(False)
        Me.P_Mode01_01.PerformLayout()
        Me.P_Mode02.ResumeLayout(False)
        Me.P_Mode02_02.ResumeLayout(False)
        Me.GB_Mode02_02_02.ResumeLayout(False)
        Me.GB_Mode02_02_02.PerformLayout()
        Me.GB_Mode02_02_01.ResumeLayout(False)
        Me.GB_Mode02_02_01.PerformLayout()
        Me.P_Mode02_01.ResumeLayout(False)
        Me.GB_Mode02_01_02.ResumeLayout(False)
        Me.GB_Mode02_01_02.PerformLayout()
        Me.GB_Mode02_01_01.ResumeLayout(False)
        Me.GB_Mode02_01_01.PerformLayout()
        Me.GB_Mode02.ResumeLayout(False)
        Me.GB_Mode02.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.P_Mode03.ResumeLayout(False)
        Me.GB_Mode03_02.ResumeLayout(False)
        Me.GB_Mode03_02.PerformLayout()
        CType(Me.NUD_Mode03_02_2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GB_Mode03_01.ResumeLayout(False)
        Me.GB_Mode03_01.PerformLayout()
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
