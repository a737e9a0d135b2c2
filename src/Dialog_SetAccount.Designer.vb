<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dialog_SetAccount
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
        Me.Btn_DeleteAccount = New System.Windows.Forms.Button
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.Lbl_Folder = New System.Windows.Forms.Label
        Me.Txt_Folder = New System.Windows.Forms.TextBox
        Me.Lbl_UserName = New System.Windows.Forms.Label
        Me.Lbl_PW = New System.Windows.Forms.Label
        Me.Lbl_CheckPW = New System.Windows.Forms.Label
        Me.Txt_UserName = New System.Windows.Forms.TextBox
        Me.Txt_PW = New System.Windows.Forms.TextBox
        Me.Txt_CheckPW = New System.Windows.Forms.TextBox
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 31.77966!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 68.22034!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 78.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Btn_DeleteAccount, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 2, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(112, 265)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(311, 27)
        Me.TableLayoutPanel1.TabIndex = 8
        '
        'Btn_DeleteAccount
        '
        Me.Btn_DeleteAccount.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Btn_DeleteAccount.Location = New System.Drawing.Point(77, 3)
        Me.Btn_DeleteAccount.Name = "Btn_DeleteAccount"
        Me.Btn_DeleteAccount.Size = New System.Drawing.Size(152, 21)
        Me.Btn_DeleteAccount.TabIndex = 2
        Me.Btn_DeleteAccount.Text = "アカウント設定削除(&D)"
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
        Me.Cancel_Button.Location = New System.Drawing.Point(238, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 21)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "キャンセル"
        '
        'Lbl_Folder
        '
        Me.Lbl_Folder.AutoSize = True
        Me.Lbl_Folder.Location = New System.Drawing.Point(7, 8)
        Me.Lbl_Folder.Name = "Lbl_Folder"
        Me.Lbl_Folder.Size = New System.Drawing.Size(41, 12)
        Me.Lbl_Folder.TabIndex = 0
        Me.Lbl_Folder.Text = "接続先"
        '
        'Txt_Folder
        '
        Me.Txt_Folder.Location = New System.Drawing.Point(9, 23)
        Me.Txt_Folder.Multiline = True
        Me.Txt_Folder.Name = "Txt_Folder"
        Me.Txt_Folder.ReadOnly = True
        Me.Txt_Folder.Size = New System.Drawing.Size(415, 146)
        Me.Txt_Folder.TabIndex = 1
        '
        'Lbl_UserName
        '
        Me.Lbl_UserName.AutoSize = True
        Me.Lbl_UserName.Location = New System.Drawing.Point(7, 180)
        Me.Lbl_UserName.Name = "Lbl_UserName"
        Me.Lbl_UserName.Size = New System.Drawing.Size(122, 12)
        Me.Lbl_UserName.TabIndex = 2
        Me.Lbl_UserName.Text = "接続するユーザー名(&U)："
        '
        'Lbl_PW
        '
        Me.Lbl_PW.AutoSize = True
        Me.Lbl_PW.Location = New System.Drawing.Point(7, 206)
        Me.Lbl_PW.Name = "Lbl_PW"
        Me.Lbl_PW.Size = New System.Drawing.Size(73, 12)
        Me.Lbl_PW.TabIndex = 4
        Me.Lbl_PW.Text = "パスワード(&P)："
        '
        'Lbl_CheckPW
        '
        Me.Lbl_CheckPW.AutoSize = True
        Me.Lbl_CheckPW.Location = New System.Drawing.Point(7, 232)
        Me.Lbl_CheckPW.Name = "Lbl_CheckPW"
        Me.Lbl_CheckPW.Size = New System.Drawing.Size(133, 12)
        Me.Lbl_CheckPW.TabIndex = 6
        Me.Lbl_CheckPW.Text = "パスワードの確認入力(&W)："
        '
        'Txt_UserName
        '
        Me.Txt_UserName.Location = New System.Drawing.Point(154, 177)
        Me.Txt_UserName.Name = "Txt_UserName"
        Me.Txt_UserName.Size = New System.Drawing.Size(266, 19)
        Me.Txt_UserName.TabIndex = 3
        '
        'Txt_PW
        '
        Me.Txt_PW.Location = New System.Drawing.Point(154, 203)
        Me.Txt_PW.Name = "Txt_PW"
        Me.Txt_PW.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Txt_PW.Size = New System.Drawing.Size(266, 19)
        Me.Txt_PW.TabIndex = 5
        '
        'Txt_CheckPW
        '
        Me.Txt_CheckPW.Location = New System.Drawing.Point(154, 229)
        Me.Txt_CheckPW.Name = "Txt_CheckPW"
        Me.Txt_CheckPW.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Txt_CheckPW.Size = New System.Drawing.Size(266, 19)
        Me.Txt_CheckPW.TabIndex = 7
        '
        'Dialog_SetAccount
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(435, 303)
        Me.Controls.Add(Me.Txt_CheckPW)
        Me.Controls.Add(Me.Txt_PW)
        Me.Controls.Add(Me.Txt_UserName)
        Me.Controls.Add(Me.Lbl_CheckPW)
        Me.Controls.Add(Me.Lbl_PW)
        Me.Controls.Add(Me.Lbl_UserName)
        Me.Controls.Add(Me.Txt_Folder)
        Me.Controls.Add(Me.Lbl_Folder)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Dialog_SetAccount"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "アカウント情報の設定"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Btn_DeleteAccount As System.Windows.Forms.Button
    Friend WithEvents Lbl_Folder As System.Windows.Forms.Label
    Friend WithEvents Txt_Folder As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_UserName As System.Windows.Forms.Label
    Friend WithEvents Lbl_PW As System.Windows.Forms.Label
    Friend WithEvents Lbl_CheckPW As System.Windows.Forms.Label
    Friend WithEvents Txt_UserName As System.Windows.Forms.TextBox
    Friend WithEvents Txt_PW As System.Windows.Forms.TextBox
    Friend WithEvents Txt_CheckPW As System.Windows.Forms.TextBox
End Class
