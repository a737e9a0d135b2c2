Imports System.Windows.Forms
Imports DCopy9

''' <summary>
''' Runs Form1's copy mode end to end: settings go in through PgInfo.xml, and the files on disk are
''' checked afterwards.
''' </summary>
Public Class CopyRunTests

    ''' <summary>
    ''' Source timestamp; destination files are set a day either side of it to drive the
    ''' newer-timestamp rule.
    ''' </summary>
    Private Shared ReadOnly DateSrc As New Date(2020, 5, 6, 7, 8, 10)

    ' コピーモードの設定を PgInfo.xml に書き、Form1 を起動してコピー開始を押す(確認は全て「はい」)。
    Private Shared Function Run(ByVal ClsInfo As Cls_Main.CYRIBEXPgInfo) As MsgBoxAnswerer
        ' Forces copy mode whatever the caller set.
        ClsInfo.Int_CopyMode = Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_COPY
        Dim ClsAnswer As New MsgBoxAnswerer
        Using ClsForm As Form1 = StartForm1(ClsInfo)
            ' Tab index 1 shows the form opened on the copy tab, so the loaded settings took
            ' effect.
            Assert.Equal(1, ClsForm.TabControl1.SelectedIndex)
            ClsForm.Btn_Copy.PerformClick()
        End Using
        ' The answerer is disposed after the form closes; its recorded texts are still read by the
        ' callers.
        ClsAnswer.Dispose()
        Return ClsAnswer
    End Function

    Private Shared Function FolderInfo(ByVal StrFolders() As String, ByVal BlnChecked() As Boolean) As Cls_Main.CYRIBEXPgInfo_FolderInfo
        ' New String(Length - 1) {} has one element per folder, all Nothing, so no folder has an
        ' account.
        Return New Cls_Main.CYRIBEXPgInfo_FolderInfo With {.Str_Folders = StrFolders, .Bln_Folders = BlnChecked, .Str_Account_Folders = New String(StrFolders.Length - 1) {}}
    End Function

    ' 1 つのコピー元からチェックした 2 つのコピー先へ(チェックなしの 3 つ目には何も入らない)。
    ' 上書き規則「最終更新日が新しいファイルを残す」: 新しいコピー先は残り、古いコピー先は上書き。
    ' コピー先にないフォルダーもでき、ファイルの日時はコピー元と同じ。
    <Fact>
    Public Sub CopyMode_CopiesOneSourceToTheCheckedDestinations()
        Dim StrRoot As String = NewTempDir()
        Dim StrSrc As String = Path.Combine(StrRoot, "src")
        Dim StrDst() As String = {Path.Combine(StrRoot, "d1"), Path.Combine(StrRoot, "d2"), Path.Combine(StrRoot, "d3")}
        ' Source files sit at two depths so subfolder copying is exercised.
        WriteFile(Path.Combine(StrSrc, "a.txt"), "source a")
        WriteFile(Path.Combine(StrSrc, "sub", "b.txt"), "source b")
        File.SetLastWriteTime(Path.Combine(StrSrc, "a.txt"), DateSrc)
        File.SetLastWriteTime(Path.Combine(StrSrc, "sub", "b.txt"), DateSrc)
        WriteFile(Path.Combine(StrDst(0), "a.txt"), "newer dest")
        ' d1's a.txt is a day newer than the source, so it must survive.
        File.SetLastWriteTime(Path.Combine(StrDst(0), "a.txt"), DateSrc.AddDays(1))
        WriteFile(Path.Combine(StrDst(0), "sub", "b.txt"), "older dest")
        ' d1's sub/b.txt is a day older, so it must be overwritten.
        File.SetLastWriteTime(Path.Combine(StrDst(0), "sub", "b.txt"), DateSrc.AddDays(-1))
        ' d2 starts empty, so the copy must create its sub folder; d3 is unchecked and must stay
        ' empty.
        Directory.CreateDirectory(StrDst(1))
        Directory.CreateDirectory(StrDst(2))

        Dim ClsInfo As New Cls_Main.CYRIBEXPgInfo
        With ClsInfo.Cls_Copy
            .Int_CopySourceStyle = Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER
            .Str_CopySourceFolder1 = StrSrc
            .Bln_CopySourceSubFolder1 = True
            .Int_CopySourceOverWriteStyle = Cls_Main.CYRIBEX_COPY_OVERWRITE_STYLE.STYLE_NEWTIMESTAMP
            .Cls_CopySourceOne_DestinationFolders = FolderInfo(StrDst, {True, True, False})
        End With
        Dim ClsAnswer As MsgBoxAnswerer = Run(ClsInfo)

        ' On failure the joined message texts show what the form said instead.
        Assert.True(ClsAnswer.Saw("コピーが終わりました。"), String.Join(" / ", ClsAnswer.Texts))
        Assert.Equal("newer dest", File.ReadAllText(Path.Combine(StrDst(0), "a.txt")))
        Assert.Equal("source b", File.ReadAllText(Path.Combine(StrDst(0), "sub", "b.txt")))
        Assert.Equal("source a", File.ReadAllText(Path.Combine(StrDst(1), "a.txt")))
        Assert.Equal("source b", File.ReadAllText(Path.Combine(StrDst(1), "sub", "b.txt")))
        ' The copy keeps the source's last write time.
        Assert.Equal(DateSrc, File.GetLastWriteTime(Path.Combine(StrDst(1), "sub", "b.txt")))
        Assert.Empty(Directory.GetFileSystemEntries(StrDst(2)))
    End Sub

    ' チェックした複数のコピー元から 1 つのコピー先へ、コピー元の最下層フォルダー名を作り、
    ' コピーリスト(Shift_JIS、引用符付きの行あり)に書かれたファイルだけをコピーする。
    <Fact>
    Public Sub CopyMode_CopiesTheListedFilesOfTheCheckedSourcesIntoOneFolder()
        Dim StrRoot As String = NewTempDir()
        Dim StrSrc() As String = {Path.Combine(StrRoot, "s1"), Path.Combine(StrRoot, "s2"), Path.Combine(StrRoot, "s3")}
        For Each StrOne As String In StrSrc
            WriteFile(Path.Combine(StrOne, "日本語.txt"), Path.GetFileName(StrOne) & " jp")
            WriteFile(Path.Combine(StrOne, "sub", "b.log"), Path.GetFileName(StrOne) & " b")
            WriteFile(Path.Combine(StrOne, "other.txt"), "not listed")
        Next
        Dim StrDst As String = Path.Combine(StrRoot, "dst")
        Directory.CreateDirectory(StrDst)
        Dim StrList As String = Path.Combine(StrRoot, "list.txt")
        ' The list is saved in code page 932 (Shift_JIS), and its second entry is in double quotes
        ' yet must still match b.log.
        File.WriteAllText(StrList, "日本語.txt" & vbCrLf & """b.log""" & vbCrLf, Text.Encoding.GetEncoding(932))

        Dim ClsInfo As New Cls_Main.CYRIBEXPgInfo
        With ClsInfo.Cls_Copy
            .Int_CopySourceStyle = Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ANY_FOLDER
            ' s3 is unchecked, so nothing from it may arrive.
            .Cls_CopySourceFolders = FolderInfo(StrSrc, {True, True, False})
            .Bln_CopySourceFoldersSub = True
            .Str_CopySourceAny_DestinationFolder = StrDst
            .Int_CopySourceAnyOverWriteStyle = Cls_Main.CYRIBEX_COPY_OVERWRITE_STYLE.STYLE_OVERWRITE
            ' CreateLastFolder puts each source's files under its last folder name, s1 or s2,
            ' inside dst.
            .Bln_CopySourceAny_CreateLastFolder = True
            .Int_CopySourceAny_CopyObject = Cls_Main.CYRIBEX_COPY_OBJECT_STYLE.STYLE_LIST
            .Int_CopySourceAny_TargetStyle = Cls_Main.CYRIBEX_COPY_TARGET_STYLE.STYLE_LIST_COPY
            .Str_CopySourceAny_CopyList = StrList
            ' This must be the code page the list was written with, or the Japanese name would be
            ' read wrongly.
            .Enc_ListEncodeing = Text.Encoding.GetEncoding(932)
        End With
        Dim ClsAnswer As MsgBoxAnswerer = Run(ClsInfo)

        Assert.True(ClsAnswer.Saw("コピーが終わりました。"), String.Join(" / ", ClsAnswer.Texts))
        ' Paths are made relative to dst and sorted ordinally so the comparison does not depend on
        ' the order GetFiles returns.
        Dim StrLanded() As String = Directory.GetFiles(StrDst, "*", SearchOption.AllDirectories).Select(Function(s) s.Substring(StrDst.Length + 1)).OrderBy(Function(s) s, StringComparer.Ordinal).ToArray()
        ' other.txt is absent because it is not in the list.
        Assert.Equal({Path.Combine("s1", "sub", "b.log"), Path.Combine("s1", "日本語.txt"), Path.Combine("s2", "sub", "b.log"), Path.Combine("s2", "日本語.txt")}, StrLanded)
        ' The same names from two sources do not clash: s2's file holds s2's text.
        Assert.Equal("s2 jp", File.ReadAllText(Path.Combine(StrDst, "s2", "日本語.txt")))
    End Sub

    ' 1 つのコピー元(x.txt, y.txt, ay.txt, 日.txt, sub/y.txt)から 1 つのコピー先へ、オプションを決めて
    ' コピーし、コピー先にできたファイル(相対パス、順序比較で並べて | でつないだもの)を返す。
    Private Shared Function CopyOneFolder(ByVal ActOption As Action(Of Cls_Main.CYRIBEXPgInfo_Copy), ParamArray StrNames() As String) As String
        Dim StrRoot As String = NewTempDir()
        Dim StrSrc As String = Path.Combine(StrRoot, "src"), StrDst As String = Path.Combine(StrRoot, "dst")
        For Each StrName As String In StrNames
            ' Each file's content is its own relative name.
            WriteFile(Path.Combine(StrSrc, StrName), StrName)
        Next
        Directory.CreateDirectory(StrDst)
        Dim ClsInfo As New Cls_Main.CYRIBEXPgInfo
        With ClsInfo.Cls_Copy
            .Str_CopySourceFolder1 = StrSrc
            .Bln_CopySourceSubFolder1 = True
            .Int_CopySourceOverWriteStyle = Cls_Main.CYRIBEX_COPY_OVERWRITE_STYLE.STYLE_OVERWRITE
            .Cls_CopySourceOne_DestinationFolders = FolderInfo({StrDst}, {True})
        End With
        ' The caller's options run after the defaults above and may override them.
        ActOption(ClsInfo.Cls_Copy)
        Dim ClsAnswer As MsgBoxAnswerer = Run(ClsInfo)
        Assert.True(ClsAnswer.Saw("コピーが終わりました。"), String.Join(" / ", ClsAnswer.Texts))
        ' Sorting ordinally and joining with | lets a test compare the whole result as one string.
        Return String.Join("|", Directory.GetFiles(StrDst, "*", SearchOption.AllDirectories).Select(Function(f) f.Substring(StrDst.Length + 1)).OrderBy(Function(f) f, StringComparer.Ordinal))
    End Function

    ' コピーリスト(Shift_JIS)の項目は名前全体か、フォルダー区切りの後から始まるパスの末尾にだけ一致する
    ' (y.txt は ay.txt に一致しない)。区切りで始まる項目 /a.txt は a.txt に一致し、ba.txt には一致しない。
    ' UTF-8 と読み違えた 日.txt は置換文字の行になり、どの .txt にも一致しない。
    <Theory>
    <InlineData(932, "a.txt|sub/y.txt|y.txt|日.txt")>
    <InlineData(65001, "a.txt|sub/y.txt|y.txt")>
    Public Sub CopyList_AnEntryMatchesAWholeNameOrPathTail(ByVal IntReadCodePage As Integer, ByVal StrExpected As String)
        Dim StrList As String = Path.Combine(NewTempDir(), "list.txt")
        ' The third entry begins with the directory separator, and it is this entry that must
        ' match a.txt but not ba.txt.
        File.WriteAllText(StrList, "y.txt" & vbCrLf & "日.txt" & vbCrLf & Path.DirectorySeparatorChar & "a.txt" & vbCrLf, Text.Encoding.GetEncoding(932))
        ' With 932 the list reads as written, and x.txt, ay.txt and ba.txt stay out; with 65001,
        ' 日.txt also drops out.
        Assert.Equal(StrExpected, CopyOneFolder(
            Sub(c)
                c.Int_CopySourceOne_CopyObject = Cls_Main.CYRIBEX_COPY_OBJECT_STYLE.STYLE_LIST
                c.Int_CopySourceOne_TargetStyle = Cls_Main.CYRIBEX_COPY_TARGET_STYLE.STYLE_LIST_COPY
                c.Str_CopySourceOne_CopyList = StrList
                c.Enc_ListEncodeing = Text.Encoding.GetEncoding(IntReadCodePage)
            End Sub, "x.txt", "y.txt", "ay.txt", "日.txt", Path.Combine("sub", "y.txt"), "a.txt", "ba.txt"))
    End Sub

    ' 拡張子設定 txt,LOG: 「指定のみ」は拡張子のないファイルを外し、「指定以外」はそれを残す。
    <Theory>
    <InlineData(Cls_Main.CYRIBEX_DIFFERENCE_GET_EXNAME_STYLE.STYLE_SELECT, "a.txt|b.log")>
    <InlineData(Cls_Main.CYRIBEX_DIFFERENCE_GET_EXNAME_STYLE.STYLE_NOT_SELECT, "c.dat|noext")>
    Public Sub ExtensionFilter_AFileWithoutExtensionIsNoneOfTheChosen(ByVal IntStyle As Cls_Main.CYRIBEX_DIFFERENCE_GET_EXNAME_STYLE, ByVal StrExpected As String)
        Assert.Equal(StrExpected, CopyOneFolder(
            Sub(c)
                ' Extensions are given without dots and in mixed case; b.log being chosen by LOG
                ' shows the comparison ignores case.
                c.Cls_ExName.Str_Get_ExName = "txt,LOG"
                c.Cls_ExName.Int_Get_ExName_Style = IntStyle
            End Sub, "a.txt", "b.log", "c.dat", "noext"))
    End Sub

End Class
