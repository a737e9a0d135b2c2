Option Strict On
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dialog_Bat_Wizard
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
        Me.Btn_Return = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Lbl_01_03 = New System.Windows.Forms.Label()
        Me.Lbl_01_02 = New System.Windows.Forms.Label()
        Me.Lbl_01_01 = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Lbl_06 = New System.Windows.Forms.Label()
        Me.RB_06_03 = New System.Windows.Forms.RadioButton()
        Me.Btn_06 = New System.Windows.Forms.Button()
        Me.Txt_06_01 = New System.Windows.Forms.TextBox()
        Me.RB_06_02 = New System.Windows.Forms.RadioButton()
        Me.Lbl_06_01 = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.GB07 = New System.Windows.Forms.GroupBox()
        Me.Btn_07_M = New System.Windows.Forms.Button()
        Me.Btn_07_C = New System.Windows.Forms.Button()
        Me.Btn_07_D = New System.Windows.Forms.Button()
        Me.Btn_07_O = New System.Windows.Forms.Button()
        Me.Lbl_07 = New System.Windows.Forms.Label()
        Me.Btn_07 = New System.Windows.Forms.Button()
        Me.Txt_07_01 = New System.Windows.Forms.TextBox()
        Me.Lbl_07_02 = New System.Windows.Forms.Label()
        Me.Lbl_07_01 = New System.Windows.Forms.Label()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Lbl_08 = New System.Windows.Forms.Label()
        Me.Chk_08_01 = New System.Windows.Forms.CheckBox()
        Me.GB_08 = New System.Windows.Forms.GroupBox()
        Me.Txt_08_02 = New System.Windows.Forms.TextBox()
        Me.RB_08_02 = New System.Windows.Forms.RadioButton()
        Me.Btn_08 = New System.Windows.Forms.Button()
        Me.RB_08_01 = New System.Windows.Forms.RadioButton()
        Me.Txt_08_01 = New System.Windows.Forms.TextBox()
        Me.Lbl_08_02 = New System.Windows.Forms.Label()
        Me.Lbl_08_01 = New System.Windows.Forms.Label()
        Me.Panel_Pic = New System.Windows.Forms.Panel()
        Me.Panel_Pic1 = New System.Windows.Forms.Panel()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.Chk_09_01 = New System.Windows.Forms.CheckBox()
        Me.Lbl_09 = New System.Windows.Forms.Label()
        Me.Panel9_1 = New System.Windows.Forms.Panel()
        Me.Lbl_9_07 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Lbl_9_06 = New System.Windows.Forms.Label()
        Me.Lbl_09_06 = New System.Windows.Forms.Label()
        Me.Lbl_9_02 = New System.Windows.Forms.Label()
        Me.Lbl_09_02 = New System.Windows.Forms.Label()
        Me.Lbl_9_01 = New System.Windows.Forms.Label()
        Me.Lbl_09_01 = New System.Windows.Forms.Label()
        Me.Lbl_09_00 = New System.Windows.Forms.Label()
        Me.Chk_08_02 = New System.Windows.Forms.CheckBox()
        Me.Lbl_9_08 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.GB07.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.GB_08.SuspendLayout()
        Me.Panel_Pic.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.Panel9_1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 88.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 96.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.71429!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 89.28571!))
        Me.TableLayoutPanel1.Controls.Add(Me.Btn_Return, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(141, 272)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(268, 27)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Btn_Return
        '
        Me.Btn_Return.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Btn_Return.Enabled = False
        Me.Btn_Return.Location = New System.Drawing.Point(4, 3)
        Me.Btn_Return.Name = "Btn_Return"
        Me.Btn_Return.Size = New System.Drawing.Size(80, 21)
        Me.Btn_Return.TabIndex = 2
        Me.Btn_Return.Text = "< 戻る(&B)"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(197, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 21)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "キャンセル"
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(96, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(80, 21)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "次へ (&N) >"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.Lbl_01_03)
        Me.Panel1.Controls.Add(Me.Lbl_01_02)
        Me.Panel1.Controls.Add(Me.Lbl_01_01)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(420, 264)
        Me.Panel1.TabIndex = 1
        '
        'Lbl_01_03
        '
        Me.Lbl_01_03.AutoSize = True
        Me.Lbl_01_03.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_01_03.Location = New System.Drawing.Point(12, 240)
        Me.Lbl_01_03.Name = "Lbl_01_03"
        Me.Lbl_01_03.Size = New System.Drawing.Size(225, 13)
        Me.Lbl_01_03.TabIndex = 2
        Me.Lbl_01_03.Text = "続行するには、[次へ]をクリックしてください。"
        '
        'Lbl_01_02
        '
        Me.Lbl_01_02.AutoSize = True
        Me.Lbl_01_02.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_01_02.Location = New System.Drawing.Point(12, 84)
        Me.Lbl_01_02.Name = "Lbl_01_02"
        Me.Lbl_01_02.Size = New System.Drawing.Size(353, 13)
        Me.Lbl_01_02.TabIndex = 1
        Me.Lbl_01_02.Text = "このウィザードで、コマンドライン実行用のバッチファイルの作成します。"
        '
        'Lbl_01_01
        '
        Me.Lbl_01_01.AutoSize = True
        Me.Lbl_01_01.BackColor = System.Drawing.Color.White
        Me.Lbl_01_01.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_01_01.Location = New System.Drawing.Point(8, 8)
        Me.Lbl_01_01.Name = "Lbl_01_01"
        Me.Lbl_01_01.Size = New System.Drawing.Size(227, 21)
        Me.Lbl_01_01.TabIndex = 0
        Me.Lbl_01_01.Text = "バッチファイル作成の開始"
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.Lbl_06)
        Me.Panel6.Controls.Add(Me.RB_06_03)
        Me.Panel6.Controls.Add(Me.Btn_06)
        Me.Panel6.Controls.Add(Me.Txt_06_01)
        Me.Panel6.Controls.Add(Me.RB_06_02)
        Me.Panel6.Controls.Add(Me.Lbl_06_01)
        Me.Panel6.Location = New System.Drawing.Point(456, 90)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(408, 37)
        Me.Panel6.TabIndex = 6
        '
        'Lbl_06
        '
        Me.Lbl_06.AutoSize = True
        Me.Lbl_06.BackColor = System.Drawing.Color.White
        Me.Lbl_06.Location = New System.Drawing.Point(12, 36)
        Me.Lbl_06.Name = "Lbl_06"
        Me.Lbl_06.Size = New System.Drawing.Size(298, 12)
        Me.Lbl_06.TabIndex = 12
        Me.Lbl_06.Text = "ここでは、コピー時に使用する各オプションの設定を選択します。"
        '
        'RB_06_03
        '
        Me.RB_06_03.AutoSize = True
        Me.RB_06_03.Checked = True
        Me.RB_06_03.Location = New System.Drawing.Point(12, 84)
        Me.RB_06_03.Name = "RB_06_03"
        Me.RB_06_03.Size = New System.Drawing.Size(139, 16)
        Me.RB_06_03.TabIndex = 11
        Me.RB_06_03.TabStop = True
        Me.RB_06_03.Text = "現在の設定内容で変換"
        Me.RB_06_03.UseVisualStyleBackColor = True
        '
        'Btn_06
        '
        Me.Btn_06.Enabled = False
        Me.Btn_06.Location = New System.Drawing.Point(348, 104)
        Me.Btn_06.Name = "Btn_06"
        Me.Btn_06.Size = New System.Drawing.Size(52, 21)
        Me.Btn_06.TabIndex = 10
        Me.Btn_06.Text = "選択"
        Me.Btn_06.UseVisualStyleBackColor = True
        '
        'Txt_06_01
        '
        Me.Txt_06_01.Enabled = False
        Me.Txt_06_01.Location = New System.Drawing.Point(32, 126)
        Me.Txt_06_01.Multiline = True
        Me.Txt_06_01.Name = "Txt_06_01"
        Me.Txt_06_01.Size = New System.Drawing.Size(368, 132)
        Me.Txt_06_01.TabIndex = 9
        '
        'RB_06_02
        '
        Me.RB_06_02.AutoSize = True
        Me.RB_06_02.Location = New System.Drawing.Point(12, 108)
        Me.RB_06_02.Name = "RB_06_02"
        Me.RB_06_02.Size = New System.Drawing.Size(114, 16)
        Me.RB_06_02.TabIndex = 8
        Me.RB_06_02.Text = "設定ファイルを指定"
        Me.RB_06_02.UseVisualStyleBackColor = True
        '
        'Lbl_06_01
        '
        Me.Lbl_06_01.AutoSize = True
        Me.Lbl_06_01.BackColor = System.Drawing.Color.White
        Me.Lbl_06_01.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_06_01.Location = New System.Drawing.Point(8, 8)
        Me.Lbl_06_01.Name = "Lbl_06_01"
        Me.Lbl_06_01.Size = New System.Drawing.Size(178, 21)
        Me.Lbl_06_01.TabIndex = 0
        Me.Lbl_06_01.Text = "設定ファイルの指定"
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.GB07)
        Me.Panel7.Controls.Add(Me.Lbl_07)
        Me.Panel7.Controls.Add(Me.Btn_07)
        Me.Panel7.Controls.Add(Me.Txt_07_01)
        Me.Panel7.Controls.Add(Me.Lbl_07_02)
        Me.Panel7.Controls.Add(Me.Lbl_07_01)
        Me.Panel7.Location = New System.Drawing.Point(447, 152)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(408, 71)
        Me.Panel7.TabIndex = 7
        '
        'GB07
        '
        Me.GB07.Controls.Add(Me.Btn_07_M)
        Me.GB07.Controls.Add(Me.Btn_07_C)
        Me.GB07.Controls.Add(Me.Btn_07_D)
        Me.GB07.Controls.Add(Me.Btn_07_O)
        Me.GB07.Location = New System.Drawing.Point(320, 100)
        Me.GB07.Name = "GB07"
        Me.GB07.Size = New System.Drawing.Size(80, 128)
        Me.GB07.TabIndex = 4
        Me.GB07.TabStop = False
        Me.GB07.Text = "オプション"
        '
        'Btn_07_M
        '
        Me.Btn_07_M.Location = New System.Drawing.Point(4, 100)
        Me.Btn_07_M.Name = "Btn_07_M"
        Me.Btn_07_M.Size = New System.Drawing.Size(72, 24)
        Me.Btn_07_M.TabIndex = 8
        Me.Btn_07_M.Text = "ミラーモード"
        Me.Btn_07_M.UseVisualStyleBackColor = True
        '
        'Btn_07_C
        '
        Me.Btn_07_C.Location = New System.Drawing.Point(4, 72)
        Me.Btn_07_C.Name = "Btn_07_C"
        Me.Btn_07_C.Size = New System.Drawing.Size(72, 24)
        Me.Btn_07_C.TabIndex = 7
        Me.Btn_07_C.Text = "コピーモード"
        Me.Btn_07_C.UseVisualStyleBackColor = True
        '
        'Btn_07_D
        '
        Me.Btn_07_D.Location = New System.Drawing.Point(4, 44)
        Me.Btn_07_D.Name = "Btn_07_D"
        Me.Btn_07_D.Size = New System.Drawing.Size(72, 24)
        Me.Btn_07_D.TabIndex = 6
        Me.Btn_07_D.Text = "差分モード"
        Me.Btn_07_D.UseVisualStyleBackColor = True
        '
        'Btn_07_O
        '
        Me.Btn_07_O.Location = New System.Drawing.Point(4, 16)
        Me.Btn_07_O.Name = "Btn_07_O"
        Me.Btn_07_O.Size = New System.Drawing.Size(72, 24)
        Me.Btn_07_O.TabIndex = 5
        Me.Btn_07_O.Text = "オプション"
        Me.Btn_07_O.UseVisualStyleBackColor = True
        '
        'Lbl_07
        '
        Me.Lbl_07.AutoSize = True
        Me.Lbl_07.BackColor = System.Drawing.Color.White
        Me.Lbl_07.Location = New System.Drawing.Point(12, 36)
        Me.Lbl_07.Name = "Lbl_07"
        Me.Lbl_07.Size = New System.Drawing.Size(313, 12)
        Me.Lbl_07.TabIndex = 8
        Me.Lbl_07.Text = "現在、設定している各オプション情報を設定ファイルに保存します。"
        '
        'Btn_07
        '
        Me.Btn_07.Location = New System.Drawing.Point(260, 76)
        Me.Btn_07.Name = "Btn_07"
        Me.Btn_07.Size = New System.Drawing.Size(52, 21)
        Me.Btn_07.TabIndex = 3
        Me.Btn_07.Text = "保存"
        Me.Btn_07.UseVisualStyleBackColor = True
        '
        'Txt_07_01
        '
        Me.Txt_07_01.Location = New System.Drawing.Point(12, 102)
        Me.Txt_07_01.Multiline = True
        Me.Txt_07_01.Name = "Txt_07_01"
        Me.Txt_07_01.Size = New System.Drawing.Size(300, 154)
        Me.Txt_07_01.TabIndex = 2
        '
        'Lbl_07_02
        '
        Me.Lbl_07_02.AutoSize = True
        Me.Lbl_07_02.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_07_02.Location = New System.Drawing.Point(12, 84)
        Me.Lbl_07_02.Name = "Lbl_07_02"
        Me.Lbl_07_02.Size = New System.Drawing.Size(70, 13)
        Me.Lbl_07_02.TabIndex = 1
        Me.Lbl_07_02.Text = "設定ファイル"
        '
        'Lbl_07_01
        '
        Me.Lbl_07_01.AutoSize = True
        Me.Lbl_07_01.BackColor = System.Drawing.Color.White
        Me.Lbl_07_01.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_07_01.Location = New System.Drawing.Point(8, 8)
        Me.Lbl_07_01.Name = "Lbl_07_01"
        Me.Lbl_07_01.Size = New System.Drawing.Size(178, 21)
        Me.Lbl_07_01.TabIndex = 0
        Me.Lbl_07_01.Text = "設定ファイルの保存"
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.Chk_08_02)
        Me.Panel8.Controls.Add(Me.Lbl_08)
        Me.Panel8.Controls.Add(Me.Chk_08_01)
        Me.Panel8.Controls.Add(Me.GB_08)
        Me.Panel8.Controls.Add(Me.Txt_08_01)
        Me.Panel8.Controls.Add(Me.Lbl_08_02)
        Me.Panel8.Controls.Add(Me.Lbl_08_01)
        Me.Panel8.Location = New System.Drawing.Point(432, 292)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(408, 42)
        Me.Panel8.TabIndex = 8
        '
        'Lbl_08
        '
        Me.Lbl_08.AutoSize = True
        Me.Lbl_08.BackColor = System.Drawing.Color.White
        Me.Lbl_08.Location = New System.Drawing.Point(12, 36)
        Me.Lbl_08.Name = "Lbl_08"
        Me.Lbl_08.Size = New System.Drawing.Size(344, 24)
        Me.Lbl_08.TabIndex = 8
        Me.Lbl_08.Text = "ここでは、作成するバッチファイルのファイル名、作成フォルダーを選択します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "バッチファ" & _
            "イル起動時にプログラムの画面サイズの指定も行います。"
        '
        'Chk_08_01
        '
        Me.Chk_08_01.AutoSize = True
        Me.Chk_08_01.Location = New System.Drawing.Point(12, 228)
        Me.Chk_08_01.Name = "Chk_08_01"
        Me.Chk_08_01.Size = New System.Drawing.Size(202, 16)
        Me.Chk_08_01.TabIndex = 6
        Me.Chk_08_01.Text = "プログラムの画面は最小化で起動する"
        Me.Chk_08_01.UseVisualStyleBackColor = True
        '
        'GB_08
        '
        Me.GB_08.Controls.Add(Me.Txt_08_02)
        Me.GB_08.Controls.Add(Me.RB_08_02)
        Me.GB_08.Controls.Add(Me.Btn_08)
        Me.GB_08.Controls.Add(Me.RB_08_01)
        Me.GB_08.Location = New System.Drawing.Point(12, 128)
        Me.GB_08.Name = "GB_08"
        Me.GB_08.Size = New System.Drawing.Size(388, 92)
        Me.GB_08.TabIndex = 5
        Me.GB_08.TabStop = False
        Me.GB_08.Text = "作成フォルダー"
        '
        'Txt_08_02
        '
        Me.Txt_08_02.Location = New System.Drawing.Point(28, 52)
        Me.Txt_08_02.Multiline = True
        Me.Txt_08_02.Name = "Txt_08_02"
        Me.Txt_08_02.Size = New System.Drawing.Size(348, 36)
        Me.Txt_08_02.TabIndex = 6
        '
        'RB_08_02
        '
        Me.RB_08_02.AutoSize = True
        Me.RB_08_02.Location = New System.Drawing.Point(12, 36)
        Me.RB_08_02.Name = "RB_08_02"
        Me.RB_08_02.Size = New System.Drawing.Size(143, 16)
        Me.RB_08_02.TabIndex = 1
        Me.RB_08_02.Text = "指定フォルダーに作成します"
        Me.RB_08_02.UseVisualStyleBackColor = True
        '
        'Btn_08
        '
        Me.Btn_08.Location = New System.Drawing.Point(324, 32)
        Me.Btn_08.Name = "Btn_08"
        Me.Btn_08.Size = New System.Drawing.Size(52, 21)
        Me.Btn_08.TabIndex = 3
        Me.Btn_08.Text = "選択"
        Me.Btn_08.UseVisualStyleBackColor = True
        '
        'RB_08_01
        '
        Me.RB_08_01.AutoSize = True
        Me.RB_08_01.Checked = True
        Me.RB_08_01.Location = New System.Drawing.Point(12, 16)
        Me.RB_08_01.Name = "RB_08_01"
        Me.RB_08_01.Size = New System.Drawing.Size(135, 16)
        Me.RB_08_01.TabIndex = 0
        Me.RB_08_01.TabStop = True
        Me.RB_08_01.Text = "デスクトップに作成します"
        Me.RB_08_01.UseVisualStyleBackColor = True
        '
        'Txt_08_01
        '
        Me.Txt_08_01.Location = New System.Drawing.Point(12, 102)
        Me.Txt_08_01.Name = "Txt_08_01"
        Me.Txt_08_01.Size = New System.Drawing.Size(388, 19)
        Me.Txt_08_01.TabIndex = 2
        Me.Txt_08_01.Text = "DCopy_AutoRun"
        '
        'Lbl_08_02
        '
        Me.Lbl_08_02.AutoSize = True
        Me.Lbl_08_02.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_08_02.Location = New System.Drawing.Point(12, 84)
        Me.Lbl_08_02.Name = "Lbl_08_02"
        Me.Lbl_08_02.Size = New System.Drawing.Size(57, 13)
        Me.Lbl_08_02.TabIndex = 1
        Me.Lbl_08_02.Text = "ファイル名"
        '
        'Lbl_08_01
        '
        Me.Lbl_08_01.AutoSize = True
        Me.Lbl_08_01.BackColor = System.Drawing.Color.White
        Me.Lbl_08_01.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_08_01.Location = New System.Drawing.Point(8, 8)
        Me.Lbl_08_01.Name = "Lbl_08_01"
        Me.Lbl_08_01.Size = New System.Drawing.Size(285, 21)
        Me.Lbl_08_01.TabIndex = 0
        Me.Lbl_08_01.Text = "作成するバッチファイル名の指定"
        '
        'Panel_Pic
        '
        Me.Panel_Pic.BackColor = System.Drawing.Color.White
        Me.Panel_Pic.Controls.Add(Me.Panel_Pic1)
        Me.Panel_Pic.Location = New System.Drawing.Point(944, 160)
        Me.Panel_Pic.Name = "Panel_Pic"
        Me.Panel_Pic.Size = New System.Drawing.Size(100, 72)
        Me.Panel_Pic.TabIndex = 9
        '
        'Panel_Pic1
        '
        Me.Panel_Pic1.BackColor = System.Drawing.Color.Gray
        Me.Panel_Pic1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel_Pic1.Location = New System.Drawing.Point(0, 71)
        Me.Panel_Pic1.Name = "Panel_Pic1"
        Me.Panel_Pic1.Size = New System.Drawing.Size(100, 1)
        Me.Panel_Pic1.TabIndex = 0
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.Chk_09_01)
        Me.Panel9.Controls.Add(Me.Lbl_09)
        Me.Panel9.Controls.Add(Me.Panel9_1)
        Me.Panel9.Controls.Add(Me.Lbl_09_00)
        Me.Panel9.Location = New System.Drawing.Point(0, 328)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(420, 272)
        Me.Panel9.TabIndex = 10
        '
        'Chk_09_01
        '
        Me.Chk_09_01.AutoSize = True
        Me.Chk_09_01.Checked = True
        Me.Chk_09_01.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_09_01.Location = New System.Drawing.Point(12, 236)
        Me.Chk_09_01.Name = "Chk_09_01"
        Me.Chk_09_01.Size = New System.Drawing.Size(312, 16)
        Me.Chk_09_01.TabIndex = 9
        Me.Chk_09_01.Text = "ウィザード終了後に作成したバッチファイルをメモ帳で開きます。"
        Me.Chk_09_01.UseVisualStyleBackColor = True
        '
        'Lbl_09
        '
        Me.Lbl_09.AutoSize = True
        Me.Lbl_09.BackColor = System.Drawing.Color.White
        Me.Lbl_09.Location = New System.Drawing.Point(12, 36)
        Me.Lbl_09.Name = "Lbl_09"
        Me.Lbl_09.Size = New System.Drawing.Size(337, 12)
        Me.Lbl_09.TabIndex = 8
        Me.Lbl_09.Text = "下に示す内容で、バッチファイルを作成する場合は、<完了>を押します。"
        '
        'Panel9_1
        '
        Me.Panel9_1.AutoScroll = True
        Me.Panel9_1.Controls.Add(Me.Lbl_9_08)
        Me.Panel9_1.Controls.Add(Me.Lbl_9_07)
        Me.Panel9_1.Controls.Add(Me.Label3)
        Me.Panel9_1.Controls.Add(Me.Lbl_9_06)
        Me.Panel9_1.Controls.Add(Me.Lbl_09_06)
        Me.Panel9_1.Controls.Add(Me.Lbl_9_02)
        Me.Panel9_1.Controls.Add(Me.Lbl_09_02)
        Me.Panel9_1.Controls.Add(Me.Lbl_9_01)
        Me.Panel9_1.Controls.Add(Me.Lbl_09_01)
        Me.Panel9_1.Location = New System.Drawing.Point(12, 84)
        Me.Panel9_1.Name = "Panel9_1"
        Me.Panel9_1.Size = New System.Drawing.Size(400, 140)
        Me.Panel9_1.TabIndex = 1
        '
        'Lbl_9_07
        '
        Me.Lbl_9_07.AutoSize = True
        Me.Lbl_9_07.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_9_07.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_9_07.Location = New System.Drawing.Point(8, 124)
        Me.Lbl_9_07.Name = "Lbl_9_07"
        Me.Lbl_9_07.Size = New System.Drawing.Size(85, 12)
        Me.Lbl_9_07.TabIndex = 15
        Me.Lbl_9_07.Text = "バッチファイル名"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(3, 114)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(8, 56)
        Me.Label3.TabIndex = 11
        '
        'Lbl_9_06
        '
        Me.Lbl_9_06.AutoSize = True
        Me.Lbl_9_06.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_9_06.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_9_06.Location = New System.Drawing.Point(24, 102)
        Me.Lbl_9_06.Name = "Lbl_9_06"
        Me.Lbl_9_06.Size = New System.Drawing.Size(85, 12)
        Me.Lbl_9_06.TabIndex = 12
        Me.Lbl_9_06.Text = "バッチファイル名"
        '
        'Lbl_09_06
        '
        Me.Lbl_09_06.AutoSize = True
        Me.Lbl_09_06.Location = New System.Drawing.Point(8, 86)
        Me.Lbl_09_06.Name = "Lbl_09_06"
        Me.Lbl_09_06.Size = New System.Drawing.Size(90, 12)
        Me.Lbl_09_06.TabIndex = 10
        Me.Lbl_09_06.Text = "コピー設定ファイル"
        '
        'Lbl_9_02
        '
        Me.Lbl_9_02.AutoSize = True
        Me.Lbl_9_02.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_9_02.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_9_02.Location = New System.Drawing.Point(24, 64)
        Me.Lbl_9_02.Name = "Lbl_9_02"
        Me.Lbl_9_02.Size = New System.Drawing.Size(85, 12)
        Me.Lbl_9_02.TabIndex = 3
        Me.Lbl_9_02.Text = "バッチファイル名"
        '
        'Lbl_09_02
        '
        Me.Lbl_09_02.AutoSize = True
        Me.Lbl_09_02.Location = New System.Drawing.Point(8, 48)
        Me.Lbl_09_02.Name = "Lbl_09_02"
        Me.Lbl_09_02.Size = New System.Drawing.Size(56, 12)
        Me.Lbl_09_02.TabIndex = 2
        Me.Lbl_09_02.Text = "コピー対象"
        '
        'Lbl_9_01
        '
        Me.Lbl_9_01.AutoSize = True
        Me.Lbl_9_01.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_9_01.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_9_01.Location = New System.Drawing.Point(24, 24)
        Me.Lbl_9_01.Name = "Lbl_9_01"
        Me.Lbl_9_01.Size = New System.Drawing.Size(85, 12)
        Me.Lbl_9_01.TabIndex = 1
        Me.Lbl_9_01.Text = "バッチファイル名"
        '
        'Lbl_09_01
        '
        Me.Lbl_09_01.AutoSize = True
        Me.Lbl_09_01.Location = New System.Drawing.Point(8, 8)
        Me.Lbl_09_01.Name = "Lbl_09_01"
        Me.Lbl_09_01.Size = New System.Drawing.Size(77, 12)
        Me.Lbl_09_01.TabIndex = 0
        Me.Lbl_09_01.Text = "バッチファイル名"
        '
        'Lbl_09_00
        '
        Me.Lbl_09_00.AutoSize = True
        Me.Lbl_09_00.BackColor = System.Drawing.Color.White
        Me.Lbl_09_00.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_09_00.Location = New System.Drawing.Point(8, 8)
        Me.Lbl_09_00.Name = "Lbl_09_00"
        Me.Lbl_09_00.Size = New System.Drawing.Size(227, 21)
        Me.Lbl_09_00.TabIndex = 0
        Me.Lbl_09_00.Text = "バッチファイル作成の完了"
        '
        'Chk_08_02
        '
        Me.Chk_08_02.AutoSize = True
        Me.Chk_08_02.Location = New System.Drawing.Point(12, 250)
        Me.Chk_08_02.Name = "Chk_08_02"
        Me.Chk_08_02.Size = New System.Drawing.Size(207, 16)
        Me.Chk_08_02.TabIndex = 9
        Me.Chk_08_02.Text = "起動時のスプラッシュ画面を表示しない"
        Me.Chk_08_02.UseVisualStyleBackColor = True
        '
        'Lbl_9_08
        '
        Me.Lbl_9_08.AutoSize = True
        Me.Lbl_9_08.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_9_08.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_9_08.Location = New System.Drawing.Point(8, 149)
        Me.Lbl_9_08.Name = "Lbl_9_08"
        Me.Lbl_9_08.Size = New System.Drawing.Size(85, 12)
        Me.Lbl_9_08.TabIndex = 16
        Me.Lbl_9_08.Text = "バッチファイル名"
        '
        'Dialog_Bat_Wizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(421, 310)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.Panel9)
        Me.Controls.Add(Me.Panel8)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Panel_Pic)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Dialog_Bat_Wizard"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "バッチファイル作成ウィザード"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.GB07.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.GB_08.ResumeLayout(False)
        Me.GB_08.PerformLayout()
        Me.Panel_Pic.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.Panel9_1.ResumeLayout(False)
        Me.Panel9_1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Btn_Return As System.Windows.Forms.Button
    Friend WithEvents Lbl_01_02 As System.Windows.Forms.Label
    Friend WithEvents Lbl_01_01 As System.Windows.Forms.Label
    Friend WithEvents Lbl_01_03 As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Btn_06 As System.Windows.Forms.Button
    Friend WithEvents Txt_06_01 As System.Windows.Forms.TextBox
    Friend WithEvents RB_06_02 As System.Windows.Forms.RadioButton
    Friend WithEvents Lbl_06_01 As System.Windows.Forms.Label
    Friend WithEvents RB_06_03 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Btn_07 As System.Windows.Forms.Button
    Friend WithEvents Txt_07_01 As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_07_02 As System.Windows.Forms.Label
    Friend WithEvents Lbl_07_01 As System.Windows.Forms.Label
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Btn_08 As System.Windows.Forms.Button
    Friend WithEvents Txt_08_01 As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_08_02 As System.Windows.Forms.Label
    Friend WithEvents Lbl_08_01 As System.Windows.Forms.Label
    Friend WithEvents GB_08 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_08_02 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_08_01 As System.Windows.Forms.RadioButton
    Friend WithEvents Txt_08_02 As System.Windows.Forms.TextBox
    Friend WithEvents Panel_Pic As System.Windows.Forms.Panel
    Friend WithEvents Panel_Pic1 As System.Windows.Forms.Panel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Lbl_09_00 As System.Windows.Forms.Label
    Friend WithEvents Panel9_1 As System.Windows.Forms.Panel
    Friend WithEvents Lbl_09_02 As System.Windows.Forms.Label
    Friend WithEvents Lbl_9_01 As System.Windows.Forms.Label
    Friend WithEvents Lbl_09_01 As System.Windows.Forms.Label
    Friend WithEvents Lbl_9_02 As System.Windows.Forms.Label
    Friend WithEvents Lbl_9_06 As System.Windows.Forms.Label
    Friend WithEvents Lbl_09_06 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Chk_08_01 As System.Windows.Forms.CheckBox
    Friend WithEvents Lbl_9_07 As System.Windows.Forms.Label
    Friend WithEvents Lbl_06 As System.Windows.Forms.Label
    Friend WithEvents Lbl_07 As System.Windows.Forms.Label
    Friend WithEvents Lbl_08 As System.Windows.Forms.Label
    Friend WithEvents Lbl_09 As System.Windows.Forms.Label
    Friend WithEvents Chk_09_01 As System.Windows.Forms.CheckBox
    Friend WithEvents GB07 As System.Windows.Forms.GroupBox
    Friend WithEvents Btn_07_M As System.Windows.Forms.Button
    Friend WithEvents Btn_07_C As System.Windows.Forms.Button
    Friend WithEvents Btn_07_D As System.Windows.Forms.Button
    Friend WithEvents Btn_07_O As System.Windows.Forms.Button
    Friend WithEvents Chk_08_02 As System.Windows.Forms.CheckBox
    Friend WithEvents Lbl_9_08 As System.Windows.Forms.Label
End Class
