<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SFrm_About
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button_OK = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Pic_Icon = New System.Windows.Forms.PictureBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Lbl_System = New System.Windows.Forms.Label()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.Lbl_UsedLicenseNo = New System.Windows.Forms.Label()
        Me.GB_UsedLicense = New System.Windows.Forms.GroupBox()
        Me.Lbl_DayValue = New System.Windows.Forms.Label()
        Me.Lbl_Day = New System.Windows.Forms.Label()
        Me.L_Info = New System.Windows.Forms.Label()
        Me.L_No = New System.Windows.Forms.Label()
        Me.Lbl_UsedLicenseInfo = New System.Windows.Forms.Label()
        Me.Lbl_CustomizeName = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.Pic_Icon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GB_UsedLicense.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(72, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(121, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "アプリケーションタイトル"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(72, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "バージョン"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(24, 120)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 12)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Copyright"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(24, 144)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 12)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "User Name"
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(24, 160)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(600, 8)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        '
        'Button_OK
        '
        Me.Button_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_OK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_OK.Location = New System.Drawing.Point(552, 357)
        Me.Button_OK.Name = "Button_OK"
        Me.Button_OK.Size = New System.Drawing.Size(72, 24)
        Me.Button_OK.TabIndex = 6
        Me.Button_OK.Text = "OK"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.LinkLabel1)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Location = New System.Drawing.Point(8, 276)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(520, 56)
        Me.Panel1.TabIndex = 7
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(296, 32)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(88, 12)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "をご参照ください。"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(144, 32)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(150, 12)
        Me.LinkLabel1.TabIndex = 2
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "https://www.vendor.example/products/"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(16, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(121, 12)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "レジストリキーのご購入は"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(116, 12)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "未登録につき試用状態"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.LinkLabel2)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.Label10)
        Me.Panel2.Location = New System.Drawing.Point(8, 276)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(520, 80)
        Me.Panel2.TabIndex = 8
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(16, 32)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(174, 12)
        Me.Label11.TabIndex = 4
        Me.Label11.Text = "ご不明な点、ご要望がございましたら"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(152, 56)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(98, 12)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "までご連絡ください。"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Location = New System.Drawing.Point(64, 56)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(80, 12)
        Me.LinkLabel2.TabIndex = 2
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "support@vendor.example"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(16, 56)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(43, 12)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "メールで"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(16, 8)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(136, 12)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "ご利用ありがとうございます。"
        '
        'Pic_Icon
        '
        Me.Pic_Icon.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Pic_Icon.Location = New System.Drawing.Point(16, 16)
        Me.Pic_Icon.Name = "Pic_Icon"
        Me.Pic_Icon.Size = New System.Drawing.Size(52, 52)
        Me.Pic_Icon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Pic_Icon.TabIndex = 0
        Me.Pic_Icon.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Location = New System.Drawing.Point(24, 262)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(600, 8)
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.TabStop = False
        '
        'Lbl_System
        '
        Me.Lbl_System.AutoSize = True
        Me.Lbl_System.Location = New System.Drawing.Point(24, 181)
        Me.Lbl_System.Name = "Lbl_System"
        Me.Lbl_System.Size = New System.Drawing.Size(67, 12)
        Me.Lbl_System.TabIndex = 10
        Me.Lbl_System.Text = "システム情報"
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(24, 196)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(599, 66)
        Me.ListView1.TabIndex = 11
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "項目"
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "値"
        '
        'Lbl_UsedLicenseNo
        '
        Me.Lbl_UsedLicenseNo.AutoSize = True
        Me.Lbl_UsedLicenseNo.Location = New System.Drawing.Point(19, 19)
        Me.Lbl_UsedLicenseNo.Name = "Lbl_UsedLicenseNo"
        Me.Lbl_UsedLicenseNo.Size = New System.Drawing.Size(68, 12)
        Me.Lbl_UsedLicenseNo.TabIndex = 12
        Me.Lbl_UsedLicenseNo.Text = "ライセンス№："
        '
        'GB_UsedLicense
        '
        Me.GB_UsedLicense.Controls.Add(Me.Lbl_DayValue)
        Me.GB_UsedLicense.Controls.Add(Me.Lbl_Day)
        Me.GB_UsedLicense.Controls.Add(Me.L_Info)
        Me.GB_UsedLicense.Controls.Add(Me.L_No)
        Me.GB_UsedLicense.Controls.Add(Me.Lbl_UsedLicenseInfo)
        Me.GB_UsedLicense.Controls.Add(Me.Lbl_UsedLicenseNo)
        Me.GB_UsedLicense.Location = New System.Drawing.Point(74, 69)
        Me.GB_UsedLicense.Name = "GB_UsedLicense"
        Me.GB_UsedLicense.Size = New System.Drawing.Size(549, 40)
        Me.GB_UsedLicense.TabIndex = 14
        Me.GB_UsedLicense.TabStop = False
        Me.GB_UsedLicense.Text = "使用ライセンス情報"
        '
        'Lbl_DayValue
        '
        Me.Lbl_DayValue.AutoSize = True
        Me.Lbl_DayValue.Location = New System.Drawing.Point(390, 19)
        Me.Lbl_DayValue.Name = "Lbl_DayValue"
        Me.Lbl_DayValue.Size = New System.Drawing.Size(120, 12)
        Me.Lbl_DayValue.TabIndex = 17
        Me.Lbl_DayValue.Text = "9999/99/99日まで有効"
        '
        'Lbl_Day
        '
        Me.Lbl_Day.AutoSize = True
        Me.Lbl_Day.Location = New System.Drawing.Point(325, 19)
        Me.Lbl_Day.Name = "Lbl_Day"
        Me.Lbl_Day.Size = New System.Drawing.Size(59, 12)
        Me.Lbl_Day.TabIndex = 16
        Me.Lbl_Day.Text = "有効期限："
        '
        'L_Info
        '
        Me.L_Info.AutoSize = True
        Me.L_Info.Location = New System.Drawing.Point(190, 19)
        Me.L_Info.Name = "L_Info"
        Me.L_Info.Size = New System.Drawing.Size(83, 12)
        Me.L_Info.TabIndex = 15
        Me.L_Info.Text = "999.999.999.999"
        '
        'L_No
        '
        Me.L_No.AutoSize = True
        Me.L_No.Location = New System.Drawing.Point(95, 19)
        Me.L_No.Name = "L_No"
        Me.L_No.Size = New System.Drawing.Size(29, 12)
        Me.L_No.TabIndex = 14
        Me.L_No.Text = "9999"
        '
        'Lbl_UsedLicenseInfo
        '
        Me.Lbl_UsedLicenseInfo.AutoSize = True
        Me.Lbl_UsedLicenseInfo.Location = New System.Drawing.Point(149, 19)
        Me.Lbl_UsedLicenseInfo.Name = "Lbl_UsedLicenseInfo"
        Me.Lbl_UsedLicenseInfo.Size = New System.Drawing.Size(35, 12)
        Me.Lbl_UsedLicenseInfo.TabIndex = 13
        Me.Lbl_UsedLicenseInfo.Text = "情報："
        '
        'Lbl_CustomizeName
        '
        Me.Lbl_CustomizeName.AutoSize = True
        Me.Lbl_CustomizeName.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_CustomizeName.ForeColor = System.Drawing.Color.Blue
        Me.Lbl_CustomizeName.Location = New System.Drawing.Point(373, 45)
        Me.Lbl_CustomizeName.Name = "Lbl_CustomizeName"
        Me.Lbl_CustomizeName.Size = New System.Drawing.Size(85, 12)
        Me.Lbl_CustomizeName.TabIndex = 15
        Me.Lbl_CustomizeName.Text = "カスタマイズ名："
        '
        'SFrm_About
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button_OK
        Me.ClientSize = New System.Drawing.Size(640, 397)
        Me.ControlBox = False
        Me.Controls.Add(Me.Lbl_CustomizeName)
        Me.Controls.Add(Me.GB_UsedLicense)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.Lbl_System)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Button_OK)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Pic_Icon)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SFrm_About"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "バージョン情報"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.Pic_Icon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GB_UsedLicense.ResumeLayout(False)
        Me.GB_UsedLicense.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Pic_Icon As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Button_OK As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Lbl_System As System.Windows.Forms.Label
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Lbl_UsedLicenseNo As System.Windows.Forms.Label
    Friend WithEvents GB_UsedLicense As System.Windows.Forms.GroupBox
    Friend WithEvents Lbl_UsedLicenseInfo As System.Windows.Forms.Label
    Friend WithEvents L_Info As System.Windows.Forms.Label
    Friend WithEvents L_No As System.Windows.Forms.Label
    Friend WithEvents Lbl_DayValue As System.Windows.Forms.Label
    Friend WithEvents Lbl_Day As System.Windows.Forms.Label
    Friend WithEvents Lbl_CustomizeName As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
End Class
