<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dialog_OverWrite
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
        Me.AllNo_Button = New System.Windows.Forms.Button()
        Me.No_Button = New System.Windows.Forms.Button()
        Me.Yes_Button = New System.Windows.Forms.Button()
        Me.AllYes_Button = New System.Windows.Forms.Button()
        Me.Lbl_Folder = New System.Windows.Forms.Label()
        Me.Lbl_File = New System.Windows.Forms.Label()
        Me.Lbl_Msg01 = New System.Windows.Forms.Label()
        Me.Lbl_Msg02 = New System.Windows.Forms.Label()
        Me.Lbl_Old_Size = New System.Windows.Forms.Label()
        Me.Lbl_Old_Date = New System.Windows.Forms.Label()
        Me.Lbl_New_Size = New System.Windows.Forms.Label()
        Me.Lbl_New_Date = New System.Windows.Forms.Label()
        Me.Lbl_FolderName = New System.Windows.Forms.Label()
        Me.Lbl_FileName = New System.Windows.Forms.Label()
        Me.PicBox_01 = New System.Windows.Forms.PictureBox()
        Me.PicBox_02 = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.PicBox_01, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicBox_02, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 46.08696!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 53.91304!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 88.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.AllNo_Button, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.No_Button, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Yes_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.AllYes_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(125, 278)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(377, 27)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'AllNo_Button
        '
        Me.AllNo_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.AllNo_Button.Location = New System.Drawing.Point(275, 3)
        Me.AllNo_Button.Name = "AllNo_Button"
        Me.AllNo_Button.Size = New System.Drawing.Size(93, 21)
        Me.AllNo_Button.TabIndex = 11
        Me.AllNo_Button.Text = "すべていいえ(&B)"
        '
        'No_Button
        '
        Me.No_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.No_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.No_Button.Location = New System.Drawing.Point(183, 3)
        Me.No_Button.Name = "No_Button"
        Me.No_Button.Size = New System.Drawing.Size(78, 21)
        Me.No_Button.TabIndex = 11
        Me.No_Button.Text = "いいえ(&N)"
        '
        'Yes_Button
        '
        Me.Yes_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Yes_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Yes_Button.Location = New System.Drawing.Point(3, 3)
        Me.Yes_Button.Name = "Yes_Button"
        Me.Yes_Button.Size = New System.Drawing.Size(76, 21)
        Me.Yes_Button.TabIndex = 0
        Me.Yes_Button.Text = "はい(&Y)"
        '
        'AllYes_Button
        '
        Me.AllYes_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.AllYes_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AllYes_Button.Location = New System.Drawing.Point(85, 3)
        Me.AllYes_Button.Name = "AllYes_Button"
        Me.AllYes_Button.Size = New System.Drawing.Size(90, 21)
        Me.AllYes_Button.TabIndex = 1
        Me.AllYes_Button.Text = "すべてはい(&A)"
        '
        'Lbl_Folder
        '
        Me.Lbl_Folder.AutoSize = True
        Me.Lbl_Folder.Location = New System.Drawing.Point(12, 19)
        Me.Lbl_Folder.Name = "Lbl_Folder"
        Me.Lbl_Folder.Size = New System.Drawing.Size(68, 12)
        Me.Lbl_Folder.TabIndex = 1
        Me.Lbl_Folder.Text = "フォルダー名："
        '
        'Lbl_File
        '
        Me.Lbl_File.AutoSize = True
        Me.Lbl_File.Location = New System.Drawing.Point(12, 70)
        Me.Lbl_File.Name = "Lbl_File"
        Me.Lbl_File.Size = New System.Drawing.Size(57, 12)
        Me.Lbl_File.TabIndex = 2
        Me.Lbl_File.Text = "ファイル名："
        '
        'Lbl_Msg01
        '
        Me.Lbl_Msg01.AutoSize = True
        Me.Lbl_Msg01.Location = New System.Drawing.Point(51, 112)
        Me.Lbl_Msg01.Name = "Lbl_Msg01"
        Me.Lbl_Msg01.Size = New System.Drawing.Size(73, 12)
        Me.Lbl_Msg01.TabIndex = 3
        Me.Lbl_Msg01.Text = "現在のファイル"
        '
        'Lbl_Msg02
        '
        Me.Lbl_Msg02.AutoSize = True
        Me.Lbl_Msg02.Location = New System.Drawing.Point(51, 193)
        Me.Lbl_Msg02.Name = "Lbl_Msg02"
        Me.Lbl_Msg02.Size = New System.Drawing.Size(193, 12)
        Me.Lbl_Msg02.TabIndex = 4
        Me.Lbl_Msg02.Text = "に次の新しいファイルを上書きしますか？"
        '
        'Lbl_Old_Size
        '
        Me.Lbl_Old_Size.AutoSize = True
        Me.Lbl_Old_Size.Location = New System.Drawing.Point(116, 138)
        Me.Lbl_Old_Size.Name = "Lbl_Old_Size"
        Me.Lbl_Old_Size.Size = New System.Drawing.Size(38, 12)
        Me.Lbl_Old_Size.TabIndex = 7
        Me.Lbl_Old_Size.Text = "Label1"
        '
        'Lbl_Old_Date
        '
        Me.Lbl_Old_Date.AutoSize = True
        Me.Lbl_Old_Date.Location = New System.Drawing.Point(116, 158)
        Me.Lbl_Old_Date.Name = "Lbl_Old_Date"
        Me.Lbl_Old_Date.Size = New System.Drawing.Size(38, 12)
        Me.Lbl_Old_Date.TabIndex = 8
        Me.Lbl_Old_Date.Text = "Label1"
        '
        'Lbl_New_Size
        '
        Me.Lbl_New_Size.AutoSize = True
        Me.Lbl_New_Size.Location = New System.Drawing.Point(116, 219)
        Me.Lbl_New_Size.Name = "Lbl_New_Size"
        Me.Lbl_New_Size.Size = New System.Drawing.Size(38, 12)
        Me.Lbl_New_Size.TabIndex = 9
        Me.Lbl_New_Size.Text = "Label1"
        '
        'Lbl_New_Date
        '
        Me.Lbl_New_Date.AutoSize = True
        Me.Lbl_New_Date.Location = New System.Drawing.Point(116, 239)
        Me.Lbl_New_Date.Name = "Lbl_New_Date"
        Me.Lbl_New_Date.Size = New System.Drawing.Size(38, 12)
        Me.Lbl_New_Date.TabIndex = 10
        Me.Lbl_New_Date.Text = "Label1"
        '
        'Lbl_FolderName
        '
        Me.Lbl_FolderName.Location = New System.Drawing.Point(86, 19)
        Me.Lbl_FolderName.Name = "Lbl_FolderName"
        Me.Lbl_FolderName.Size = New System.Drawing.Size(514, 41)
        Me.Lbl_FolderName.TabIndex = 11
        Me.Lbl_FolderName.Text = "Label1"
        '
        'Lbl_FileName
        '
        Me.Lbl_FileName.Location = New System.Drawing.Point(86, 70)
        Me.Lbl_FileName.Name = "Lbl_FileName"
        Me.Lbl_FileName.Size = New System.Drawing.Size(514, 31)
        Me.Lbl_FileName.TabIndex = 12
        Me.Lbl_FileName.Text = "ファイル名："
        '
        'PicBox_01
        '
        Me.PicBox_01.BackgroundImage = Global.DCopy9.My.Resources.Resources.FILE020C1
        Me.PicBox_01.Location = New System.Drawing.Point(56, 138)
        Me.PicBox_01.Name = "PicBox_01"
        Me.PicBox_01.Size = New System.Drawing.Size(32, 32)
        Me.PicBox_01.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicBox_01.TabIndex = 13
        Me.PicBox_01.TabStop = False
        '
        'PicBox_02
        '
        Me.PicBox_02.BackgroundImage = Global.DCopy9.My.Resources.Resources.FILE020C1
        Me.PicBox_02.Location = New System.Drawing.Point(56, 219)
        Me.PicBox_02.Name = "PicBox_02"
        Me.PicBox_02.Size = New System.Drawing.Size(32, 32)
        Me.PicBox_02.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicBox_02.TabIndex = 6
        Me.PicBox_02.TabStop = False
        '
        'Dialog_OverWrite
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(627, 317)
        Me.ControlBox = False
        Me.Controls.Add(Me.PicBox_01)
        Me.Controls.Add(Me.Lbl_FileName)
        Me.Controls.Add(Me.Lbl_FolderName)
        Me.Controls.Add(Me.Lbl_New_Date)
        Me.Controls.Add(Me.Lbl_New_Size)
        Me.Controls.Add(Me.Lbl_Old_Date)
        Me.Controls.Add(Me.Lbl_Old_Size)
        Me.Controls.Add(Me.PicBox_02)
        Me.Controls.Add(Me.Lbl_Msg02)
        Me.Controls.Add(Me.Lbl_Msg01)
        Me.Controls.Add(Me.Lbl_File)
        Me.Controls.Add(Me.Lbl_Folder)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Dialog_OverWrite"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ファイルの上書き確認"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.PicBox_01, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicBox_02, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Yes_Button As System.Windows.Forms.Button
    Friend WithEvents AllYes_Button As System.Windows.Forms.Button
    Friend WithEvents Lbl_Folder As System.Windows.Forms.Label
    Friend WithEvents Lbl_File As System.Windows.Forms.Label
    Friend WithEvents Lbl_Msg01 As System.Windows.Forms.Label
    Friend WithEvents Lbl_Msg02 As System.Windows.Forms.Label
    Friend WithEvents AllNo_Button As System.Windows.Forms.Button
    Friend WithEvents No_Button As System.Windows.Forms.Button
    Friend WithEvents PicBox_02 As System.Windows.Forms.PictureBox
    Friend WithEvents Lbl_Old_Size As System.Windows.Forms.Label
    Friend WithEvents Lbl_Old_Date As System.Windows.Forms.Label
    Friend WithEvents Lbl_New_Size As System.Windows.Forms.Label
    Friend WithEvents Lbl_New_Date As System.Windows.Forms.Label
    Friend WithEvents Lbl_FolderName As System.Windows.Forms.Label
    Friend WithEvents Lbl_FileName As System.Windows.Forms.Label
    Friend WithEvents PicBox_01 As System.Windows.Forms.PictureBox
End Class
