<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dialog_Folder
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
        Me.Lbl_FolderName = New System.Windows.Forms.Label()
        Me.Txt_Folder = New System.Windows.Forms.TextBox()
        Me.Btn_Mode01_01_01_Reference = New System.Windows.Forms.Button()
        Me.Btn_Add = New System.Windows.Forms.Button()
        Me.Btn_Delete = New System.Windows.Forms.Button()
        Me.Btn_Down = New System.Windows.Forms.Button()
        Me.Btn_Up = New System.Windows.Forms.Button()
        Me.LV_Folder = New System.Windows.Forms.ListView()
        Me.P_Title1 = New System.Windows.Forms.Panel()
        Me.LB_Title07 = New System.Windows.Forms.Label()
        Me.LB_Title06 = New System.Windows.Forms.Label()
        Me.LB_Title05 = New System.Windows.Forms.Label()
        Me.LB_Title04 = New System.Windows.Forms.Label()
        Me.LB_Title03 = New System.Windows.Forms.Label()
        Me.LB_Title02 = New System.Windows.Forms.Label()
        Me.LB_Title01 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.P_Title1.SuspendLayout()
        Me.Panel1.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(386, 316)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 27)
        Me.TableLayoutPanel1.TabIndex = 9
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 21)
        Me.OK_Button.TabIndex = 1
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
        'Lbl_FolderName
        '
        Me.Lbl_FolderName.AutoSize = True
        Me.Lbl_FolderName.Location = New System.Drawing.Point(7, 8)
        Me.Lbl_FolderName.Name = "Lbl_FolderName"
        Me.Lbl_FolderName.Size = New System.Drawing.Size(88, 12)
        Me.Lbl_FolderName.TabIndex = 0
        Me.Lbl_FolderName.Text = "比較元フォルダ名"
        '
        'Txt_Folder
        '
        Me.Txt_Folder.Location = New System.Drawing.Point(9, 26)
        Me.Txt_Folder.Multiline = True
        Me.Txt_Folder.Name = "Txt_Folder"
        Me.Txt_Folder.Size = New System.Drawing.Size(522, 66)
        Me.Txt_Folder.TabIndex = 1
        '
        'Btn_Mode01_01_01_Reference
        '
        Me.Btn_Mode01_01_01_Reference.Location = New System.Drawing.Point(487, 4)
        Me.Btn_Mode01_01_01_Reference.Name = "Btn_Mode01_01_01_Reference"
        Me.Btn_Mode01_01_01_Reference.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Mode01_01_01_Reference.TabIndex = 2
        Me.Btn_Mode01_01_01_Reference.Text = "参照"
        Me.Btn_Mode01_01_01_Reference.UseVisualStyleBackColor = True
        '
        'Btn_Add
        '
        Me.Btn_Add.Location = New System.Drawing.Point(0, 3)
        Me.Btn_Add.Name = "Btn_Add"
        Me.Btn_Add.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Add.TabIndex = 3
        Me.Btn_Add.Text = "追加"
        Me.Btn_Add.UseVisualStyleBackColor = True
        '
        'Btn_Delete
        '
        Me.Btn_Delete.Enabled = False
        Me.Btn_Delete.Location = New System.Drawing.Point(50, 3)
        Me.Btn_Delete.Name = "Btn_Delete"
        Me.Btn_Delete.Size = New System.Drawing.Size(44, 20)
        Me.Btn_Delete.TabIndex = 4
        Me.Btn_Delete.Text = "削除"
        Me.Btn_Delete.UseVisualStyleBackColor = True
        '
        'Btn_Down
        '
        Me.Btn_Down.Enabled = False
        Me.Btn_Down.Location = New System.Drawing.Point(100, 3)
        Me.Btn_Down.Name = "Btn_Down"
        Me.Btn_Down.Size = New System.Drawing.Size(24, 20)
        Me.Btn_Down.TabIndex = 5
        Me.Btn_Down.Text = "▼"
        Me.Btn_Down.UseVisualStyleBackColor = True
        '
        'Btn_Up
        '
        Me.Btn_Up.Enabled = False
        Me.Btn_Up.Location = New System.Drawing.Point(130, 3)
        Me.Btn_Up.Name = "Btn_Up"
        Me.Btn_Up.Size = New System.Drawing.Size(24, 20)
        Me.Btn_Up.TabIndex = 6
        Me.Btn_Up.Text = "▲"
        Me.Btn_Up.UseVisualStyleBackColor = True
        '
        'LV_Folder
        '
        Me.LV_Folder.FullRowSelect = True
        Me.LV_Folder.HideSelection = False
        Me.LV_Folder.Location = New System.Drawing.Point(58, 125)
        Me.LV_Folder.Name = "LV_Folder"
        Me.LV_Folder.Size = New System.Drawing.Size(473, 183)
        Me.LV_Folder.TabIndex = 8
        Me.LV_Folder.UseCompatibleStateImageBehavior = False
        Me.LV_Folder.View = System.Windows.Forms.View.Details
        '
        'P_Title1
        '
        Me.P_Title1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.P_Title1.Controls.Add(Me.LB_Title07)
        Me.P_Title1.Controls.Add(Me.LB_Title06)
        Me.P_Title1.Controls.Add(Me.LB_Title05)
        Me.P_Title1.Controls.Add(Me.LB_Title04)
        Me.P_Title1.Controls.Add(Me.LB_Title03)
        Me.P_Title1.Controls.Add(Me.LB_Title02)
        Me.P_Title1.Controls.Add(Me.LB_Title01)
        Me.P_Title1.Location = New System.Drawing.Point(12, 125)
        Me.P_Title1.Name = "P_Title1"
        Me.P_Title1.Size = New System.Drawing.Size(44, 183)
        Me.P_Title1.TabIndex = 7
        '
        'LB_Title07
        '
        Me.LB_Title07.AutoSize = True
        Me.LB_Title07.Location = New System.Drawing.Point(7, 160)
        Me.LB_Title07.Name = "LB_Title07"
        Me.LB_Title07.Size = New System.Drawing.Size(27, 12)
        Me.LB_Title07.TabIndex = 6
        Me.LB_Title07.Text = "高い"
        '
        'LB_Title06
        '
        Me.LB_Title06.AutoSize = True
        Me.LB_Title06.Location = New System.Drawing.Point(12, 135)
        Me.LB_Title06.Name = "LB_Title06"
        Me.LB_Title06.Size = New System.Drawing.Size(17, 12)
        Me.LB_Title06.TabIndex = 5
        Me.LB_Title06.Text = "↓"
        '
        'LB_Title05
        '
        Me.LB_Title05.AutoSize = True
        Me.LB_Title05.Location = New System.Drawing.Point(12, 110)
        Me.LB_Title05.Name = "LB_Title05"
        Me.LB_Title05.Size = New System.Drawing.Size(17, 12)
        Me.LB_Title05.TabIndex = 4
        Me.LB_Title05.Text = "順"
        '
        'LB_Title04
        '
        Me.LB_Title04.AutoSize = True
        Me.LB_Title04.Location = New System.Drawing.Point(12, 85)
        Me.LB_Title04.Name = "LB_Title04"
        Me.LB_Title04.Size = New System.Drawing.Size(17, 12)
        Me.LB_Title04.TabIndex = 3
        Me.LB_Title04.Text = "先"
        '
        'LB_Title03
        '
        Me.LB_Title03.AutoSize = True
        Me.LB_Title03.Location = New System.Drawing.Point(12, 60)
        Me.LB_Title03.Name = "LB_Title03"
        Me.LB_Title03.Size = New System.Drawing.Size(17, 12)
        Me.LB_Title03.TabIndex = 2
        Me.LB_Title03.Text = "優"
        '
        'LB_Title02
        '
        Me.LB_Title02.AutoSize = True
        Me.LB_Title02.Location = New System.Drawing.Point(12, 35)
        Me.LB_Title02.Name = "LB_Title02"
        Me.LB_Title02.Size = New System.Drawing.Size(17, 12)
        Me.LB_Title02.TabIndex = 1
        Me.LB_Title02.Text = "↑"
        '
        'LB_Title01
        '
        Me.LB_Title01.AutoSize = True
        Me.LB_Title01.Location = New System.Drawing.Point(7, 10)
        Me.LB_Title01.Name = "LB_Title01"
        Me.LB_Title01.Size = New System.Drawing.Size(27, 12)
        Me.LB_Title01.TabIndex = 0
        Me.LB_Title01.Text = "低い"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Btn_Delete)
        Me.Panel1.Controls.Add(Me.Btn_Add)
        Me.Panel1.Controls.Add(Me.Btn_Down)
        Me.Panel1.Controls.Add(Me.Btn_Up)
        Me.Panel1.Location = New System.Drawing.Point(58, 99)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(193, 23)
        Me.Panel1.TabIndex = 10
        '
        'Dialog_Folder
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(544, 354)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.P_Title1)
        Me.Controls.Add(Me.LV_Folder)
        Me.Controls.Add(Me.Btn_Mode01_01_01_Reference)
        Me.Controls.Add(Me.Txt_Folder)
        Me.Controls.Add(Me.Lbl_FolderName)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Dialog_Folder"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Dialog_Folder"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.P_Title1.ResumeLayout(False)
        Me.P_Title1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Lbl_FolderName As System.Windows.Forms.Label
    Friend WithEvents Txt_Folder As System.Windows.Forms.TextBox
    Friend WithEvents Btn_Mode01_01_01_Reference As System.Windows.Forms.Button
    Friend WithEvents Btn_Add As System.Windows.Forms.Button
    Friend WithEvents Btn_Delete As System.Windows.Forms.Button
    Friend WithEvents Btn_Down As System.Windows.Forms.Button
    Friend WithEvents Btn_Up As System.Windows.Forms.Button
    Friend WithEvents LV_Folder As System.Windows.Forms.ListView
    Friend WithEvents P_Title1 As System.Windows.Forms.Panel
    Friend WithEvents LB_Title07 As System.Windows.Forms.Label
    Friend WithEvents LB_Title06 As System.Windows.Forms.Label
    Friend WithEvents LB_Title05 As System.Windows.Forms.Label
    Friend WithEvents LB_Title04 As System.Windows.Forms.Label
    Friend WithEvents LB_Title03 As System.Windows.Forms.Label
    Friend WithEvents LB_Title02 As System.Windows.Forms.Label
    Friend WithEvents LB_Title01 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
