<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dialog_Attributes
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
        Me.RB_All = New System.Windows.Forms.RadioButton()
        Me.RB_Select = New System.Windows.Forms.RadioButton()
        Me.P_Select = New System.Windows.Forms.Panel()
        Me.Chk_Archive = New System.Windows.Forms.CheckBox()
        Me.Chk_Compressed = New System.Windows.Forms.CheckBox()
        Me.Chk_Hidden = New System.Windows.Forms.CheckBox()
        Me.Chk_ReadOnly = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.P_Select.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(90, 161)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 27)
        Me.TableLayoutPanel1.TabIndex = 3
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
        'RB_All
        '
        Me.RB_All.AutoSize = True
        Me.RB_All.Location = New System.Drawing.Point(19, 13)
        Me.RB_All.Name = "RB_All"
        Me.RB_All.Size = New System.Drawing.Size(103, 16)
        Me.RB_All.TabIndex = 0
        Me.RB_All.TabStop = True
        Me.RB_All.Text = "全て確認する(&A)"
        Me.RB_All.UseVisualStyleBackColor = True
        '
        'RB_Select
        '
        Me.RB_Select.AutoSize = True
        Me.RB_Select.Location = New System.Drawing.Point(19, 35)
        Me.RB_Select.Name = "RB_Select"
        Me.RB_Select.Size = New System.Drawing.Size(138, 16)
        Me.RB_Select.TabIndex = 1
        Me.RB_Select.TabStop = True
        Me.RB_Select.Text = "確認項目を指定する(&S)"
        Me.RB_Select.UseVisualStyleBackColor = True
        '
        'P_Select
        '
        Me.P_Select.Controls.Add(Me.Chk_Archive)
        Me.P_Select.Controls.Add(Me.Chk_Compressed)
        Me.P_Select.Controls.Add(Me.Chk_Hidden)
        Me.P_Select.Controls.Add(Me.Chk_ReadOnly)
        Me.P_Select.Location = New System.Drawing.Point(36, 57)
        Me.P_Select.Name = "P_Select"
        Me.P_Select.Size = New System.Drawing.Size(197, 92)
        Me.P_Select.TabIndex = 2
        '
        'Chk_Archive
        '
        Me.Chk_Archive.AutoSize = True
        Me.Chk_Archive.Location = New System.Drawing.Point(3, 69)
        Me.Chk_Archive.Name = "Chk_Archive"
        Me.Chk_Archive.Size = New System.Drawing.Size(162, 16)
        Me.Chk_Archive.TabIndex = 3
        Me.Chk_Archive.Text = "アーカイブ属性を確認する(&V)"
        Me.Chk_Archive.UseVisualStyleBackColor = True
        '
        'Chk_Compressed
        '
        Me.Chk_Compressed.AutoSize = True
        Me.Chk_Compressed.Location = New System.Drawing.Point(3, 47)
        Me.Chk_Compressed.Name = "Chk_Compressed"
        Me.Chk_Compressed.Size = New System.Drawing.Size(173, 16)
        Me.Chk_Compressed.TabIndex = 2
        Me.Chk_Compressed.Text = "圧縮ファイル属性を確認する(&P)"
        Me.Chk_Compressed.UseVisualStyleBackColor = True
        '
        'Chk_Hidden
        '
        Me.Chk_Hidden.AutoSize = True
        Me.Chk_Hidden.Location = New System.Drawing.Point(3, 25)
        Me.Chk_Hidden.Name = "Chk_Hidden"
        Me.Chk_Hidden.Size = New System.Drawing.Size(171, 16)
        Me.Chk_Hidden.TabIndex = 1
        Me.Chk_Hidden.Text = "隠しファイル属性を確認する(&H)"
        Me.Chk_Hidden.UseVisualStyleBackColor = True
        '
        'Chk_ReadOnly
        '
        Me.Chk_ReadOnly.AutoSize = True
        Me.Chk_ReadOnly.Location = New System.Drawing.Point(3, 3)
        Me.Chk_ReadOnly.Name = "Chk_ReadOnly"
        Me.Chk_ReadOnly.Size = New System.Drawing.Size(183, 16)
        Me.Chk_ReadOnly.TabIndex = 0
        Me.Chk_ReadOnly.Text = "読み取り専用属性を確認する(&R)"
        Me.Chk_ReadOnly.UseVisualStyleBackColor = True
        '
        'Dialog_Attributes
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(248, 199)
        Me.Controls.Add(Me.P_Select)
        Me.Controls.Add(Me.RB_Select)
        Me.Controls.Add(Me.RB_All)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Dialog_Attributes"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "属性設定"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.P_Select.ResumeLayout(False)
        Me.P_Select.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents RB_All As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Select As System.Windows.Forms.RadioButton
    Friend WithEvents P_Select As System.Windows.Forms.Panel
    Friend WithEvents Chk_ReadOnly As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Archive As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Compressed As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Hidden As System.Windows.Forms.CheckBox
End Class
