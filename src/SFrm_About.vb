''' <summary>
''' Fills a version-information dialog when it loads, and closes it on OK. The load handler reads
''' the shared run-info object and public flags to choose the window title, program name, version
''' line, license fields, expiry display, and either a panel or a user name read from an INI file.
''' It then calls SetsystemInfo to list OS, process and memory details in a two-column ListView. The
''' myIcon property takes effect only if set before the form loads, and only when the application
''' has no main form. Every handler swallows exceptions, so a failure leaves the remaining controls
''' with their designer values.
''' </summary>
Public Class SFrm_About

    ''' <summary>
    ''' Fallback icon for the dialog's picture box, read once in the load handler; Nothing means no
    ''' fallback.
    ''' </summary>
    Private _myIcon As System.Drawing.Icon = Nothing
    Public Property myIcon() As System.Drawing.Icon
        Get
            Return _myIcon
        End Get
        Set(ByVal value As System.Drawing.Icon)
            _myIcon = value
        End Set
    End Property

    ''' <summary>
    ''' Row indexes for SetsystemInfo, which loops from 0 to MAXINDEX and picks each row's label and
    ''' value by index; the order here is the display order in the ListView.
    ''' </summary>
    Private Enum CYRIBEX_System_Info As Integer
        Info_OSFullName = 0
        Info_OSPlatform
        Into_OS64
        Into_PGRunMode
        Into_NetFramework
        Into_TotalPhysicalMemory
        Into_AvailablePhysicalMemory
        Into_TotalVirtualMemory
        Into_AvailableVirtualMemory
        ''' <summary>
        ''' Alias of the last member, so the loop covers all nine rows (0 to 8); a new row added
        ''' after it needs this alias moved too.
        ''' </summary>
        MAXINDEX = Into_AvailableVirtualMemory
    End Enum

    Private Sub Button_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_OK.Click
        Try
            'ダイアログを閉じる
            Me.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Passes the link label's own text to the shell, so a URL or path shown on the label opens in
    ''' its default handler; a failed launch is ignored.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            Dim myProcess As New System.Diagnostics.Process()

            myProcess.StartInfo.FileName = CType(sender, System.Windows.Forms.LinkLabel).Text
            myProcess.StartInfo.UseShellExecute = True
            myProcess.Start()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Prefixes the label's text with mailto: so the shell opens the default mail client addressed
    ''' to it; any launch failure is ignored.
    ''' </summary>
    Private Sub LinkLabel2_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Try
            Dim myProcess As New System.Diagnostics.Process()

            myProcess.StartInfo.FileName = "mailto:" & CType(sender, System.Windows.Forms.LinkLabel).Text
            myProcess.StartInfo.UseShellExecute = True
            myProcess.Start()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub SFrm_About_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Dim CYRIBEXDateClass As CYRIBEXDate = Nothing
        Dim CYRIBEXDateDiffClass As CYRIBEXDate.CYRIBEXDateDiff = Nothing

        Try
            ' Layout is suspended while labels change and the form height shrinks, and resumed in
            ' Finally so the form is never left suspended.
            Me.SuspendLayout()

            CYRIBEXDateClass = New CYRIBEXDate
            CYRIBEXDateDiffClass = New CYRIBEXDate.CYRIBEXDateDiff

            Dim str As String

            Dim myAssemblyTitle = CType(System.Attribute.GetCustomAttribute(System.Reflection.Assembly.GetExecutingAssembly(), _
                GetType(System.Reflection.AssemblyTitleAttribute)), System.Reflection.AssemblyTitleAttribute)

            Dim myCopyright = CType(System.Attribute.GetCustomAttribute(System.Reflection.Assembly.GetExecutingAssembly(), _
                GetType(System.Reflection.AssemblyCopyrightAttribute)), System.Reflection.AssemblyCopyrightAttribute)

            Dim RegPath As String 'ユーザー名取得用のレジストリパス
            Dim SectionName As String = "USER"
            Dim EntryName As String = "Name"
            Dim UserName As String = ""

            'アイコン設定
            Dim iconBmp As System.Drawing.Bitmap = Nothing
            ' The main form's icon wins; _myIcon is consulted only when there is no main form, and
            ' the picture box keeps its designer image when neither is available.
            If (My.Application.ApplicationContext.MainForm IsNot Nothing) Then
                iconBmp = My.Application.ApplicationContext.MainForm.Icon.ToBitmap
            End If
            If (iconBmp Is Nothing) AndAlso (_myIcon IsNot Nothing) Then
                iconBmp = _myIcon.ToBitmap
            End If
            If (iconBmp IsNot Nothing) Then
                Me.Pic_Icon.Image = iconBmp
            End If

            ' Title source priority: the run-info program menu name, then the assembly title in
            ' normal mode, or StrPub_SystemName in system-version mode.
            If (String.IsNullOrEmpty(ClsPub_PG_RUN_INFO.Str_PgName) = False) Then
                'プログラムメニュー名
                str = ClsPub_PG_RUN_INFO.Str_PgName
            ElseIf (BlnPub_SystemVersion = False) Then
                str = myAssemblyTitle.Title
            Else
                str = StrPub_SystemName
            End If

            ' A blank or whitespace-only choice falls back to the assembly's simple name, so the
            ' title is never just the suffix.
            If ("" = Trim(str)) Then
                str = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name()
            End If

            Me.Text = str & "のバージョン情報"

            ' Label1 uses StrPub_PgName when set, otherwise the assembly title, with the same
            ' blank-name fallback as the title.
            If (String.IsNullOrEmpty(StrPub_PgName) = True) Then
                str = myAssemblyTitle.Title
            Else
                str = StrPub_PgName
            End If

            If ("" = Trim(str)) Then
                str = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name()
            End If

            Dim DisptStr As String = str
            ' Appends the customization name in parentheses unless it already starts with "(". For
            ' example, "Sales" plus "Tokyo" gives "Sales(Tokyo)", and "Sales" plus "(Tokyo)" also
            ' gives "Sales(Tokyo)".
            If (String.IsNullOrEmpty(StrPub_CustomizationDispName) = False) Then
                Dim StrName As String = Nothing

                If (StrPub_CustomizationDispName.StartsWith("(")) Then
                    StrName = StrPub_CustomizationDispName
                Else
                    StrName = "(" & StrPub_CustomizationDispName & ")"
                End If

                DisptStr = DisptStr & StrName
            End If

            Me.Label1.Text = DisptStr

            ' Normal mode shows the executable file's major.minor.build, for example 2.1.305.
            ' System-version mode shows the global system version, three spaces, then the same
            ' file version labelled as the program version.
            If (BlnPub_SystemVersion = False) Then
                'バージョン♯
                str = "バージョン " & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart & "." & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart & "." & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileBuildPart
            Else
                'システムバージョン
                str = "システムバージョン " & IntPub_SystemVersion_MajorNo.ToString & "." & IntPub_SystemVersion_MinorNo.ToString & "." & IntPub_SystemVersion_RevisionNo.ToString()
                str &= "   "
                str &= "プログラムバージョン " & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart & "." & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart & "." & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileBuildPart
            End If
            Me.Label2.Text = str

            '使用ライセンス番号
            Me.L_No.Text = (ClsPub_PG_RUN_INFO.Int32_UsedLicenseNo.ToString)
            ' The four priority numbers are joined with dots, for example 1.0.2.3.
            Me.L_Info.Text = (ClsPub_PG_RUN_INFO.Int32_Priority01.ToString & "." & ClsPub_PG_RUN_INFO.Int32_Priority02.ToString & "." & ClsPub_PG_RUN_INFO.Int32_Priority03.ToString & "." & ClsPub_PG_RUN_INFO.Int32_Priority04.ToString)

            ' The customization label is shown only when the run-info object carries a non-empty
            ' customize name.
            If (String.IsNullOrEmpty(ClsPub_PG_RUN_INFO.Str_CustomizeName) = True) Then
                With Me.Lbl_CustomizeName
                    .Visible = False
                    .Enabled = False
                End With
            Else
                With Me.Lbl_CustomizeName
                    .Text = ClsPub_PG_RUN_INFO.Str_CustomizeName
                    .Visible = True
                    .Enabled = True
                End With
            End If

            ' An expiry date applies only when Bln_EndDay is set. A negative day difference from
            ' now to Date_EndDay means the date has passed. Zero, the expiry day itself, still
            ' counts as valid and shows the date.
            If (ClsPub_PG_RUN_INFO.Bln_EndDay = True) Then
                '.NET バージョンアップに伴う、日付算出方法修正
                If (CInt(CYRIBEXDateDiffClass.DateDiff(Microsoft.VisualBasic.DateInterval.Day, Microsoft.VisualBasic.Now, ClsPub_PG_RUN_INFO.Date_EndDay, Microsoft.VisualBasic.FirstDayOfWeek.Sunday, Microsoft.VisualBasic.FirstWeekOfYear.Jan1)) < 0) Then
                    '試用期限切れ
                    With Me.Lbl_Day
                        .Text = "有効期限が切れています。"
                        .Visible = True
                        .Enabled = True
                    End With

                    '有効日時
                    Me.Lbl_DayValue.Visible = False
                    Me.Lbl_DayValue.Enabled = False
                Else
                    ' Lbl_Day keeps its designer text here; only the expired branch overwrites it.
                    Me.Lbl_Day.Visible = True
                    Me.Lbl_Day.Enabled = True

                    '有効日時
                    With Me.Lbl_DayValue
                        ' Formatted as yyyy/MM/dd, for example 2030/03/31.
                        .Text = CYRIBEXDateClass.DateFormat(ClsPub_PG_RUN_INFO.Date_EndDay, "yyyy/MM/dd")
                        .Visible = True
                        .Enabled = True
                    End With
                End If
            Else
                Me.Lbl_Day.Visible = False
                Me.Lbl_Day.Enabled = False

                Me.Lbl_DayValue.Visible = False
                Me.Lbl_DayValue.Enabled = False
            End If

            Me.Label3.Text = myCopyright.Copyright()

            ' Outside sample-program mode, Panel2 and the user-name label are hidden and the form
            ' is shortened by 32 pixels to close the gap. In sample mode Panel1 is hidden instead
            ' and the user name is loaded.
            If (BlnPub_SampleProgram = False) Then
                Me.Panel2.Visible = False
                Me.Height -= 32
                Me.Label4.Visible = False
            Else
                Me.Panel1.Visible = False

                'ソフト名称
                Dim StrAppName As String = Nothing
                Dim StrProgramName As String = Nothing
                Dim StrProgramIniName As String = Nothing

                'アプリケーション名、プログラム名、プログラムINIファイル名を取得する
                Call Fnc_GetAppAndProgramFloderName(StrAppName, StrProgramName, StrProgramIniName)

                'ファイル共通パスの設定
                RegPath = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)

                ' The INI folder is chosen from the all-users data folder, then the per-user
                ' roaming folder, then the helper's GetMyPath. The app and program folder names
                ' are appended in that order. RegPath is reused for the base folder and then the
                ' full INI path.
                Dim Str_Path As String = Nothing
                Using mdlCYRIBEXFile As CYRIBEXFile = New CYRIBEXFile
                    If (String.IsNullOrEmpty(RegPath) = True) Then

                        'ファイル共通パスの設定
                        RegPath = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
                        '共通パスが取得できなかった場合
                        If (String.IsNullOrEmpty(RegPath) = True) Then
                            Str_Path = mdlCYRIBEXFile.GetMyPath & _
                                       System.IO.Path.DirectorySeparatorChar & _
                                       StrAppName & _
                                       System.IO.Path.DirectorySeparatorChar & _
                                       StrProgramName
                        Else
                            Str_Path = RegPath.Trim & _
                                       System.IO.Path.DirectorySeparatorChar & _
                                       StrAppName & _
                                       System.IO.Path.DirectorySeparatorChar & _
                                       StrProgramName
                        End If
                    Else
                        Str_Path = RegPath.Trim & _
                                   System.IO.Path.DirectorySeparatorChar & _
                                   StrAppName & _
                                   System.IO.Path.DirectorySeparatorChar & _
                                   StrProgramName
                    End If

                    ' Full path becomes base\App\Program\IniName.INI, for example
                    ' C:\ProgramData\App\Prog\Prog.INI.
                    RegPath = Str_Path & _
                          System.IO.Path.DirectorySeparatorChar & _
                          StrProgramIniName & _
                          ".INI"

                    ' Reads entry Name from section USER into UserName. The Using block disposes
                    ' the file helper before the label is set.
                    mdlCYRIBEXFile.GetProfileStr(RegPath, SectionName, EntryName, UserName)
                End Using
                Me.Label4.Text = "ユーザー名：" & UserName
            End If

            ' Runs last, inside the same Try, so a failure earlier in loading skips the system
            ' list.
            Call SetsystemInfo()

        Catch ex As Exception

        Finally
            CYRIBEXDateDiffClass = Nothing
            CYRIBEXDateClass = Nothing
            Me.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' Fills one ListView row per enum index with a caption and a value. The first Select sets text
    ''' values directly or raw byte counts. The second Select turns the four memory counts into MB
    ''' or GB text.
    ''' </summary>
    Private Sub SetsystemInfo()
        Try

            With Me.ListView1
                ' Assumes the ListView already has at least two columns from the designer;
                ' otherwise this throws and the whole list is skipped.
                .Columns(0).Width = 200
                .Columns(1).Width = 200

                Dim strItem As String = Nothing
                Dim StrValue As String = Nothing
                Dim sngFreeSpace As ULong = 0
                Dim sngUsed As ULong = 0

                For intCount As Integer = 0 To CYRIBEX_System_Info.MAXINDEX
                    strItem = Nothing
                    ' Reset per row so a memory value from one row cannot leak into a non-memory
                    ' row.
                    sngFreeSpace = 0
                    sngUsed = 0

                    StrValue = Nothing

                    Select Case intCount
                        Case CYRIBEX_System_Info.Info_OSFullName
                            '項目
                            strItem = "オペレーティングシステム"

                            '値
                            StrValue = My.Computer.Info.OSFullName

                        Case CYRIBEX_System_Info.Info_OSPlatform
                            '項目
                            strItem = "プラットフォーム"

                            '値
                            StrValue = My.Computer.Info.OSPlatform

                        Case CYRIBEX_System_Info.Into_OS64
                            '項目
                            strItem = "システム種類"

                            '値
                            Try
                                ' Only NT-family Windows is checked. A missing or x86
                                ' machine-level PROCESSOR_ARCHITECTURE means a 32-bit OS, and any
                                ' other value, such as AMD64 or IA64, is reported as 64-bit.
                                If System.Environment.OSVersion.Platform = System.PlatformID.Win32NT Then
                                    ' アーキテクチャ 32bit x86(PROCESSOR_ARCHITECTURE : X86, IA64, AMD64)
                                    Dim arch As String = System.Environment.GetEnvironmentVariable( _
                                    "PROCESSOR_ARCHITECTURE", System.EnvironmentVariableTarget.Machine)
                                    If arch Is Nothing OrElse arch = "x86" Then
                                        StrValue = "32ビットオペレーティングシステム"
                                    Else
                                        StrValue = "64ビットオペレーティングシステム"
                                    End If
                                Else
                                    ' Windows 98 Me
                                    StrValue = "32ビットオペレーティングシステム"
                                End If
                            Catch ex As Exception
                                ' Any failure reading the environment shows 不明 (unknown) for this
                                ' row only, since this inner Try keeps the loop going.
                                StrValue = "不明"
                            End Try

                        ' Reports the running process's bitness, not the OS's: a 32-bit process on
                        ' a 64-bit OS shows 32-bit mode here.
                        Case CYRIBEX_System_Info.Into_PGRunMode
                            '項目
                            strItem = "プログラム動作モード"

                            '値
                            Select Case System.IntPtr.Size
                                Case 4
                                    StrValue = "32ビットモード"
                                Case 8
                                    StrValue = "64ビットモード"
                                Case 16
                                    StrValue = "128ビットモード"
                                Case Else
                                    StrValue = "不明"
                            End Select

                        Case CYRIBEX_System_Info.Into_NetFramework
                            '項目
                            strItem = ".NET Framework"

                            '値
                            StrValue = System.Runtime.InteropServices.RuntimeEnvironment.GetSystemVersion.ToString

                        Case CYRIBEX_System_Info.Into_TotalPhysicalMemory
                            '項目
                            strItem = "合計物理メモリ"

                            '値
                            sngFreeSpace = My.Computer.Info.TotalPhysicalMemory

                        Case CYRIBEX_System_Info.Into_AvailablePhysicalMemory
                            '項目
                            strItem = "利用可能物理メモリ"

                            '値
                            sngFreeSpace = My.Computer.Info.AvailablePhysicalMemory

                        Case CYRIBEX_System_Info.Into_TotalVirtualMemory
                            '項目
                            strItem = "合計仮想メモリ"

                            '値
                            sngFreeSpace = My.Computer.Info.TotalVirtualMemory

                        Case CYRIBEX_System_Info.Into_AvailableVirtualMemory
                            '項目
                            strItem = "利用仮想メモリ"

                            '値
                            sngFreeSpace = My.Computer.Info.AvailableVirtualMemory

                    End Select

                    Select Case intCount
                        ' Covers the four memory rows by their contiguous enum range, so they must
                        ' stay adjacent and in this order.
                        Case CYRIBEX_System_Info.Into_TotalPhysicalMemory To CYRIBEX_System_Info.Into_AvailableVirtualMemory
                            ' Converts bytes to hundredths of a GiB (1073741824 bytes). For
                            ' example, 8589934592 bytes gives 800, and 536870912 gives 50.
                            sngUsed = CULng(sngFreeSpace / 1073741824 * 100)
                            ' Below 100 hundredths, under 1 GiB, the value is shown in MB:
                            ' 536870912 / 1048576 gives "512.00 MB".
                            If sngUsed < 100 Then
                                StrValue = Format(sngFreeSpace / 1024 ^ 2, "#.00") & " MB"
                            Else
                                sngFreeSpace = sngUsed
                                ' At 1 GiB or more the rounded hundredths are divided back: 800
                                ' gives "8.00 GB".
                                StrValue = Format(CSng(sngUsed) / 100, "#.00") & " GB"
                            End If
                    End Select

                    ' The caption goes in the first column and the value in the second, as a
                    ' subitem of the same row.
                    .Items.Add(strItem).SubItems.Add(StrValue)
                Next

            End With

        Catch ex As Exception
        End Try
    End Sub
End Class
