Imports System.Windows.Forms
Imports DCopy9

''' <summary>
''' Mirror mode (ミラーモード) run twice through Form1's own start button, with changes to the
''' source between the runs. The program is in the trial state, so sub-folders are left out.
''' </summary>
Public Class MirrorRunTests

    ''' <summary>
    ''' Every source file gets this whole-second time, so a mirror copy's time can equal it exactly.
    ''' </summary>
    Private Shared ReadOnly DtCls_Time As New DateTime(2020, 1, 2, 3, 4, 5)

    ''' <summary>Form1 on the mirror tab with the folders filled and 前回コピーした時の情報を参照する on.</summary>
    Private Shared Function NewMirrorForm(ByVal StrSrc As String, ByVal StrDst As String) As Form1
        Dim ClsForm As Form1 = StartForm1()
        ' Tab 2 is the mirror mode. Chk_Mode03_03 is the info option from the summary, and the
        ' last test turns it off again.
        ClsForm.TabControl1.SelectedIndex = 2
        ClsForm.Txt_Mode03_01.Text = StrSrc
        ClsForm.Chk_Mode03_01.Checked = True
        ClsForm.Txt_Mode03_02.Text = StrDst
        ClsForm.Chk_Mode03_03.Checked = True
        Return ClsForm
    End Function

    ''' <summary>Writes a source file with a whole-second time, so the copy's time can be compared exactly.</summary>
    Private Shared Sub WriteSource(ByVal StrPath As String, ByVal StrText As String)
        WriteFile(StrPath, StrText)
        ' The time is set after writing, because writing stamps the current time.
        File.SetLastWriteTime(StrPath, DtCls_Time)
    End Sub

    <Fact>
    Public Sub TwoRuns_MirrorFollowsTheSourceAndUsesTheInfoFile()
        Dim StrSrc As String = NewTempDir(), StrDst As String = NewTempDir()
        ' sub/s.txt exists to show that sub-folders are left out in the trial state.
        WriteSource(Path.Combine(StrSrc, "a.txt"), "a1")
        WriteSource(Path.Combine(StrSrc, "b.txt"), "b1")
        WriteSource(Path.Combine(StrSrc, "u.txt"), "u1")
        WriteSource(Path.Combine(StrSrc, "sub", "s.txt"), "s1")
        ' old.txt exists only in the mirror, and the first run deletes it.
        WriteFile(Path.Combine(StrDst, "old.txt"), "not in the source")
        Using ClsForm As Form1 = NewMirrorForm(StrSrc, StrDst), ClsAns As New MsgBoxAnswerer
            ' 1st run: no info file yet, so the mirror folder is read.
            ClsForm.Btn_Copy.PerformClick()
            ' The mirror copy keeps the source's write time.
            Assert.Equal(DtCls_Time, File.GetLastWriteTime(Path.Combine(StrDst, "a.txt")))
            Assert.False(File.Exists(Path.Combine(StrDst, "old.txt")))
            ' No sub folder is made in the mirror.
            Assert.False(Directory.Exists(Path.Combine(StrDst, "sub")))
            ' A change made in the mirror only is not seen on the 2nd run, which reads the info file.
            File.WriteAllText(Path.Combine(StrDst, "u.txt"), "changed in the mirror")
            ' Between the runs, b.txt is removed from the source, a.txt is rewritten and c.txt is
            ' added.
            File.Delete(Path.Combine(StrSrc, "b.txt"))
            WriteSource(Path.Combine(StrSrc, "a.txt"), "a2 changed")
            WriteSource(Path.Combine(StrSrc, "c.txt"), "c1")
            ClsForm.Btn_Copy.PerformClick()
            ' Each of the two runs ends with the finish message, so it is counted twice.
            Assert.Equal(2, ClsAns.Texts.Where(Function(s) s = "コピーが終わりました。").Count)
        End Using
        Assert.Equal("a2 changed", File.ReadAllText(Path.Combine(StrDst, "a.txt")))
        Assert.Equal("c1", File.ReadAllText(Path.Combine(StrDst, "c.txt")))
        Assert.False(File.Exists(Path.Combine(StrDst, "b.txt")))
        ' The mirror's own text survives, because the second run does not copy u.txt again.
        Assert.Equal("changed in the mirror", File.ReadAllText(Path.Combine(StrDst, "u.txt")))
        ' With the default settings, the info file is kept in the mirror folder under this name.
        Assert.True(File.Exists(Path.Combine(StrDst, "DCopyMirrorFolderInfo.FMIF")))
    End Sub

    <Fact>
    Public Sub KeepDeleted_ADeletedFileStaysWhileItsTermRuns()
        Dim StrSrc As String = NewTempDir(), StrDst As String = NewTempDir()
        WriteSource(Path.Combine(StrSrc, "a.txt"), "a1")
        WriteSource(Path.Combine(StrSrc, "b.txt"), "b1")
        ' Found in the mirror on the 1st run, with no mirror day recorded yet: its term starts now.
        WriteFile(Path.Combine(StrDst, "old.txt"), "not in the source")
        Using ClsForm As Form1 = NewMirrorForm(StrSrc, StrDst), ClsAns As New MsgBoxAnswerer
            ' A file deleted from the source is kept, with a term of one day.
            ClsForm.Chk_Mode03_02.Checked = True
            ' The enum value doubles as the combo box index.
            ClsForm.Cmb_Mode03_02_1.SelectedIndex = Cls_Main.CYRIBEX_MIRROR_LEAVE_TERM_STYLE.STYLE_DAY
            ClsForm.NUD_Mode03_02_2.Value = 1
            ClsForm.Btn_Copy.PerformClick()
            File.Delete(Path.Combine(StrSrc, "b.txt"))
            ClsForm.Btn_Copy.PerformClick()
            Assert.True(ClsAns.Saw("コピーが終わりました。"))
        End Using
        ' b.txt still holds its first-run text one run after its source was deleted.
        Assert.Equal("b1", File.ReadAllText(Path.Combine(StrDst, "b.txt")))
        ' old.txt, found only in the mirror, is also kept.
        Assert.True(File.Exists(Path.Combine(StrDst, "old.txt")))
    End Sub

    <Fact>
    Public Sub InfoFileInAChosenFolder_IsFoundAgainThroughMFICF()
        Dim StrSrc As String = NewTempDir(), StrDst As String = NewTempDir(), StrInfo As String = NewTempDir()
        WriteSource(Path.Combine(StrSrc, "a.txt"), "a1")
        WriteSource(Path.Combine(StrSrc, "b.txt"), "b1")
        Using ClsForm As Form1 = NewMirrorForm(StrSrc, StrDst), ClsAns As New MsgBoxAnswerer
            ' This goes into the shared settings before the first click, so the info files are
            ' written to StrInfo instead of the mirror.
            ClsPub_PgInfo.Cls_Mirror.Int_CreateInfoFile = Cls_Main.CYRIBEX_MIRROR_CREATE_INFO_FILE.CREATE_SELECT_FOLDER
            ClsPub_PgInfo.Cls_Mirror.Str_CreateInfoFileFolder = StrInfo
            ClsForm.Btn_Copy.PerformClick()
            File.Delete(Path.Combine(StrSrc, "b.txt"))
            ClsForm.Btn_Copy.PerformClick()
            Assert.True(ClsAns.Saw("コピーが終わりました。"))
        End Using
        ' b.txt is deleted through the info kept in StrInfo.
        Assert.False(File.Exists(Path.Combine(StrDst, "b.txt")))
        ' Only a.txt is left in the mirror, so no info file was written there.
        Assert.Equal({"a.txt"}, Directory.GetFiles(StrDst).Select(Function(s) Path.GetFileName(s)))
        ' StrInfo holds MFICF.FMIF and exactly one file matching NSD*.FMIF.
        Assert.True(File.Exists(Path.Combine(StrInfo, "MFICF.FMIF")))
        Assert.Single(Directory.GetFiles(StrInfo, "NSD*.FMIF"))
    End Sub

    ' 前回コピーした時の情報を参照する がオフなら、ミラー元にないファイルは残る。ヘルプもそう書く。
    <Fact>
    Public Sub WithoutTheInfoOption_NothingIsDeletedAsTheHelpSays()
        Dim StrSrc As String = NewTempDir(), StrDst As String = NewTempDir()
        WriteSource(Path.Combine(StrSrc, "a.txt"), "a1")
        WriteFile(Path.Combine(StrDst, "old.txt"), "not in the source")
        Using ClsForm As Form1 = NewMirrorForm(StrSrc, StrDst), ClsAns As New MsgBoxAnswerer
            ' NewMirrorForm turned the option on, and it is turned off here before the run.
            ClsForm.Chk_Mode03_03.Checked = False
            ClsForm.Btn_Copy.PerformClick()
            Assert.True(ClsAns.Saw("コピーが終わりました。"))
        End Using
        Assert.Equal("a1", File.ReadAllText(Path.Combine(StrDst, "a.txt")))
        ' old.txt is not in the source but stays in the mirror.
        Assert.True(File.Exists(Path.Combine(StrDst, "old.txt")))
        ' The help text is read from HELP/HELP.HTM under the application path, so the help's
        ' wording is checked along with the behaviour.
        Assert.Contains("ミラー元にないファイル・フォルダーは、「前回コピーした時の情報を参照する」を選んだときだけミラーフォルダーから削除されます。",
                        File.ReadAllText(Path.Combine(Mdl_FileFolder.GetAppPath(), "HELP", "HELP.HTM")))
    End Sub

End Class
