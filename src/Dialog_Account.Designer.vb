<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dialog_Account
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.GB_Difference_02 = New System.Windows.Forms.GroupBox
        Me.P_Difference_02_02 = New System.Windows.Forms.Panel
        Me.Btn_Difference_02_03 = New System.Windows.Forms.Button
        Me.LV_Difference_02_03 = New System.Windows.Forms.ListView
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.LB_Difference_02_03 = New System.Windows.Forms.Label
        Me.Btn_Difference_02_02 = New System.Windows.Forms.Button
        Me.LV_Difference_02_02 = New System.Windows.Forms.ListView
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.LB_Difference_02_02 = New System.Windows.Forms.Label
        Me.P_Difference_02_01 = New System.Windows.Forms.Panel
        Me.Btn_Difference_02_01 = New System.Windows.Forms.Button
        Me.LV_Difference_02_01 = New System.Windows.Forms.ListView
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.LB_Difference_02_01 = New System.Windows.Forms.Label
        Me.GB_Difference_01 = New System.Windows.Forms.GroupBox
        Me.LV_Difference_01_02 = New System.Windows.Forms.ListView
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.Btn_Difference_01_02 = New System.Windows.Forms.Button
        Me.LB_Difference_01_02 = New System.Windows.Forms.Label
        Me.Btn_Difference_01_01 = New System.Windows.Forms.Button
        Me.LB_Difference_01_01 = New System.Windows.Forms.Label
        Me.LV_Difference_01_01 = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.P_Difference = New System.Windows.Forms.Panel
        Me.P_Copy = New System.Windows.Forms.Panel
        Me.GB_Copy_02 = New System.Windows.Forms.GroupBox
        Me.Btn_Copy_02 = New System.Windows.Forms.Button
        Me.LV_Copy_02 = New System.Windows.Forms.ListView
        Me.ColumnHeader13 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader14 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.LB_Copy_02 = New System.Windows.Forms.Label
        Me.GB_Copy_01 = New System.Windows.Forms.GroupBox
        Me.Btn_Copy_01 = New System.Windows.Forms.Button
        Me.LV_Copy_01 = New System.Windows.Forms.ListView
        Me.ColumnHeader11 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader12 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.LB_Copy_01 = New System.Windows.Forms.Label
        Me.P_Mirror = New System.Windows.Forms.Panel
        Me.GB_Mirror_02 = New System.Windows.Forms.GroupBox
        Me.Btn_Mirror_02 = New System.Windows.Forms.Button
        Me.LV_Mirror_02 = New System.Windows.Forms.ListView
        Me.ColumnHeader15 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader16 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.LB_Mirror_02 = New System.Windows.Forms.Label
        Me.GB_Mirror_01 = New System.Windows.Forms.GroupBox
        Me.Btn_Mirror_01 = New System.Windows.Forms.Button
        Me.LV_Mirror_01 = New System.Windows.Forms.ListView
        Me.ColumnHeader17 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader18 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.LB_Mirror_01 = New System.Windows.Forms.Label
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GB_Difference_02.SuspendLayout()
        Me.P_Difference_02_02.SuspendLayout()
        Me.P_Difference_02_01.SuspendLayout()
        Me.GB_Difference_01.SuspendLayout()
        Me.P_Difference.SuspendLayout()
        Me.P_Copy.SuspendLayout()
        Me.GB_Copy_02.SuspendLayout()
        Me.GB_Copy_01.SuspendLayout()
        Me.P_Mirror.SuspendLayout()
        Me.GB_Mirror_02.SuspendLayout()
        Me.GB_Mirror_01.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(432, 488)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 27)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(76, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 21)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "戻る"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Enabled = False
        Me.Cancel_Button.Location = New System.Drawing.Point(3, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 21)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "キャンセル"
        Me.Cancel_Button.Visible = False
        '
        'GB_Difference_02
        '
        Me.GB_Difference_02.Controls.Add(Me.P_Difference_02_02)
        Me.GB_Difference_02.Location = New System.Drawing.Point(3, 244)
        Me.GB_Difference_02.Name = "GB_Difference_02"
        Me.GB_Difference_02.Size = New System.Drawing.Size(573, 220)
        Me.GB_Difference_02.TabIndex = 1
        Me.GB_Difference_02.TabStop = False
        Me.GB_Difference_02.Text = "コピーフォルダー"
        '
        'P_Difference_02_02
        '
        Me.P_Difference_02_02.Controls.Add(Me.Btn_Difference_02_03)
        Me.P_Difference_02_02.Controls.Add(Me.LV_Difference_02_03)
        Me.P_Difference_02_02.Controls.Add(Me.LB_Difference_02_03)
        Me.P_Difference_02_02.Controls.Add(Me.Btn_Difference_02_02)
        Me.P_Difference_02_02.Controls.Add(Me.LV_Difference_02_02)
        Me.P_Difference_02_02.Controls.Add(Me.LB_Difference_02_02)
        Me.P_Difference_02_02.Location = New System.Drawing.Point(3, 14)
        Me.P_Difference_02_02.Name = "P_Difference_02_02"
        Me.P_Difference_02_02.Size = New System.Drawing.Size(567, 202)
        Me.P_Difference_02_02.TabIndex = 0
        '
        'Btn_Difference_02_03
        '
        Me.Btn_Difference_02_03.Location = New System.Drawing.Point(454, 104)
        Me.Btn_Difference_02_03.Name = "Btn_Difference_02_03"
        Me.Btn_Difference_02_03.Size = New System.Drawing.Size(110, 20)
        Me.Btn_Difference_02_03.TabIndex = 5
        Me.Btn_Difference_02_03.Text = "アカウント設定"
        Me.Btn_Difference_02_03.UseVisualStyleBackColor = True
        '
        'LV_Difference_02_03
        '
        Me.LV_Difference_02_03.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader9, Me.ColumnHeader10})
        Me.LV_Difference_02_03.FullRowSelect = True
        Me.LV_Difference_02_03.HideSelection = False
        Me.LV_Difference_02_03.Location = New System.Drawing.Point(3, 125)
        Me.LV_Difference_02_03.MultiSelect = False
        Me.LV_Difference_02_03.Name = "LV_Difference_02_03"
        Me.LV_Difference_02_03.Size = New System.Drawing.Size(561, 70)
        Me.LV_Difference_02_03.TabIndex = 4
        Me.LV_Difference_02_03.UseCompatibleStateImageBehavior = False
        Me.LV_Difference_02_03.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "設定"
        Me.ColumnHeader9.Width = 43
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "フォルダー"
        Me.ColumnHeader10.Width = 478
        '
        'LB_Difference_02_03
        '
        Me.LB_Difference_02_03.AutoSize = True
        Me.LB_Difference_02_03.Location = New System.Drawing.Point(3, 108)
        Me.LB_Difference_02_03.Name = "LB_Difference_02_03"
        Me.LB_Difference_02_03.Size = New System.Drawing.Size(90, 12)
        Me.LB_Difference_02_03.TabIndex = 3
        Me.LB_Difference_02_03.Text = "比較先のコピー先"
        '
        'Btn_Difference_02_02
        '
        Me.Btn_Difference_02_02.Location = New System.Drawing.Point(454, 5)
        Me.Btn_Difference_02_02.Name = "Btn_Difference_02_02"
        Me.Btn_Difference_02_02.Size = New System.Drawing.Size(110, 20)
        Me.Btn_Difference_02_02.TabIndex = 2
        Me.Btn_Difference_02_02.Text = "アカウント設定"
        Me.Btn_Difference_02_02.UseVisualStyleBackColor = True
        '
        'LV_Difference_02_02
        '
        Me.LV_Difference_02_02.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader7, Me.ColumnHeader8})
        Me.LV_Difference_02_02.FullRowSelect = True
        Me.LV_Difference_02_02.HideSelection = False
        Me.LV_Difference_02_02.Location = New System.Drawing.Point(3, 26)
        Me.LV_Difference_02_02.MultiSelect = False
        Me.LV_Difference_02_02.Name = "LV_Difference_02_02"
        Me.LV_Difference_02_02.Size = New System.Drawing.Size(561, 70)
        Me.LV_Difference_02_02.TabIndex = 1
        Me.LV_Difference_02_02.UseCompatibleStateImageBehavior = False
        Me.LV_Difference_02_02.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "設定"
        Me.ColumnHeader7.Width = 43
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "フォルダー"
        Me.ColumnHeader8.Width = 478
        '
        'LB_Difference_02_02
        '
        Me.LB_Difference_02_02.AutoSize = True
        Me.LB_Difference_02_02.Location = New System.Drawing.Point(3, 9)
        Me.LB_Difference_02_02.Name = "LB_Difference_02_02"
        Me.LB_Difference_02_02.Size = New System.Drawing.Size(90, 12)
        Me.LB_Difference_02_02.TabIndex = 0
        Me.LB_Difference_02_02.Text = "比較元のコピー先"
        '
        'P_Difference_02_01
        '
        Me.P_Difference_02_01.Controls.Add(Me.Btn_Difference_02_01)
        Me.P_Difference_02_01.Controls.Add(Me.LV_Difference_02_01)
        Me.P_Difference_02_01.Controls.Add(Me.LB_Difference_02_01)
        Me.P_Difference_02_01.Location = New System.Drawing.Point(634, 953)
        Me.P_Difference_02_01.Name = "P_Difference_02_01"
        Me.P_Difference_02_01.Size = New System.Drawing.Size(567, 202)
        Me.P_Difference_02_01.TabIndex = 0
        '
        'Btn_Difference_02_01
        '
        Me.Btn_Difference_02_01.Location = New System.Drawing.Point(454, 5)
        Me.Btn_Difference_02_01.Name = "Btn_Difference_02_01"
        Me.Btn_Difference_02_01.Size = New System.Drawing.Size(110, 20)
        Me.Btn_Difference_02_01.TabIndex = 7
        Me.Btn_Difference_02_01.Text = "アカウント設定"
        Me.Btn_Difference_02_01.UseVisualStyleBackColor = True
        '
        'LV_Difference_02_01
        '
        Me.LV_Difference_02_01.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6})
        Me.LV_Difference_02_01.FullRowSelect = True
        Me.LV_Difference_02_01.HideSelection = False
        Me.LV_Difference_02_01.Location = New System.Drawing.Point(3, 26)
        Me.LV_Difference_02_01.MultiSelect = False
        Me.LV_Difference_02_01.Name = "LV_Difference_02_01"
        Me.LV_Difference_02_01.Size = New System.Drawing.Size(561, 167)
        Me.LV_Difference_02_01.TabIndex = 6
        Me.LV_Difference_02_01.UseCompatibleStateImageBehavior = False
        Me.LV_Difference_02_01.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "設定"
        Me.ColumnHeader5.Width = 43
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "フォルダー"
        Me.ColumnHeader6.Width = 478
        '
        'LB_Difference_02_01
        '
        Me.LB_Difference_02_01.AutoSize = True
        Me.LB_Difference_02_01.Location = New System.Drawing.Point(3, 9)
        Me.LB_Difference_02_01.Name = "LB_Difference_02_01"
        Me.LB_Difference_02_01.Size = New System.Drawing.Size(89, 12)
        Me.LB_Difference_02_01.TabIndex = 4
        Me.LB_Difference_02_01.Text = "コピー先フォルダー"
        '
        'GB_Difference_01
        '
        Me.GB_Difference_01.Controls.Add(Me.LV_Difference_01_02)
        Me.GB_Difference_01.Controls.Add(Me.Btn_Difference_01_02)
        Me.GB_Difference_01.Controls.Add(Me.LB_Difference_01_02)
        Me.GB_Difference_01.Controls.Add(Me.Btn_Difference_01_01)
        Me.GB_Difference_01.Controls.Add(Me.LB_Difference_01_01)
        Me.GB_Difference_01.Controls.Add(Me.LV_Difference_01_01)
        Me.GB_Difference_01.Location = New System.Drawing.Point(3, 3)
        Me.GB_Difference_01.Name = "GB_Difference_01"
        Me.GB_Difference_01.Size = New System.Drawing.Size(573, 235)
        Me.GB_Difference_01.TabIndex = 0
        Me.GB_Difference_01.TabStop = False
        Me.GB_Difference_01.Text = "比較フォルダー"
        '
        'LV_Difference_01_02
        '
        Me.LV_Difference_01_02.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.ColumnHeader4})
        Me.LV_Difference_01_02.FullRowSelect = True
        Me.LV_Difference_01_02.HideSelection = False
        Me.LV_Difference_01_02.Location = New System.Drawing.Point(6, 147)
        Me.LV_Difference_01_02.MultiSelect = False
        Me.LV_Difference_01_02.Name = "LV_Difference_01_02"
        Me.LV_Difference_01_02.Size = New System.Drawing.Size(561, 82)
        Me.LV_Difference_01_02.TabIndex = 4
        Me.LV_Difference_01_02.UseCompatibleStateImageBehavior = False
        Me.LV_Difference_01_02.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "設定"
        Me.ColumnHeader3.Width = 43
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "フォルダー"
        Me.ColumnHeader4.Width = 478
        '
        'Btn_Difference_01_02
        '
        Me.Btn_Difference_01_02.Location = New System.Drawing.Point(457, 126)
        Me.Btn_Difference_01_02.Name = "Btn_Difference_01_02"
        Me.Btn_Difference_01_02.Size = New System.Drawing.Size(110, 20)
        Me.Btn_Difference_01_02.TabIndex = 5
        Me.Btn_Difference_01_02.Text = "アカウント設定"
        Me.Btn_Difference_01_02.UseVisualStyleBackColor = True
        '
        'LB_Difference_01_02
        '
        Me.LB_Difference_01_02.AutoSize = True
        Me.LB_Difference_01_02.Location = New System.Drawing.Point(6, 130)
        Me.LB_Difference_01_02.Name = "LB_Difference_01_02"
        Me.LB_Difference_01_02.Size = New System.Drawing.Size(86, 12)
        Me.LB_Difference_01_02.TabIndex = 3
        Me.LB_Difference_01_02.Text = "比較先フォルダー"
        '
        'Btn_Difference_01_01
        '
        Me.Btn_Difference_01_01.Location = New System.Drawing.Point(457, 18)
        Me.Btn_Difference_01_01.Name = "Btn_Difference_01_01"
        Me.Btn_Difference_01_01.Size = New System.Drawing.Size(110, 20)
        Me.Btn_Difference_01_01.TabIndex = 2
        Me.Btn_Difference_01_01.Text = "アカウント設定"
        Me.Btn_Difference_01_01.UseVisualStyleBackColor = True
        '
        'LB_Difference_01_01
        '
        Me.LB_Difference_01_01.AutoSize = True
        Me.LB_Difference_01_01.Location = New System.Drawing.Point(6, 23)
        Me.LB_Difference_01_01.Name = "LB_Difference_01_01"
        Me.LB_Difference_01_01.Size = New System.Drawing.Size(86, 12)
        Me.LB_Difference_01_01.TabIndex = 0
        Me.LB_Difference_01_01.Text = "比較元フォルダー"
        '
        'LV_Difference_01_01
        '
        Me.LV_Difference_01_01.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.LV_Difference_01_01.FullRowSelect = True
        Me.LV_Difference_01_01.HideSelection = False
        Me.LV_Difference_01_01.Location = New System.Drawing.Point(6, 40)
        Me.LV_Difference_01_01.MultiSelect = False
        Me.LV_Difference_01_01.Name = "LV_Difference_01_01"
        Me.LV_Difference_01_01.Size = New System.Drawing.Size(561, 82)
        Me.LV_Difference_01_01.TabIndex = 1
        Me.LV_Difference_01_01.UseCompatibleStateImageBehavior = False
        Me.LV_Difference_01_01.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "設定"
        Me.ColumnHeader1.Width = 43
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "フォルダー"
        Me.ColumnHeader2.Width = 478
        '
        'P_Difference
        '
        Me.P_Difference.Controls.Add(Me.GB_Difference_02)
        Me.P_Difference.Controls.Add(Me.GB_Difference_01)
        Me.P_Difference.Location = New System.Drawing.Point(3, 7)
        Me.P_Difference.Name = "P_Difference"
        Me.P_Difference.Size = New System.Drawing.Size(581, 467)
        Me.P_Difference.TabIndex = 0
        '
        'P_Copy
        '
        Me.P_Copy.Controls.Add(Me.GB_Copy_02)
        Me.P_Copy.Controls.Add(Me.GB_Copy_01)
        Me.P_Copy.Location = New System.Drawing.Point(634, 7)
        Me.P_Copy.Name = "P_Copy"
        Me.P_Copy.Size = New System.Drawing.Size(581, 467)
        Me.P_Copy.TabIndex = 3
        '
        'GB_Copy_02
        '
        Me.GB_Copy_02.Controls.Add(Me.Btn_Copy_02)
        Me.GB_Copy_02.Controls.Add(Me.LV_Copy_02)
        Me.GB_Copy_02.Controls.Add(Me.LB_Copy_02)
        Me.GB_Copy_02.Location = New System.Drawing.Point(4, 237)
        Me.GB_Copy_02.Name = "GB_Copy_02"
        Me.GB_Copy_02.Size = New System.Drawing.Size(573, 220)
        Me.GB_Copy_02.TabIndex = 1
        Me.GB_Copy_02.TabStop = False
        Me.GB_Copy_02.Text = "コピー先フォルダー"
        '
        'Btn_Copy_02
        '
        Me.Btn_Copy_02.Location = New System.Drawing.Point(456, 15)
        Me.Btn_Copy_02.Name = "Btn_Copy_02"
        Me.Btn_Copy_02.Size = New System.Drawing.Size(110, 20)
        Me.Btn_Copy_02.TabIndex = 13
        Me.Btn_Copy_02.Text = "アカウント設定"
        Me.Btn_Copy_02.UseVisualStyleBackColor = True
        '
        'LV_Copy_02
        '
        Me.LV_Copy_02.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader13, Me.ColumnHeader14})
        Me.LV_Copy_02.FullRowSelect = True
        Me.LV_Copy_02.HideSelection = False
        Me.LV_Copy_02.Location = New System.Drawing.Point(5, 36)
        Me.LV_Copy_02.MultiSelect = False
        Me.LV_Copy_02.Name = "LV_Copy_02"
        Me.LV_Copy_02.Size = New System.Drawing.Size(561, 177)
        Me.LV_Copy_02.TabIndex = 12
        Me.LV_Copy_02.UseCompatibleStateImageBehavior = False
        Me.LV_Copy_02.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader13
        '
        Me.ColumnHeader13.Text = "設定"
        Me.ColumnHeader13.Width = 43
        '
        'ColumnHeader14
        '
        Me.ColumnHeader14.Text = "フォルダー"
        Me.ColumnHeader14.Width = 478
        '
        'LB_Copy_02
        '
        Me.LB_Copy_02.AutoSize = True
        Me.LB_Copy_02.Location = New System.Drawing.Point(5, 19)
        Me.LB_Copy_02.Name = "LB_Copy_02"
        Me.LB_Copy_02.Size = New System.Drawing.Size(50, 12)
        Me.LB_Copy_02.TabIndex = 11
        Me.LB_Copy_02.Text = "フォルダー"
        '
        'GB_Copy_01
        '
        Me.GB_Copy_01.Controls.Add(Me.Btn_Copy_01)
        Me.GB_Copy_01.Controls.Add(Me.LV_Copy_01)
        Me.GB_Copy_01.Controls.Add(Me.LB_Copy_01)
        Me.GB_Copy_01.Location = New System.Drawing.Point(3, 3)
        Me.GB_Copy_01.Name = "GB_Copy_01"
        Me.GB_Copy_01.Size = New System.Drawing.Size(573, 220)
        Me.GB_Copy_01.TabIndex = 0
        Me.GB_Copy_01.TabStop = False
        Me.GB_Copy_01.Text = "コピー元フォルダー"
        '
        'Btn_Copy_01
        '
        Me.Btn_Copy_01.Location = New System.Drawing.Point(457, 16)
        Me.Btn_Copy_01.Name = "Btn_Copy_01"
        Me.Btn_Copy_01.Size = New System.Drawing.Size(110, 20)
        Me.Btn_Copy_01.TabIndex = 10
        Me.Btn_Copy_01.Text = "アカウント設定"
        Me.Btn_Copy_01.UseVisualStyleBackColor = True
        '
        'LV_Copy_01
        '
        Me.LV_Copy_01.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader11, Me.ColumnHeader12})
        Me.LV_Copy_01.FullRowSelect = True
        Me.LV_Copy_01.HideSelection = False
        Me.LV_Copy_01.Location = New System.Drawing.Point(6, 37)
        Me.LV_Copy_01.MultiSelect = False
        Me.LV_Copy_01.Name = "LV_Copy_01"
        Me.LV_Copy_01.Size = New System.Drawing.Size(561, 177)
        Me.LV_Copy_01.TabIndex = 9
        Me.LV_Copy_01.UseCompatibleStateImageBehavior = False
        Me.LV_Copy_01.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "設定"
        Me.ColumnHeader11.Width = 43
        '
        'ColumnHeader12
        '
        Me.ColumnHeader12.Text = "フォルダー"
        Me.ColumnHeader12.Width = 478
        '
        'LB_Copy_01
        '
        Me.LB_Copy_01.AutoSize = True
        Me.LB_Copy_01.Location = New System.Drawing.Point(6, 20)
        Me.LB_Copy_01.Name = "LB_Copy_01"
        Me.LB_Copy_01.Size = New System.Drawing.Size(50, 12)
        Me.LB_Copy_01.TabIndex = 8
        Me.LB_Copy_01.Text = "フォルダー"
        '
        'P_Mirror
        '
        Me.P_Mirror.Controls.Add(Me.GB_Mirror_02)
        Me.P_Mirror.Controls.Add(Me.GB_Mirror_01)
        Me.P_Mirror.Location = New System.Drawing.Point(634, 480)
        Me.P_Mirror.Name = "P_Mirror"
        Me.P_Mirror.Size = New System.Drawing.Size(581, 467)
        Me.P_Mirror.TabIndex = 4
        '
        'GB_Mirror_02
        '
        Me.GB_Mirror_02.Controls.Add(Me.Btn_Mirror_02)
        Me.GB_Mirror_02.Controls.Add(Me.LV_Mirror_02)
        Me.GB_Mirror_02.Controls.Add(Me.LB_Mirror_02)
        Me.GB_Mirror_02.Location = New System.Drawing.Point(4, 237)
        Me.GB_Mirror_02.Name = "GB_Mirror_02"
        Me.GB_Mirror_02.Size = New System.Drawing.Size(573, 220)
        Me.GB_Mirror_02.TabIndex = 1
        Me.GB_Mirror_02.TabStop = False
        Me.GB_Mirror_02.Text = "ミラー先フォルダー"
        '
        'Btn_Mirror_02
        '
        Me.Btn_Mirror_02.Location = New System.Drawing.Point(456, 15)
        Me.Btn_Mirror_02.Name = "Btn_Mirror_02"
        Me.Btn_Mirror_02.Size = New System.Drawing.Size(110, 20)
        Me.Btn_Mirror_02.TabIndex = 13
        Me.Btn_Mirror_02.Text = "アカウント設定"
        Me.Btn_Mirror_02.UseVisualStyleBackColor = True
        '
        'LV_Mirror_02
        '
        Me.LV_Mirror_02.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader15, Me.ColumnHeader16})
        Me.LV_Mirror_02.FullRowSelect = True
        Me.LV_Mirror_02.HideSelection = False
        Me.LV_Mirror_02.Location = New System.Drawing.Point(5, 36)
        Me.LV_Mirror_02.MultiSelect = False
        Me.LV_Mirror_02.Name = "LV_Mirror_02"
        Me.LV_Mirror_02.Size = New System.Drawing.Size(561, 177)
        Me.LV_Mirror_02.TabIndex = 12
        Me.LV_Mirror_02.UseCompatibleStateImageBehavior = False
        Me.LV_Mirror_02.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader15
        '
        Me.ColumnHeader15.Text = "設定"
        Me.ColumnHeader15.Width = 43
        '
        'ColumnHeader16
        '
        Me.ColumnHeader16.Text = "フォルダー"
        Me.ColumnHeader16.Width = 478
        '
        'LB_Mirror_02
        '
        Me.LB_Mirror_02.AutoSize = True
        Me.LB_Mirror_02.Location = New System.Drawing.Point(5, 19)
        Me.LB_Mirror_02.Name = "LB_Mirror_02"
        Me.LB_Mirror_02.Size = New System.Drawing.Size(50, 12)
        Me.LB_Mirror_02.TabIndex = 11
        Me.LB_Mirror_02.Text = "フォルダー"
        '
        'GB_Mirror_01
        '
        Me.GB_Mirror_01.Controls.Add(Me.Btn_Mirror_01)
        Me.GB_Mirror_01.Controls.Add(Me.LV_Mirror_01)
        Me.GB_Mirror_01.Controls.Add(Me.LB_Mirror_01)
        Me.GB_Mirror_01.Location = New System.Drawing.Point(3, 3)
        Me.GB_Mirror_01.Name = "GB_Mirror_01"
        Me.GB_Mirror_01.Size = New System.Drawing.Size(573, 220)
        Me.GB_Mirror_01.TabIndex = 0
        Me.GB_Mirror_01.TabStop = False
        Me.GB_Mirror_01.Text = "ミラー元フォルダー"
        '
        'Btn_Mirror_01
        '
        Me.Btn_Mirror_01.Location = New System.Drawing.Point(457, 16)
        Me.Btn_Mirror_01.Name = "Btn_Mirror_01"
        Me.Btn_Mirror_01.Size = New System.Drawing.Size(110, 20)
        Me.Btn_Mirror_01.TabIndex = 10
        Me.Btn_Mirror_01.Text = "アカウント設定"
        Me.Btn_Mirror_01.UseVisualStyleBackColor = True
        '
        'LV_Mirror_01
        '
        Me.LV_Mirror_01.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader17, Me.ColumnHeader18})
        Me.LV_Mirror_01.FullRowSelect = True
        Me.LV_Mirror_01.HideSelection = False
        Me.LV_Mirror_01.Location = New System.Drawing.Point(6, 37)
        Me.LV_Mirror_01.MultiSelect = False
        Me.LV_Mirror_01.Name = "LV_Mirror_01"
        Me.LV_Mirror_01.Size = New System.Drawing.Size(561, 177)
        Me.LV_Mirror_01.TabIndex = 9
        Me.LV_Mirror_01.UseCompatibleStateImageBehavior = False
        Me.LV_Mirror_01.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader17
        '
        Me.ColumnHeader17.Text = "設定"
        Me.ColumnHeader17.Width = 43
        '
        'ColumnHeader18
        '
        Me.ColumnHeader18.Text = "フォルダー"
        Me.ColumnHeader18.Width = 478
        '
        'LB_Mirror_01
        '
        Me.LB_Mirror_01.AutoSize = True
        Me.LB_Mirror_01.Location = New System.Drawing.Point(6, 20)
        Me.LB_Mirror_01.Name = "LB_Mirror_01"
        Me.LB_Mirror_01.Size = New System.Drawing.Size(50, 12)
        Me.LB_Mirror_01.TabIndex = 8
        Me.LB_Mirror_01.Text = "フォルダー"
        '
        'Dialog_Account
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(590, 526)
        Me.Controls.Add(Me.P_Mirror)
        Me.Controls.Add(Me.P_Copy)
        Me.Controls.Add(Me.P_Difference_02_01)
        Me.Controls.Add(Me.P_Difference)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Dialog_Account"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Dialog_Account"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GB_Difference_02.ResumeLayout(False)
        Me.P_Difference_02_02.ResumeLayout(False)
        Me.P_Difference_02_02.PerformLayout()
        Me.P_Difference_02_01.ResumeLayout(False)
        Me.P_Difference_02_01.PerformLayout()
        Me.GB_Difference_01.ResumeLayout(False)
        Me.GB_Difference_01.PerformLayout()
        Me.P_Difference.ResumeLayout(False)
        Me.P_Copy.ResumeLayout(False)
        Me.GB_Copy_02.ResumeLayout(False)
        Me.GB_Copy_02.PerformLayout()
        Me.GB_Copy_01.ResumeLayout(False)
        Me.GB_Copy_01.PerformLayout()
        Me.P_Mirror.ResumeLayout(False)
        Me.GB_Mirror_02.ResumeLayout(False)
        Me.GB_Mirror_02.PerformLayout()
        Me.GB_Mirror_01.ResumeLayout(False)
        Me.GB_Mirror_01.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents GB_Difference_02 As System.Windows.Forms.GroupBox
    Friend WithEvents P_Difference_02_01 As System.Windows.Forms.Panel
    Friend WithEvents GB_Difference_01 As System.Windows.Forms.GroupBox
    Friend WithEvents LV_Difference_01_02 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Btn_Difference_01_02 As System.Windows.Forms.Button
    Friend WithEvents LB_Difference_01_02 As System.Windows.Forms.Label
    Friend WithEvents Btn_Difference_01_01 As System.Windows.Forms.Button
    Friend WithEvents LB_Difference_01_01 As System.Windows.Forms.Label
    Friend WithEvents LV_Difference_01_01 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Btn_Difference_02_01 As System.Windows.Forms.Button
    Friend WithEvents LV_Difference_02_01 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents LB_Difference_02_01 As System.Windows.Forms.Label
    Friend WithEvents P_Difference As System.Windows.Forms.Panel
    Friend WithEvents P_Difference_02_02 As System.Windows.Forms.Panel
    Friend WithEvents Btn_Difference_02_03 As System.Windows.Forms.Button
    Friend WithEvents LV_Difference_02_03 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents LB_Difference_02_03 As System.Windows.Forms.Label
    Friend WithEvents Btn_Difference_02_02 As System.Windows.Forms.Button
    Friend WithEvents LV_Difference_02_02 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents LB_Difference_02_02 As System.Windows.Forms.Label
    Friend WithEvents P_Copy As System.Windows.Forms.Panel
    Friend WithEvents GB_Copy_02 As System.Windows.Forms.GroupBox
    Friend WithEvents Btn_Copy_02 As System.Windows.Forms.Button
    Friend WithEvents LV_Copy_02 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader13 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader14 As System.Windows.Forms.ColumnHeader
    Friend WithEvents LB_Copy_02 As System.Windows.Forms.Label
    Friend WithEvents GB_Copy_01 As System.Windows.Forms.GroupBox
    Friend WithEvents Btn_Copy_01 As System.Windows.Forms.Button
    Friend WithEvents LV_Copy_01 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader12 As System.Windows.Forms.ColumnHeader
    Friend WithEvents LB_Copy_01 As System.Windows.Forms.Label
    Friend WithEvents P_Mirror As System.Windows.Forms.Panel
    Friend WithEvents GB_Mirror_02 As System.Windows.Forms.GroupBox
    Friend WithEvents Btn_Mirror_02 As System.Windows.Forms.Button
    Friend WithEvents LV_Mirror_02 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader15 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader16 As System.Windows.Forms.ColumnHeader
    Friend WithEvents LB_Mirror_02 As System.Windows.Forms.Label
    Friend WithEvents GB_Mirror_01 As System.Windows.Forms.GroupBox
    Friend WithEvents Btn_Mirror_01 As System.Windows.Forms.Button
    Friend WithEvents LV_Mirror_01 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader17 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader18 As System.Windows.Forms.ColumnHeader
    Friend WithEvents LB_Mirror_01 As System.Windows.Forms.Label

End Class
