' Settings files: the batch-file wizard, the unattended run from a settings file, and
' saving / loading a settings file from the File menu with a mode switch and accounts.
Imports System.Reflection
Imports System.Text
Imports System.Windows.Forms
Imports DCopy9

Public Class SettingsJobTests

    Private Shared Function CopyModeSettings(ByVal StrSrc As String, ByVal StrDst As String) As Cls_Main.CYRIBEXPgInfo
        Dim ClsInfo As New Cls_Main.CYRIBEXPgInfo
        ClsInfo.Int_CopyMode = Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_COPY
        With ClsInfo.Cls_Copy
            .Str_CopySourceFolder1 = StrSrc
            .Bln_CopySourceSubFolder1 = True
            .Int_CopySourceOverWriteStyle = Cls_Main.CYRIBEX_COPY_OVERWRITE_STYLE.STYLE_OVERWRITE
            .Cls_CopySourceOne_DestinationFolders.Str_Folders = {StrDst}
            .Cls_CopySourceOne_DestinationFolders.Bln_Folders = {True}
            .Cls_CopySourceOne_DestinationFolders.Str_Account_Folders = {Nothing}
        End With
        Return ClsInfo
    End Function

    Private Shared Function UserOf(ByVal StrAccount As String) As String
        Dim StrUser As String = Nothing, StrPass As String = Nothing, StrFolder As String = Nothing
        Call New Cls_Main().DivisionAccount(StrAccount, StrUser, StrPass, StrFolder)
        Return StrUser
    End Function

    ''' <summary>
    ''' Steps through the batch-file wizard from the File menu and checks both things it writes: the
    ''' batch line, and a settings file. The settings file must come from what the form shows on
    ''' screen, not only from the stored settings object.
    ''' </summary>
    <Fact>
    Public Sub BatWizard_WritesTheBatLineAndTheCurrentSettings()
        UseTempDataFolder()
        Dim StrDir As String = NewTempDir()
        Dim StrIni As String = Path.Combine(StrDir, "auto.DCIF")
        ' The stored settings still hold /tmp/src_old. The last assertion expects /tmp/src_new,
        ' which shows that the wizard saved the text edited on screen.
        Mdl_Main.ClsPub_PgInfo = CopyModeSettings("/tmp/src_old", "/tmp/dst")
        ' Starts as True, so Assert.False at the end also fails if the handler never reaches the
        ' page it checks.
        Dim BlnNextWithoutFile As Boolean = True

        Using ClsForm As New Form1, ClsMsg As New MsgBoxAnswerer
            ClsForm.Show()
            Application.DoEvents()
            ' An edit not yet stored: 「現在の設定内容で変換」 must still save it.
            ClsForm.Txt_Mode02_01_01.Text = "/tmp/src_new"
            ' The handler works through each wizard page in turn. It is set up before the menu
            ' click below opens the dialog, and it ends the wizard with the last OK.
            Using ClsDrv As New DialogDriver("Dialog_Bat_Wizard",
                Sub(ClsF)
                    Dim W As Dialog_Bat_Wizard = DirectCast(ClsF, Dialog_Bat_Wizard)
                    W.OK_Button.PerformClick()                  ' → 設定ファイルの指定
                    W.RB_06_02.Checked = True                   ' 設定ファイルを指定, none chosen
                    ' Records whether Next is enabled when "settings file" is chosen but no file
                    ' is given. The test expects it to be disabled.
                    BlnNextWithoutFile = W.OK_Button.Enabled
                    W.RB_06_03.Checked = True                   ' 現在の設定内容で変換
                    W.OK_Button.PerformClick()                  ' → 設定ファイルの保存
                    W.Txt_07_01.Text = StrIni
                    W.OK_Button.PerformClick()                  ' → バッチファイル名
                    W.Chk_08_01.Checked = True
                    W.Chk_08_02.Checked = True
                    W.RB_08_02.Checked = True
                    W.Txt_08_02.Text = StrDir
                    W.OK_Button.PerformClick()                  ' → 完了
                    W.Chk_09_01.Checked = False
                    W.OK_Button.PerformClick()
                End Sub)
                ' The menu click opens the wizard, and the handler above runs inside it. Both
                ' Using blocks have to close before the files are read.
                ClsForm.BAT_File_TSMI.PerformClick()
            End Using
        End Using

        Assert.False(BlnNextWithoutFile)
        ' The expected command line is built from the assembly's folder joined with a backslash,
        ' quoted, then /L and /nosplash, then the quoted settings-file path.
        Dim StrExe As String = """" & Path.GetDirectoryName(GetType(Form1).Assembly.Location) & "\DCopy9.EXE"""
        ' The batch file is read as Shift_JIS. The whole file must equal this single line, so no
        ' trailing line break is allowed.
        Dim StrBat As String = File.ReadAllText(Path.Combine(StrDir, "DCopy_AutoRun.bat"), Encoding.GetEncoding("Shift_JIS"))
        Assert.Equal(StrExe & " /L /nosplash """ & StrIni & """", StrBat)
        Dim ClsRead As New Cls_Main.CYRIBEXPgInfo
        ' The saved settings file is read back into a fresh object, so the copy mode and edited
        ' source folder can only come from the file.
        ReadProgramIni(StrIni, ClsRead)
        Assert.Equal(Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_COPY, ClsRead.Int_CopyMode)
        Assert.Equal("/tmp/src_new", ClsRead.Cls_Copy.Str_CopySourceFolder1)
    End Sub

    ''' <summary>
    ''' Tests the command-line path. CheckCommadLine is private, so it is called through reflection.
    ''' It must accept the arguments, load the settings file into the shared settings, and mark the
    ''' form for an automatic run with a minimized window.
    ''' </summary>
    <Fact>
    Public Sub CommandLine_ReadsTheSettingsFileAndRunsByItself()
        Dim StrData As String = UseTempDataFolder()
        Dim StrDir As String = NewTempDir()
        WriteFile(Path.Combine(StrDir, "src", "sub", "a.txt"), "a")
        Dim StrIni As String = Path.Combine(StrDir, "run.DCIF")
        WriteProgramIni(CopyModeSettings(Path.Combine(StrDir, "src"), Path.Combine(StrDir, "dst")), StrIni)
        ' The shared settings are cleared, so the assertions below can only pass if the file was
        ' loaded.
        Mdl_Main.ClsPub_PgInfo = New Cls_Main.CYRIBEXPgInfo
        BlnPub_CopyStart = False
        ' As the batch line gives it: an argument that is no file and /nosplash are ignored.
        StrPub_PgCommandLineValue = {"DCopy9.exe", "/L", "/nosplash", Path.Combine(StrDir, "none.DCIF"), StrIni}
        ' The argument count is kept apart from the array and must match its length. Here that is
        ' five entries, including the program name.
        IntPub_PgCommandLineValueCount = StrPub_PgCommandLineValue.Length

        Using ClsForm As New Form1, ClsMsg As New MsgBoxAnswerer
            Dim ClsFlags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
            ' GetMethod and GetField return Nothing if these private names change, so the test
            ' then fails with an exception rather than an assertion.
            Assert.True(CBool(GetType(Form1).GetMethod("CheckCommadLine", ClsFlags).Invoke(ClsForm, Nothing)))
            Assert.True(CBool(GetType(Form1).GetField("BlnCls_AutoRun", ClsFlags).GetValue(ClsForm)))
            Assert.Equal(FormWindowState.Minimized, GetType(Form1).GetField("IntCls_Command_Run_WindowState", ClsFlags).GetValue(ClsForm))
            Assert.Equal(Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_COPY, Mdl_Main.ClsPub_PgInfo.Int_CopyMode)
            Assert.Equal(Path.Combine(StrDir, "src"), Mdl_Main.ClsPub_PgInfo.Cls_Copy.Str_CopySourceFolder1)

            ' Showing the form starts the run from its timer; the form closes itself afterwards.
            ClsForm.Show()
            ' Polls for up to 60 seconds and pumps messages so the form's timer can fire. It stops
            ' as soon as the form has disposed itself.
            Dim DateEnd As Date = Now.AddSeconds(60)
            While Not ClsForm.IsDisposed AndAlso Now < DateEnd
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            End While
            Assert.True(ClsForm.IsDisposed)
            ' Only one message is seen, the trial-state notice. So no error box appeared during
            ' the run.
            Assert.True(ClsMsg.Saw("試用状態"))
            Assert.Equal(1, ClsMsg.Texts.Count)
        End Using
        ' The file under src/sub arrived under dst/sub. This shows the sub-folder flag from the
        ' settings file was applied.
        Assert.Equal("a", File.ReadAllText(Path.Combine(StrDir, "dst", "sub", "a.txt")))
        ' No PgInfo.xml exists anywhere under the data folder. A run started from a settings file
        ' leaves the program's own saved settings unwritten.
        Assert.Empty(Directory.GetFiles(StrData, "PgInfo.xml", SearchOption.AllDirectories))
    End Sub

    ''' <summary>
    ''' Saves the settings to two files from the File menu, changes the screen, then loads one file
    ''' back. It checks that unsaved screen edits were stored, that the mode tab returns, and that
    ''' both accounts come back decoded exactly once.
    ''' </summary>
    <Fact>
    Public Sub SettingsFile_SaveAndLoadFromTheMenu_KeepsScreenModeAndAccounts()
        UseTempDataFolder()
        Dim StrDir As String = NewTempDir()
        Dim ClsMain As New Cls_Main
        Dim ClsInfo As Cls_Main.CYRIBEXPgInfo = CopyModeSettings("/tmp/src", "/srv/share")
        ' UnionAccount fills the field passed to it by reference with the combined account string.
        ' The second call does the same for the first destination entry.
        ClsMain.UnionAccount(ClsInfo.Cls_Copy.Str_Account_CopySourceFolder1, "user1", "pw1", "/tmp/src")
        ClsMain.UnionAccount(ClsInfo.Cls_Copy.Cls_CopySourceOne_DestinationFolders.Str_Account_Folders(0), "user2", "pw2", "/srv/share")
        ' The any-folder style with two source folders should come back later as two items in the
        ' combo box.
        ClsInfo.Cls_DIFF.Int_SourceStyle = Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ANY_FOLDER
        ClsInfo.Cls_DIFF.Cls_SourceFolders.Str_Folders = {"/d1", "/d2"}
        ClsInfo.Cls_DIFF.Cls_SourceFolders.Bln_Folders = {True, True}
        Mdl_Main.ClsPub_PgInfo = ClsInfo
        Dim StrIni1 As String = Path.Combine(StrDir, "one.DCIF")
        Dim StrIni2 As String = Path.Combine(StrDir, "two.DCIF")
        Dim StrBad As String = Path.Combine(StrDir, "bad.txt")
        ' A plain text file, used at the end as a file that is not a settings file.
        WriteFile(StrBad, "no settings")

        Using ClsForm As New Form1, ClsMsg As New MsgBoxAnswerer
            ClsForm.Show()
            Application.DoEvents()
            ' These three changes exist only on screen. The saves below must copy them into the
            ' file.
            ClsForm.Txt_Mode01_01_02.Text = "/tmp/cmp"
            ClsForm.Chk_Mode02_01_04.Checked = True
            ClsForm.Cmb_Mode02_01_02.SelectedIndex = 2
            ' Choosing mode M selects tab index 2 and disables that same menu item.
            ClsForm.Mode_M_ToolStripMenuItem.PerformClick()
            Assert.Equal(2, ClsForm.TabControl1.SelectedIndex)
            Assert.False(ClsForm.Mode_M_ToolStripMenuItem.Enabled)

            ' Saved twice: the live settings are encoded in place by the first save.
            For Each StrIni As String In {StrIni1, StrIni2}
                ' The driver answers the save dialog with this path. The loop runs it once for
                ' each file.
                Using ClsDrv As DialogDriver = DialogDriver.FileDialog(StrIni)
                    ClsForm.File_TSMI_Write.PerformClick()
                End Using
            Next
            ' After two saves the live account still splits to user1. The second file also lacks
            ' the string "ACNT1". Together these show the repeated save did not encode again.
            Assert.Equal("user1", UserOf(Mdl_Main.ClsPub_PgInfo.Cls_Copy.Str_Account_CopySourceFolder1))
            Assert.DoesNotContain("ACNT1", File.ReadAllText(StrIni2))

            ' The screen, the options and the mode are all changed after the save, so the load has
            ' to restore each of them.
            ClsForm.Txt_Mode01_01_02.Text = "/other"
            ClsForm.Chk_Mode02_01_04.Checked = False
            ClsForm.Cmb_Mode02_01_02.SelectedIndex = 0
            ClsForm.Mode_D_ToolStripMenuItem.PerformClick()
            Using ClsDrv As DialogDriver = DialogDriver.FileDialog(StrIni2)
                ClsForm.File_TSMI_Read.PerformClick()
            End Using
            ' Tab index 2 again shows that the mode came from the file, not from the mode D click
            ' just before the load.
            Assert.Equal(2, ClsForm.TabControl1.SelectedIndex)
            Assert.Equal("/tmp/cmp", ClsForm.Txt_Mode01_01_02.Text)
            Assert.True(ClsForm.Chk_Mode02_01_04.Checked)
            Assert.Equal(2, ClsForm.Cmb_Mode02_01_02.SelectedIndex)
            ' The source folder and radio choice were set in code before the form opened, and they
            ' also return through the file.
            Assert.Equal("/tmp/src", ClsForm.Txt_Mode02_01_01.Text)
            Assert.True(ClsForm.RB_Mode01_01_02.Checked)
            ' The two any-folder sources fill the combo box items in their saved order.
            Assert.Equal({"/d1", "/d2"}, ClsForm.Cmb_Mode01_01_01.Items.Cast(Of Object).Select(Function(o) o.ToString()))
            Assert.Equal("/srv/share", ClsForm.CLB_Mode02_01_04.Items(0).ToString())
            With Mdl_Main.ClsPub_PgInfo
                Assert.Equal("/tmp/cmp", .Cls_DIFF.Str_DestinationFolder)
                ' Decoded once on load: a doubly encoded account would still be a token here.
                Assert.StartsWith("ACNT1|", .Cls_Copy.Str_Account_CopySourceFolder1)
                ' Both accounts still split to their plain users after the load. The source entry
                ' and the destination entry are checked separately.
                Assert.Equal("user1", UserOf(.Cls_Copy.Str_Account_CopySourceFolder1))
                Assert.Equal("user2", UserOf(.Cls_Copy.Cls_CopySourceOne_DestinationFolders.Str_Account_Folders(0)))
            End With

            ' A file that is no settings file changes nothing, not even unsaved edits.
            ClsForm.Txt_Mode01_01_02.Text = "/edited"
            Using ClsDrv As DialogDriver = DialogDriver.FileDialog(StrBad)
                ClsForm.File_TSMI_Read.PerformClick()
            End Using
            ' The tab index and the edited text keep their values, and no message box is shown for
            ' the rejected file.
            Assert.Equal("/edited", ClsForm.Txt_Mode01_01_02.Text)
            Assert.Equal(2, ClsForm.TabControl1.SelectedIndex)
            Assert.Empty(ClsMsg.Texts)
        End Using
    End Sub

End Class
