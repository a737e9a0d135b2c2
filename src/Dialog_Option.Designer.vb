<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dialog_Option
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
        Me.Chk_ErrMsgLog = New System.Windows.Forms.CheckBox()
        Me.Txt_LogPath = New System.Windows.Forms.TextBox()
        Me.Btn_Mode01_01_01_Reference = New System.Windows.Forms.Button()
        Me.Btn_Open_Log = New System.Windows.Forms.Button()
        Me.Chk_DispErrMsg = New System.Windows.Forms.CheckBox()
        Me.Cmb_07_04 = New System.Windows.Forms.ComboBox()
        Me.Lbl_07_04 = New System.Windows.Forms.Label()
        Me.Chk_MaxPath = New System.Windows.Forms.CheckBox()
        Me.Chk_RootFolder_MyComputer = New System.Windows.Forms.CheckBox()
        Me.Lbl_RootFolder_MyComputer = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(379, 202)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 27)
        Me.TableLayoutPanel1.TabIndex = 10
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
        'Chk_ErrMsgLog
        '
        Me.Chk_ErrMsgLog.AutoSize = True
        Me.Chk_ErrMsgLog.Location = New System.Drawing.Point(13, 13)
        Me.Chk_ErrMsgLog.Name = "Chk_ErrMsgLog"
        Me.Chk_ErrMsgLog.Size = New System.Drawing.Size(195, 16)
        Me.Chk_ErrMsgLog.TabIndex = 0
        Me.Chk_ErrMsgLog.Text = "エラーメッセージをログに書き込む(&L)："
        Me.Chk_ErrMsgLog.UseVisualStyleBackColor = True
        '
        'Txt_LogPath
        '
        Me.Txt_LogPath.Location = New System.Drawing.Point(34, 36)
        Me.Txt_LogPath.Name = "Txt_LogPath"
        Me.Txt_LogPath.Size = New System.Drawing.Size(488, 19)
        Me.Txt_LogPath.TabIndex = 1
        '
        'Btn_Mode01_01_01_Reference
        '
        Me.Btn_Mode01_01_01_Reference.Location = New System.Drawing.Point(477, 12)
        Me.Btn_Mode01_01_01_Reference.Name = "Btn_Mode01_01_01_Reference"
        Me.Btn_Mode01_01_01_Reference.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Mode01_01_01_Reference.TabIndex = 3
        Me.Btn_Mode01_01_01_Reference.Text = "参照"
        Me.Btn_Mode01_01_01_Reference.UseVisualStyleBackColor = True
        '
        'Btn_Open_Log
        '
        Me.Btn_Open_Log.Location = New System.Drawing.Point(427, 12)
        Me.Btn_Open_Log.Name = "Btn_Open_Log"
        Me.Btn_Open_Log.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Open_Log.TabIndex = 2
        Me.Btn_Open_Log.Text = "開く"
        Me.Btn_Open_Log.UseVisualStyleBackColor = True
        '
        'Chk_DispErrMsg
        '
        Me.Chk_DispErrMsg.AutoSize = True
        Me.Chk_DispErrMsg.Location = New System.Drawing.Point(13, 94)
        Me.Chk_DispErrMsg.Name = "Chk_DispErrMsg"
        Me.Chk_DispErrMsg.Size = New System.Drawing.Size(174, 16)
        Me.Chk_DispErrMsg.TabIndex = 6
        Me.Chk_DispErrMsg.Text = "エラーメッセージを表示しない(&N)"
        Me.Chk_DispErrMsg.UseVisualStyleBackColor = True
        '
        'Cmb_07_04
        '
        Me.Cmb_07_04.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_07_04.FormattingEnabled = True
        Me.Cmb_07_04.Location = New System.Drawing.Point(197, 61)
        Me.Cmb_07_04.Name = "Cmb_07_04"
        Me.Cmb_07_04.Size = New System.Drawing.Size(324, 20)
        Me.Cmb_07_04.TabIndex = 5
        '
        'Lbl_07_04
        '
        Me.Lbl_07_04.AutoSize = True
        Me.Lbl_07_04.Location = New System.Drawing.Point(32, 64)
        Me.Lbl_07_04.Name = "Lbl_07_04"
        Me.Lbl_07_04.Size = New System.Drawing.Size(159, 12)
        Me.Lbl_07_04.TabIndex = 4
        Me.Lbl_07_04.Text = "ログファイルのエンコーディング(&E)："
        '
        'Chk_MaxPath
        '
        Me.Chk_MaxPath.AutoSize = True
        Me.Chk_MaxPath.Location = New System.Drawing.Point(13, 125)
        Me.Chk_MaxPath.Name = "Chk_MaxPath"
        Me.Chk_MaxPath.Size = New System.Drawing.Size(244, 16)
        Me.Chk_MaxPath.TabIndex = 7
        Me.Chk_MaxPath.Text = "フルパス名が260文字以上になるファイルも対象"
        Me.Chk_MaxPath.UseVisualStyleBackColor = True
        '
        'Chk_RootFolder_MyComputer
        '
        Me.Chk_RootFolder_MyComputer.AutoSize = True
        Me.Chk_RootFolder_MyComputer.Location = New System.Drawing.Point(12, 160)
        Me.Chk_RootFolder_MyComputer.Name = "Chk_RootFolder_MyComputer"
        Me.Chk_RootFolder_MyComputer.Size = New System.Drawing.Size(246, 16)
        Me.Chk_RootFolder_MyComputer.TabIndex = 8
        Me.Chk_RootFolder_MyComputer.Text = "参照フォルダーのルートをマイコンピュータにする。"
        Me.Chk_RootFolder_MyComputer.UseVisualStyleBackColor = True
        '
        'Lbl_RootFolder_MyComputer
        '
        Me.Lbl_RootFolder_MyComputer.AutoSize = True
        Me.Lbl_RootFolder_MyComputer.Location = New System.Drawing.Point(32, 179)
        Me.Lbl_RootFolder_MyComputer.Name = "Lbl_RootFolder_MyComputer"
        Me.Lbl_RootFolder_MyComputer.Size = New System.Drawing.Size(348, 12)
        Me.Lbl_RootFolder_MyComputer.TabIndex = 9
        Me.Lbl_RootFolder_MyComputer.Text = " (ルートがデスクトップでは正常に表示されないときにONでご利用ください。)"
        '
        'Dialog_Option
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(537, 240)
        Me.Controls.Add(Me.Lbl_RootFolder_MyComputer)
        Me.Controls.Add(Me.Chk_RootFolder_MyComputer)
        Me.Controls.Add(Me.Chk_MaxPath)
        Me.Controls.Add(Me.Cmb_07_04)
        Me.Controls.Add(Me.Lbl_07_04)
        Me.Controls.Add(Me.Chk_DispErrMsg)
        Me.Controls.Add(Me.Btn_Open_Log)
        Me.Controls.Add(Me.Btn_Mode01_01_01_Reference)
        Me.Controls.Add(Me.Txt_LogPath)
        Me.Controls.Add(Me.Chk_ErrMsgLog)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Dialog_Option"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "オプション"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Chk_ErrMsgLog As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_LogPath As System.Windows.Forms.TextBox
    Friend WithEvents Btn_Mode01_01_01_Reference As System.Windows.Forms.Button
    Friend WithEvents Btn_Open_Log As System.Windows.Forms.Button
    Friend WithEvents Chk_DispErrMsg As System.Windows.Forms.CheckBox
    Friend WithEvents Cmb_07_04 As System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_07_04 As System.Windows.Forms.Label
    Friend WithEvents Chk_MaxPath As CheckBox
    Friend WithEvents Chk_RootFolder_MyComputer As CheckBox
    Friend WithEvents Lbl_RootFolder_MyComputer As Label
End Class
