<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_CopyMsg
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
        Me.P_01 = New System.Windows.Forms.Panel()
        Me.Lbl_FFMsg = New System.Windows.Forms.Label()
        Me.Lbl_FileCount_01 = New System.Windows.Forms.Label()
        Me.Lbl_FolderCount_01 = New System.Windows.Forms.Label()
        Me.Lbl_File_01 = New System.Windows.Forms.Label()
        Me.Lbl_Folder_01 = New System.Windows.Forms.Label()
        Me.Btn_Stop_01 = New System.Windows.Forms.Button()
        Me.SC_1 = New System.Windows.Forms.SplitContainer()
        Me.P_02 = New System.Windows.Forms.Panel()
        Me.Lbl_OneFileCopy2 = New System.Windows.Forms.Label()
        Me.Lbl_OneFileCopy1 = New System.Windows.Forms.Label()
        Me.PB_02_01 = New System.Windows.Forms.ProgressBar()
        Me.Lbl_CopyPaersent_02 = New System.Windows.Forms.Label()
        Me.Lbl_CopyCount_02 = New System.Windows.Forms.Label()
        Me.Lbl_CopyFileName_02 = New System.Windows.Forms.Label()
        Me.PB_02 = New System.Windows.Forms.ProgressBar()
        Me.Lbl_Progress = New System.Windows.Forms.Label()
        Me.WaitAnime1 = New DCopy9.WaitAnime()
        Me.P_01.SuspendLayout()
        CType(Me.SC_1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SC_1.Panel1.SuspendLayout()
        Me.SC_1.Panel2.SuspendLayout()
        Me.SC_1.SuspendLayout()
        Me.P_02.SuspendLayout()
        Me.SuspendLayout()
        '
        'P_01
        '
        Me.P_01.Controls.Add(Me.Lbl_FFMsg)
        Me.P_01.Controls.Add(Me.Lbl_FileCount_01)
        Me.P_01.Controls.Add(Me.Lbl_FolderCount_01)
        Me.P_01.Controls.Add(Me.Lbl_File_01)
        Me.P_01.Controls.Add(Me.Lbl_Folder_01)
        Me.P_01.Location = New System.Drawing.Point(164, 12)
        Me.P_01.Name = "P_01"
        Me.P_01.Size = New System.Drawing.Size(322, 75)
        Me.P_01.TabIndex = 0
        Me.P_01.Visible = False
        '
        'Lbl_FFMsg
        '
        Me.Lbl_FFMsg.AutoSize = True
        Me.Lbl_FFMsg.Location = New System.Drawing.Point(16, 78)
        Me.Lbl_FFMsg.Name = "Lbl_FFMsg"
        Me.Lbl_FFMsg.Size = New System.Drawing.Size(0, 12)
        Me.Lbl_FFMsg.TabIndex = 5
        '
        'Lbl_FileCount_01
        '
        Me.Lbl_FileCount_01.AutoSize = True
        Me.Lbl_FileCount_01.Location = New System.Drawing.Point(90, 49)
        Me.Lbl_FileCount_01.Name = "Lbl_FileCount_01"
        Me.Lbl_FileCount_01.Size = New System.Drawing.Size(68, 12)
        Me.Lbl_FileCount_01.TabIndex = 4
        Me.Lbl_FileCount_01.Text = "フォルダー数："
        '
        'Lbl_FolderCount_01
        '
        Me.Lbl_FolderCount_01.AutoSize = True
        Me.Lbl_FolderCount_01.Location = New System.Drawing.Point(90, 16)
        Me.Lbl_FolderCount_01.Name = "Lbl_FolderCount_01"
        Me.Lbl_FolderCount_01.Size = New System.Drawing.Size(68, 12)
        Me.Lbl_FolderCount_01.TabIndex = 3
        Me.Lbl_FolderCount_01.Text = "フォルダー数："
        '
        'Lbl_File_01
        '
        Me.Lbl_File_01.AutoSize = True
        Me.Lbl_File_01.Location = New System.Drawing.Point(16, 49)
        Me.Lbl_File_01.Name = "Lbl_File_01"
        Me.Lbl_File_01.Size = New System.Drawing.Size(57, 12)
        Me.Lbl_File_01.TabIndex = 2
        Me.Lbl_File_01.Text = "ファイル数："
        '
        'Lbl_Folder_01
        '
        Me.Lbl_Folder_01.AutoSize = True
        Me.Lbl_Folder_01.Location = New System.Drawing.Point(16, 16)
        Me.Lbl_Folder_01.Name = "Lbl_Folder_01"
        Me.Lbl_Folder_01.Size = New System.Drawing.Size(68, 12)
        Me.Lbl_Folder_01.TabIndex = 1
        Me.Lbl_Folder_01.Text = "フォルダー数："
        '
        'Btn_Stop_01
        '
        Me.Btn_Stop_01.Location = New System.Drawing.Point(218, 7)
        Me.Btn_Stop_01.Name = "Btn_Stop_01"
        Me.Btn_Stop_01.Size = New System.Drawing.Size(86, 27)
        Me.Btn_Stop_01.TabIndex = 0
        Me.Btn_Stop_01.Text = "中止"
        Me.Btn_Stop_01.UseVisualStyleBackColor = True
        '
        'SC_1
        '
        Me.SC_1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SC_1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SC_1.Location = New System.Drawing.Point(0, 0)
        Me.SC_1.Name = "SC_1"
        Me.SC_1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SC_1.Panel1
        '
        Me.SC_1.Panel1.Controls.Add(Me.P_01)
        Me.SC_1.Panel1.Controls.Add(Me.P_02)
        '
        'SC_1.Panel2
        '
        Me.SC_1.Panel2.Controls.Add(Me.Lbl_Progress)
        Me.SC_1.Panel2.Controls.Add(Me.WaitAnime1)
        Me.SC_1.Panel2.Controls.Add(Me.Btn_Stop_01)
        Me.SC_1.Size = New System.Drawing.Size(515, 167)
        Me.SC_1.SplitterDistance = 124
        Me.SC_1.SplitterWidth = 1
        Me.SC_1.TabIndex = 1
        '
        'P_02
        '
        Me.P_02.Controls.Add(Me.Lbl_OneFileCopy2)
        Me.P_02.Controls.Add(Me.Lbl_OneFileCopy1)
        Me.P_02.Controls.Add(Me.PB_02_01)
        Me.P_02.Controls.Add(Me.Lbl_CopyPaersent_02)
        Me.P_02.Controls.Add(Me.Lbl_CopyCount_02)
        Me.P_02.Controls.Add(Me.Lbl_CopyFileName_02)
        Me.P_02.Controls.Add(Me.PB_02)
        Me.P_02.Location = New System.Drawing.Point(0, 1)
        Me.P_02.Name = "P_02"
        Me.P_02.Size = New System.Drawing.Size(531, 119)
        Me.P_02.TabIndex = 1
        Me.P_02.Visible = False
        '
        'Lbl_OneFileCopy2
        '
        Me.Lbl_OneFileCopy2.AutoSize = True
        Me.Lbl_OneFileCopy2.Location = New System.Drawing.Point(480, 92)
        Me.Lbl_OneFileCopy2.Name = "Lbl_OneFileCopy2"
        Me.Lbl_OneFileCopy2.Size = New System.Drawing.Size(38, 12)
        Me.Lbl_OneFileCopy2.TabIndex = 6
        Me.Lbl_OneFileCopy2.Text = "Label1"
        '
        'Lbl_OneFileCopy1
        '
        Me.Lbl_OneFileCopy1.AutoSize = True
        Me.Lbl_OneFileCopy1.Location = New System.Drawing.Point(9, 92)
        Me.Lbl_OneFileCopy1.Name = "Lbl_OneFileCopy1"
        Me.Lbl_OneFileCopy1.Size = New System.Drawing.Size(38, 12)
        Me.Lbl_OneFileCopy1.TabIndex = 5
        Me.Lbl_OneFileCopy1.Text = "Label1"
        '
        'PB_02_01
        '
        Me.PB_02_01.Location = New System.Drawing.Point(11, 106)
        Me.PB_02_01.Name = "PB_02_01"
        Me.PB_02_01.Size = New System.Drawing.Size(500, 10)
        Me.PB_02_01.TabIndex = 4
        '
        'Lbl_CopyPaersent_02
        '
        Me.Lbl_CopyPaersent_02.AutoSize = True
        Me.Lbl_CopyPaersent_02.Location = New System.Drawing.Point(480, 63)
        Me.Lbl_CopyPaersent_02.Name = "Lbl_CopyPaersent_02"
        Me.Lbl_CopyPaersent_02.Size = New System.Drawing.Size(38, 12)
        Me.Lbl_CopyPaersent_02.TabIndex = 3
        Me.Lbl_CopyPaersent_02.Text = "Label1"
        '
        'Lbl_CopyCount_02
        '
        Me.Lbl_CopyCount_02.AutoSize = True
        Me.Lbl_CopyCount_02.Location = New System.Drawing.Point(9, 63)
        Me.Lbl_CopyCount_02.Name = "Lbl_CopyCount_02"
        Me.Lbl_CopyCount_02.Size = New System.Drawing.Size(38, 12)
        Me.Lbl_CopyCount_02.TabIndex = 2
        Me.Lbl_CopyCount_02.Text = "Label1"
        '
        'Lbl_CopyFileName_02
        '
        Me.Lbl_CopyFileName_02.Location = New System.Drawing.Point(9, 8)
        Me.Lbl_CopyFileName_02.Name = "Lbl_CopyFileName_02"
        Me.Lbl_CopyFileName_02.Size = New System.Drawing.Size(502, 50)
        Me.Lbl_CopyFileName_02.TabIndex = 1
        '
        'PB_02
        '
        Me.PB_02.Location = New System.Drawing.Point(11, 78)
        Me.PB_02.Name = "PB_02"
        Me.PB_02.Size = New System.Drawing.Size(500, 10)
        Me.PB_02.TabIndex = 0
        '
        'Lbl_Progress
        '
        Me.Lbl_Progress.AutoSize = True
        Me.Lbl_Progress.Location = New System.Drawing.Point(350, 14)
        Me.Lbl_Progress.Name = "Lbl_Progress"
        Me.Lbl_Progress.Size = New System.Drawing.Size(95, 12)
        Me.Lbl_Progress.TabIndex = 5
        Me.Lbl_Progress.Text = "プログレスカウンター"
        Me.Lbl_Progress.Visible = False
        '
        'WaitAnime1
        '
        Me.WaitAnime1.BrushColor = System.Drawing.Color.Black
        Me.WaitAnime1.Location = New System.Drawing.Point(310, 3)
        Me.WaitAnime1.Name = "WaitAnime1"
        Me.WaitAnime1.PaintEllipseStyle = DCopy9.WaitAnime.PAINT_ELLIPSE_STYLE.OutInFill
        Me.WaitAnime1.PaintStyle = DCopy9.WaitAnime.PAINT_STYLE.PaintSweep
        Me.WaitAnime1.PieBackColor = System.Drawing.Color.White
        Me.WaitAnime1.Size = New System.Drawing.Size(34, 34)
        Me.WaitAnime1.SweepAngle = 36
        Me.WaitAnime1.TabIndex = 1
        Me.WaitAnime1.TimerEnabled = False
        Me.WaitAnime1.TimerInterval = 100
        Me.WaitAnime1.TimerStyle = DCopy9.WaitAnime.CYRIBEX_TIMER_STYLE.STYLE_Windows
        '
        'Frm_CopyMsg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(515, 167)
        Me.ControlBox = False
        Me.Controls.Add(Me.SC_1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_CopyMsg"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.P_01.ResumeLayout(False)
        Me.P_01.PerformLayout()
        Me.SC_1.Panel1.ResumeLayout(False)
        Me.SC_1.Panel2.ResumeLayout(False)
        Me.SC_1.Panel2.PerformLayout()
        CType(Me.SC_1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SC_1.ResumeLayout(False)
        Me.P_02.ResumeLayout(False)
        Me.P_02.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents P_01 As System.Windows.Forms.Panel
    Friend WithEvents Lbl_FileCount_01 As System.Windows.Forms.Label
    Friend WithEvents Lbl_FolderCount_01 As System.Windows.Forms.Label
    Friend WithEvents Lbl_File_01 As System.Windows.Forms.Label
    Friend WithEvents Lbl_Folder_01 As System.Windows.Forms.Label
    Friend WithEvents Btn_Stop_01 As System.Windows.Forms.Button
    Friend WithEvents SC_1 As System.Windows.Forms.SplitContainer
    Friend WithEvents P_02 As System.Windows.Forms.Panel
    Friend WithEvents Lbl_CopyPaersent_02 As System.Windows.Forms.Label
    Friend WithEvents Lbl_CopyCount_02 As System.Windows.Forms.Label
    Friend WithEvents Lbl_CopyFileName_02 As System.Windows.Forms.Label
    Friend WithEvents PB_02 As System.Windows.Forms.ProgressBar
    Friend WithEvents Lbl_FFMsg As System.Windows.Forms.Label
    Friend WithEvents Lbl_OneFileCopy1 As System.Windows.Forms.Label
    Friend WithEvents PB_02_01 As System.Windows.Forms.ProgressBar
    Friend WithEvents Lbl_OneFileCopy2 As System.Windows.Forms.Label
    Friend WithEvents WaitAnime1 As DCopy9.WaitAnime
    Friend WithEvents Lbl_Progress As System.Windows.Forms.Label
End Class
