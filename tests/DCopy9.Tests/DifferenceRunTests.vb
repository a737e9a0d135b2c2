Imports System.Windows.Forms
Imports DCopy9

Public Class DifferenceRunTests

    Private Shared ReadOnly DateOld As New Date(2020, 5, 6, 7, 8, 10)

    ' 比較元: same / 新しい(新しい) / sub/size(サイズ違い) / sub/only_src / sub/deep/deep(2 階層下) / srconly/
    ' 比較先: same / 新しい(古い) / sub/size / only_cmp / cmponly/
    Private Shared Function MakeTree(ByVal StrRoot As String) As String()
        ' MakeTree returns the source folder first and the compare folder second, and callers
        ' index 0 and 1 in that order.
        Dim StrSrc As String = Path.Combine(StrRoot, "src")
        Dim StrCmp As String = Path.Combine(StrRoot, "cmp")
        WriteFile(Path.Combine(StrSrc, "same.txt"), "same")
        WriteFile(Path.Combine(StrSrc, "新しい.txt"), "newer source")
        WriteFile(Path.Combine(StrSrc, "sub", "size.txt"), "longer source text")
        WriteFile(Path.Combine(StrSrc, "sub", "only_src.txt"), "only in source")
        WriteFile(Path.Combine(StrSrc, "sub", "deep", "deep.txt"), "two levels down")
        WriteFile(Path.Combine(StrCmp, "same.txt"), "same")
        WriteFile(Path.Combine(StrCmp, "新しい.txt"), "old compare")
        WriteFile(Path.Combine(StrCmp, "sub", "size.txt"), "short")
        WriteFile(Path.Combine(StrCmp, "only_cmp.txt"), "only in compare")
        ' These empty folders each exist in only one tree, so they produce the folder-difference
        ' lines of the log and add no copied files.
        Directory.CreateDirectory(Path.Combine(StrSrc, "srconly"))
        Directory.CreateDirectory(Path.Combine(StrCmp, "cmponly"))
        ' Writing a file stamps it with the current time, so every file in both trees is reset to
        ' DateOld afterwards. Without this, same.txt would differ by timestamp and the
        ' identical-file count of 1 would no longer hold.
        For Each StrFile As String In Directory.GetFiles(StrRoot, "*", SearchOption.AllDirectories)
            File.SetLastWriteTime(StrFile, DateOld)
        Next
        ' This is set after the loop so the loop does not overwrite it. It makes the source
        ' 新しい.txt one day newer than its compare partner.
        File.SetLastWriteTime(Path.Combine(StrSrc, "新しい.txt"), DateOld.AddDays(1))
        Return {StrSrc, StrCmp}
    End Function

    ' 差分モードの画面に入力し、オプション(タイムスタンプとサイズを比較、フォルダー差分をログに書く)を
    ' 選んでコピー開始を押す。
    Private Shared Function Run(ByVal StrSrc As String, ByVal StrCmp As String, ByVal StrCopy As String, ByVal StrLog As String, ByVal BlnLogOnly As Boolean,
                                Optional ByVal IntStyle As Cls_Main.CYRIBEX_DIFFERENCE_COMPARE_STYLE = Cls_Main.CYRIBEX_DIFFERENCE_COMPARE_STYLE.STYLE_DIFFER) As MsgBoxAnswerer
        ' The answerer is created before the form starts and is disposed only after the form is.
        ' Callers still read Texts and Saw on it after Dispose.
        Dim ClsAnswer As New MsgBoxAnswerer
        Using ClsForm As Form1 = StartForm1()
            ' Tab 0 is the difference mode. The control names are used as they stand.
            ClsForm.TabControl1.SelectedIndex = 0
            ClsForm.RB_Mode01_01_01.Checked = True
            ClsForm.Txt_Mode01_01_01.Text = StrSrc
            ClsForm.Txt_Mode01_01_02.Text = StrCmp
            ClsForm.Chk_Mode01_01_02.Checked = True
            ClsForm.RB_Mode01_02_01.Checked = True
            ClsForm.RB_Mode01_02_01_01.Checked = True
            ClsForm.Txt_Mode01_02_01.Text = StrCopy
            ClsForm.Txt_Mode01_03.Text = StrLog
            ClsForm.Chk_Mode01_03_02.Checked = BlnLogOnly
            ' These options go into the shared ClsPub_PgInfo rather than onto the form, and they
            ' are set before the click that reads them.
            ClsPub_PgInfo.Cls_DIFF.Bln_CW_TimeStamp = True
            ClsPub_PgInfo.Cls_DIFF.Bln_CW_FileSize = True
            ClsPub_PgInfo.Cls_DIFF.Bln_Log_NotFile_WriteFolderInfo = True
            ClsPub_PgInfo.Cls_DIFF.Int_CompareStyle = IntStyle
            ' Callers read the copy folder and the log as soon as Run returns, so they depend on
            ' the run being over when this click returns.
            ClsForm.Btn_Copy.PerformClick()
        End Using
        ClsAnswer.Dispose()
        Return ClsAnswer
    End Function

    ' 違いのあるファイル(新しい方・片方のみ)が日時フォルダーにタイムスタンプ付きでコピーされ、
    ' ログに設定・各ファイルの行・件数・フォルダー差分が書かれる。試用状態ではサブフォルダーは 1 階層まで。
    <Fact>
    Public Sub DifferenceMode_CopiesTheDifferingFilesAndWritesTheLog()
        Dim StrRoot As String = NewTempDir()
        Dim StrTree() As String = MakeTree(StrRoot)
        Dim StrCopy As String = Path.Combine(StrRoot, "copy")
        Dim StrLog As String = Path.Combine(StrRoot, "diff.log")

        Dim ClsAnswer As MsgBoxAnswerer = Run(StrTree(0), StrTree(1), StrCopy, StrLog, False)

        Assert.True(ClsAnswer.Saw("試用状態"), String.Join(" / ", ClsAnswer.Texts))
        Assert.True(ClsAnswer.Saw("コピーが終わりました。"), String.Join(" / ", ClsAnswer.Texts))
        ' Assert.Single requires exactly one folder under the copy folder for the run, and its
        ' name must be fourteen digits.
        Dim StrDated As String = Assert.Single(Directory.GetDirectories(StrCopy))
        Assert.Matches("^\d{14}$", Path.GetFileName(StrDated))
        ' Each path is cut to be relative to the dated folder and sorted ordinally, so the order
        ' is fixed. The ASCII names sort before 新しい.txt.
        Dim StrCopied As String() = Directory.GetFiles(StrDated, "*", SearchOption.AllDirectories).Select(Function(s) s.Substring(StrDated.Length + 1)).OrderBy(Function(s) s, StringComparer.Ordinal).ToArray()
        ' Four files are copied. only_cmp.txt comes from the compare tree and the other three from
        ' the source. same.txt is absent, and so is deep.txt, which is two levels down.
        Assert.Equal({"only_cmp.txt", Path.Combine("sub", "only_src.txt"), Path.Combine("sub", "size.txt"), "新しい.txt"}, StrCopied)
        Assert.Equal("newer source", File.ReadAllText(Path.Combine(StrDated, "新しい.txt")))
        Assert.Equal("longer source text", File.ReadAllText(Path.Combine(StrDated, "sub", "size.txt")))
        ' The copy keeps the source's write time, which is one day after DateOld.
        Assert.Equal(DateOld.AddDays(1), File.GetLastWriteTime(Path.Combine(StrDated, "新しい.txt")))

        ' The log is read with Encoding.Default, so these asserts need it to have been written in
        ' that same encoding.
        Dim StrLogText As String = File.ReadAllText(StrLog, Text.Encoding.Default)
        Assert.Contains("階層下フォルダは1階層まで", StrLogText)
        ' A pair found in both trees is written as ● and six spaces before the source path, then
        ' the compare path indented by eight spaces.
        Assert.Contains("●      " & Path.Combine(StrTree(0), "新しい.txt") & vbCrLf & Space(8) & Path.Combine(StrTree(1), "新しい.txt"), StrLogText)
        ' A compare-only file has ファイルなし, indented by eight spaces, standing for its missing
        ' source side. The ● line that follows is indented by four spaces.
        Assert.Contains(Space(8) & "ファイルなし" & vbCrLf & "    ●  " & Path.Combine(StrTree(1), "only_cmp.txt"), StrLogText)
        ' The counts trace back to MakeTree: 4 targets, 4 copied, 0 failed, and same.txt as the
        ' one identical pair.
        Assert.Contains("コピー対象ファイル数：4" & vbCrLf & "コピー成功ファイル数：4" & vbCrLf & "コピー失敗ファイル数：0" & vbCrLf & "同一ファイル件数：1", StrLogText)
        ' The empty folders srconly and cmponly each appear under their own heading.
        Assert.Contains("比較元のみに存在するフォルダー" & vbCrLf & "    srconly" & vbCrLf & "  比較先のみに存在するフォルダー" & vbCrLf & "    cmponly" & vbCrLf, StrLogText)
    End Sub

    ' 「ログファイルのみ取得する」: 同じ違いが◎でログに書かれ、何もコピーされない。
    <Fact>
    Public Sub DifferenceMode_LogOnly_WritesTheMarksAndCopiesNothing()
        Dim StrRoot As String = NewTempDir()
        Dim StrTree() As String = MakeTree(StrRoot)
        Dim StrCopy As String = Path.Combine(StrRoot, "copy")
        Dim StrLog As String = Path.Combine(StrRoot, "diff.log")

        Dim ClsAnswer As MsgBoxAnswerer = Run(StrTree(0), StrTree(1), StrCopy, StrLog, True)

        Assert.True(ClsAnswer.Saw("コピーが終わりました。"), String.Join(" / ", ClsAnswer.Texts))
        ' In log-only mode the copy folder is not even created.
        Assert.False(Directory.Exists(StrCopy))
        Dim StrLogText As String = File.ReadAllText(StrLog, Text.Encoding.Default)
        ' The lines have the same layout as in the copying run, with ◎ in place of ●.
        Assert.Contains("◎      " & Path.Combine(StrTree(0), "新しい.txt"), StrLogText)
        Assert.Contains("    ◎  " & Path.Combine(StrTree(1), "only_cmp.txt"), StrLogText)
        ' The target count is zero, although the log still lists the same differences.
        Assert.Contains("コピー対象ファイル数：0", StrLogText)
    End Sub

    ' 「比較元のみ」: 両方にある組は(並びの最後の 新しい.txt も)外れ、比較元だけのファイルがコピーされる。
    <Fact>
    Public Sub DifferenceMode_SourceOnly_CopiesOnlyTheFilesMissingFromTheCompareFolder()
        Dim StrRoot As String = NewTempDir()
        Dim StrTree() As String = MakeTree(StrRoot)
        Dim StrCopy As String = Path.Combine(StrRoot, "copy")

        Dim ClsAnswer As MsgBoxAnswerer = Run(StrTree(0), StrTree(1), StrCopy, Path.Combine(StrRoot, "diff.log"), False,
                                              Cls_Main.CYRIBEX_DIFFERENCE_COMPARE_STYLE.STYLE_SOURCE_FOUND_ONLY)

        Assert.True(ClsAnswer.Saw("コピーが終わりました。"), String.Join(" / ", ClsAnswer.Texts))
        Dim StrDated As String = Assert.Single(Directory.GetDirectories(StrCopy))
        Assert.Equal({Path.Combine(StrDated, "sub", "only_src.txt")}, Directory.GetFiles(StrDated, "*", SearchOption.AllDirectories))
    End Sub

End Class
