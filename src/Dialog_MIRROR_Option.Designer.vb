<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dialog_MIRROR_Option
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.GB_01 = New System.Windows.Forms.GroupBox()
        Me.NUD_01_05 = New System.Windows.Forms.NumericUpDown()
        Me.Lbl_01_05 = New System.Windows.Forms.Label()
        Me.Chk_01_04 = New System.Windows.Forms.CheckBox()
        Me.Txt_01_03 = New System.Windows.Forms.TextBox()
        Me.Lbl_01_03 = New System.Windows.Forms.Label()
        Me.Btn_Mode01_01_01_Reference = New System.Windows.Forms.Button()
        Me.P_01_02_01 = New System.Windows.Forms.Panel()
        Me.Txt_01_02_01_01 = New System.Windows.Forms.TextBox()
        Me.Lbl_01_02_01_01 = New System.Windows.Forms.Label()
        Me.Txt_01_02_01 = New System.Windows.Forms.TextBox()
        Me.RB_01_02 = New System.Windows.Forms.RadioButton()
        Me.RB_01_01 = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GB_01.SuspendLayout()
        CType(Me.NUD_01_05, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.P_01_02_01.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(410, 225)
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
        'GB_01
        '
        Me.GB_01.Controls.Add(Me.NUD_01_05)
        Me.GB_01.Controls.Add(Me.Lbl_01_05)
        Me.GB_01.Controls.Add(Me.Chk_01_04)
        Me.GB_01.Controls.Add(Me.Txt_01_03)
        Me.GB_01.Controls.Add(Me.Lbl_01_03)
        Me.GB_01.Controls.Add(Me.Btn_Mode01_01_01_Reference)
        Me.GB_01.Controls.Add(Me.P_01_02_01)
        Me.GB_01.Controls.Add(Me.RB_01_02)
        Me.GB_01.Controls.Add(Me.RB_01_01)
        Me.GB_01.Location = New System.Drawing.Point(13, 13)
        Me.GB_01.Name = "GB_01"
        Me.GB_01.Size = New System.Drawing.Size(542, 205)
        Me.GB_01.TabIndex = 0
        Me.GB_01.TabStop = False
        Me.GB_01.Text = "情報ファイルの設定"
        '
        'NUD_01_05
        '
        Me.NUD_01_05.Location = New System.Drawing.Point(180, 175)
        Me.NUD_01_05.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NUD_01_05.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUD_01_05.Name = "NUD_01_05"
        Me.NUD_01_05.Size = New System.Drawing.Size(34, 19)
        Me.NUD_01_05.TabIndex = 8
        Me.NUD_01_05.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NUD_01_05.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Lbl_01_05
        '
        Me.Lbl_01_05.AutoSize = True
        Me.Lbl_01_05.Location = New System.Drawing.Point(13, 177)
        Me.Lbl_01_05.Name = "Lbl_01_05"
        Me.Lbl_01_05.Size = New System.Drawing.Size(161, 12)
        Me.Lbl_01_05.TabIndex = 7
        Me.Lbl_01_05.Text = "同時にコピーを行うファイル数(&C)："
        '
        'Chk_01_04
        '
        Me.Chk_01_04.AutoSize = True
        Me.Chk_01_04.Location = New System.Drawing.Point(15, 151)
        Me.Chk_01_04.Name = "Chk_01_04"
        Me.Chk_01_04.Size = New System.Drawing.Size(282, 16)
        Me.Chk_01_04.TabIndex = 6
        Me.Chk_01_04.Text = "コピー先にデータが正常に書き込まれたかを確認する(&F)"
        Me.Chk_01_04.UseVisualStyleBackColor = True
        '
        'Txt_01_03
        '
        Me.Txt_01_03.Location = New System.Drawing.Point(115, 124)
        Me.Txt_01_03.Name = "Txt_01_03"
        Me.Txt_01_03.Size = New System.Drawing.Size(240, 19)
        Me.Txt_01_03.TabIndex = 5
        '
        'Lbl_01_03
        '
        Me.Lbl_01_03.AutoSize = True
        Me.Lbl_01_03.Location = New System.Drawing.Point(13, 127)
        Me.Lbl_01_03.Name = "Lbl_01_03"
        Me.Lbl_01_03.Size = New System.Drawing.Size(92, 12)
        Me.Lbl_01_03.TabIndex = 4
        Me.Lbl_01_03.Text = "情報ファイル名(&I)："
        '
        'Btn_Mode01_01_01_Reference
        '
        Me.Btn_Mode01_01_01_Reference.Location = New System.Drawing.Point(481, 41)
        Me.Btn_Mode01_01_01_Reference.Name = "Btn_Mode01_01_01_Reference"
        Me.Btn_Mode01_01_01_Reference.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Mode01_01_01_Reference.TabIndex = 2
        Me.Btn_Mode01_01_01_Reference.Text = "参照"
        Me.Btn_Mode01_01_01_Reference.UseVisualStyleBackColor = True
        '
        'P_01_02_01
        '
        Me.P_01_02_01.Controls.Add(Me.Txt_01_02_01_01)
        Me.P_01_02_01.Controls.Add(Me.Lbl_01_02_01_01)
        Me.P_01_02_01.Controls.Add(Me.Txt_01_02_01)
        Me.P_01_02_01.Location = New System.Drawing.Point(33, 63)
        Me.P_01_02_01.Name = "P_01_02_01"
        Me.P_01_02_01.Size = New System.Drawing.Size(492, 52)
        Me.P_01_02_01.TabIndex = 3
        '
        'Txt_01_02_01_01
        '
        Me.Txt_01_02_01_01.Location = New System.Drawing.Point(104, 28)
        Me.Txt_01_02_01_01.Name = "Txt_01_02_01_01"
        Me.Txt_01_02_01_01.Size = New System.Drawing.Size(240, 19)
        Me.Txt_01_02_01_01.TabIndex = 2
        '
        'Lbl_01_02_01_01
        '
        Me.Lbl_01_02_01_01.AutoSize = True
        Me.Lbl_01_02_01_01.Location = New System.Drawing.Point(3, 31)
        Me.Lbl_01_02_01_01.Name = "Lbl_01_02_01_01"
        Me.Lbl_01_02_01_01.Size = New System.Drawing.Size(95, 12)
        Me.Lbl_01_02_01_01.TabIndex = 1
        Me.Lbl_01_02_01_01.Text = "管理ファイル名(&L)："
        '
        'Txt_01_02_01
        '
        Me.Txt_01_02_01.Location = New System.Drawing.Point(3, 3)
        Me.Txt_01_02_01.Name = "Txt_01_02_01"
        Me.Txt_01_02_01.Size = New System.Drawing.Size(486, 19)
        Me.Txt_01_02_01.TabIndex = 0
        '
        'RB_01_02
        '
        Me.RB_01_02.AutoSize = True
        Me.RB_01_02.Location = New System.Drawing.Point(15, 40)
        Me.RB_01_02.Name = "RB_01_02"
        Me.RB_01_02.Size = New System.Drawing.Size(159, 16)
        Me.RB_01_02.TabIndex = 1
        Me.RB_01_02.TabStop = True
        Me.RB_01_02.Text = "指定フォルダーに作成する(&S)"
        Me.RB_01_02.UseVisualStyleBackColor = True
        '
        'RB_01_01
        '
        Me.RB_01_01.AutoSize = True
        Me.RB_01_01.Location = New System.Drawing.Point(15, 18)
        Me.RB_01_01.Name = "RB_01_01"
        Me.RB_01_01.Size = New System.Drawing.Size(173, 16)
        Me.RB_01_01.TabIndex = 0
        Me.RB_01_01.TabStop = True
        Me.RB_01_01.Text = "ミラー先フォルダーに作成する(&D)"
        Me.RB_01_01.UseVisualStyleBackColor = True
        '
        'Dialog_MIRROR_Option
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(568, 263)
        Me.Controls.Add(Me.GB_01)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Dialog_MIRROR_Option"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ミラーモードオプション"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GB_01.ResumeLayout(False)
        Me.GB_01.PerformLayout()
        CType(Me.NUD_01_05, System.ComponentModel.ISupportInitialize).EndInit()
        Me.P_01_02_01.ResumeLayout(False)
        Me.P_01_02_01.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents GB_01 As System.Windows.Forms.GroupBox
    Friend WithEvents P_01_02_01 As System.Windows.Forms.Panel
    Friend WithEvents Txt_01_02_01 As System.Windows.Forms.TextBox
    Friend WithEvents RB_01_02 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_01_01 As System.Windows.Forms.RadioButton
    Friend WithEvents Txt_01_03 As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_01_03 As System.Windows.Forms.Label
    Friend WithEvents Btn_Mode01_01_01_Reference As System.Windows.Forms.Button
    Friend WithEvents Txt_01_02_01_01 As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_01_02_01_01 As System.Windows.Forms.Label
    Friend WithEvents Chk_01_04 As System.Windows.Forms.CheckBox
    Friend WithEvents NUD_01_05 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Lbl_01_05 As System.Windows.Forms.Label

End Class
