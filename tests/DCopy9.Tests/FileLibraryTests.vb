' CYRIBEXFile: the path and file-name rules, the log/text-file line functions, and the file and
' folder calls (kernel32 through libdcopyk32.so) on a temporary tree.
Imports System.Text
Imports DCopy9

Public Class FileLibraryTests

    ''' <summary>
    ''' S is the platform's separator, so the path expectations below hold on both Windows and
    ''' Linux.
    ''' </summary>
    Private Shared ReadOnly S As String = Path.DirectorySeparatorChar

    ''' <summary>root/日本語ファイル.txt, root/.hidden, root/readonly.txt (read-only),
    ''' root/サブ/nested/deep.txt</summary>
    Private Shared Function MakeTree() As String
        Dim StrRoot As String = NewTempDir()
        WriteFile(Path.Combine(StrRoot, "日本語ファイル.txt"), "日本語")
        WriteFile(Path.Combine(StrRoot, ".hidden"), "h")
        WriteFile(Path.Combine(StrRoot, "readonly.txt"), "r")
        ' The read-only attribute is set only after the file is written.
        ' DeleteFile_RemovesAReadOnlyFile depends on it being set.
        File.SetAttributes(Path.Combine(StrRoot, "readonly.txt"), FileAttributes.ReadOnly)
        WriteFile(Path.Combine(StrRoot, "サブ", "nested", "deep.txt"), "d")
        Return StrRoot
    End Function

    ' ---- path and file-name rules ----

    <Fact>
    Public Sub GetLastNameAndCutLastPath_SplitAtTheLastSeparator()
        Using ClsFile As New CYRIBEXFile
            ' A trailing separator is passed over, so the last folder name comes back. A name with
            ' no separator comes back whole.
            Assert.Equal("c.txt", ClsFile.GetLastName(S & "a" & S & "b" & S & "c.txt"))
            Assert.Equal("b", ClsFile.GetLastName(S & "a" & S & "b" & S))
            Assert.Equal("name", ClsFile.GetLastName("name"))
            ' CutLastPath drops the last part, passing over a trailing separator. With no
            ' separator the input comes back unchanged, and an empty string gives Nothing.
            Assert.Equal(S & "a", ClsFile.CutLastPath(S & "a" & S & "b" & S))
            Assert.Equal("name", ClsFile.CutLastPath("name"))
            Assert.Null(ClsFile.CutLastPath(""))
        End Using
    End Sub

    <Fact>
    Public Sub DecompositionFileName_SplitsFolderNameAndLastExtension()
        Using ClsFile As New CYRIBEXFile
            ' The outputs are seeded with "x", so the Nothing results of the second call show that
            ' all three outputs are overwritten.
            Dim StrPath As String = "x", StrName As String = "x", StrEx As String = "x"
            ' Only the last dot splits off the extension: b.tar.gz gives the name b.tar and the
            ' extension gz, without the dot.
            Assert.True(ClsFile.DecompositionFileName(S & "d" & S & "b.tar.gz", StrPath, StrName, StrEx))
            Assert.Equal({S & "d", "b.tar", "gz"}, {StrPath, StrName, StrEx})
            ' Empty input still returns True, with all three outputs set to Nothing.
            Assert.True(ClsFile.DecompositionFileName("", StrPath, StrName, StrEx))
            Assert.Equal({Nothing, Nothing, Nothing}, {StrPath, StrName, StrEx})
        End Using
    End Sub

    ' ---- CYRIBEXTextFile ----

    <Fact>
    Public Sub LogWriter_CreatesTheFolderAndWritesOneLinePerPiece()
        ' As the difference-copy log: Open_SWFile, then AppendSW_Line(text, False).
        Dim StrLog As String = Path.Combine(NewTempDir(), "ログ", "run.log")
        ' The ログ folder does not exist yet, so a successful open followed by a readable file shows
        ' that Open_SWFile creates it.
        Using ClsText As New CYRIBEXFile.CYRIBEXTextFile
            Assert.True(ClsText.Open_SWFile(StrLog, Encoding.UTF8, vbCrLf))
            ' The return value is the number of lines written: two pieces count 2. No extra
            ' newline is added after text that already ends in vbCrLf.
            Assert.Equal(2L, ClsText.AppendSW_Line("●開始" & vbCrLf & "a.txt" & vbCrLf, False))
            ' "end" has no newline, so one is added, and it counts as one line.
            Assert.Equal(1L, ClsText.AppendSW_Line("end", False))
        End Using
        Assert.Equal("●開始" & vbCrLf & "a.txt" & vbCrLf & "end" & vbCrLf, File.ReadAllText(StrLog, Encoding.UTF8))
    End Sub

    <Fact>
    Public Sub LogWriter_ReopenedLogHoldsOnlyTheNewRun()
        ' A fixed log name (automatic naming off) is opened again on every run.
        Dim StrLog As String = Path.Combine(NewTempDir(), "run.log")
        ' The file starts with two old lines. Only "new" is left afterwards, so Open_SWFile starts
        ' the file anew instead of appending to it.
        File.WriteAllText(StrLog, "old line 1" & vbCrLf & "old line 2" & vbCrLf)
        Using ClsText As New CYRIBEXFile.CYRIBEXTextFile
            ' UTF8Encoding(False) writes no byte order mark, so the file holds only the text.
            ClsText.Open_SWFile(StrLog, New UTF8Encoding(False), vbCrLf)
            ClsText.AppendSW_Line("new", False)
        End Using
        Assert.Equal("new" & vbCrLf, File.ReadAllText(StrLog))
    End Sub

    <Fact>
    Public Sub TextLines_CountCutAndAppend()
        Dim StrFile As String = Path.Combine(NewTempDir(), "lines.txt")
        Dim ClsEnc As Encoding = New UTF8Encoding(False)
        ' The file holds four lines separated by vbLf, and the last one has no newline.
        File.WriteAllText(StrFile, "1" & vbLf & "二" & vbLf & "3" & vbLf & "4", ClsEnc)
        Using ClsText As New CYRIBEXFile.CYRIBEXTextFile
            ' The last line without a newline still counts.
            Assert.Equal(4L, ClsText.GetTotalLineCount(StrFile, ClsEnc, vbLf))
            ' One line, "1", is removed from the start, and the count returned is 1.
            Assert.Equal(1L, ClsText.DeleteStartLineCount(StrFile, 1, ClsEnc, vbLf))
            Assert.Equal("二" & vbLf & "3" & vbLf & "4", File.ReadAllText(StrFile, ClsEnc))
            ' The last line "4" is removed, and the newline that ended "3" stays.
            Assert.Equal(1L, ClsText.DeleteEndLineCount(StrFile, 1, ClsEnc, vbLf))
            Assert.Equal("二" & vbLf & "3" & vbLf, File.ReadAllText(StrFile, ClsEnc))
            ' AppendOneLine answers with a Boolean. AppendNLine answers with the number of lines
            ' it wrote, here 2 for two vbLf-ended lines.
            Assert.True(ClsText.AppendOneLine(StrFile, "五", ClsEnc, vbLf))
            Assert.Equal(2L, ClsText.AppendNLine(StrFile, "6" & vbLf & "7" & vbLf, ClsEnc, vbLf))
            Assert.Equal("二" & vbLf & "3" & vbLf & "五" & vbLf & "6" & vbLf & "7" & vbLf, File.ReadAllText(StrFile, ClsEnc))
            ' The file now has five lines: 二, 3, 五, 6 and 7.
            Assert.Equal(5L, ClsText.GetTotalLineCount(StrFile, ClsEnc, vbLf))
            ' A last line shorter than a two-byte newline still counts.
            File.WriteAllText(StrFile, "1" & vbCrLf & "2", ClsEnc)
            ' After vbCrLf comes "2", a single character that is shorter than the newline, and it
            ' is still counted.
            Assert.Equal(2L, ClsText.GetTotalLineCount(StrFile, ClsEnc, vbCrLf))
            File.WriteAllText(StrFile, "2", ClsEnc)
            ' A single character with no newline at all is one line.
            Assert.Equal(1L, ClsText.GetTotalLineCount(StrFile, ClsEnc, vbCrLf))
        End Using
    End Sub

    ' ---- files and folders through kernel32 ----

    <Fact>
    Public Sub IsFileAndIsFolder_TellFilesFromFolders()
        Dim StrRoot As String = MakeTree()
        Using ClsFile As New CYRIBEXFile
            ' A non-ASCII name, a dot name and a read-only file are each recognised as files.
            Assert.True(ClsFile.IsFile(Path.Combine(StrRoot, "日本語ファイル.txt")))
            Assert.True(ClsFile.IsFile(Path.Combine(StrRoot, ".hidden")))
            Assert.True(ClsFile.IsFile(Path.Combine(StrRoot, "readonly.txt")))
            ' A folder is not a file, and a file is not a folder.
            Assert.False(ClsFile.IsFile(Path.Combine(StrRoot, "サブ")))
            Assert.True(ClsFile.IsFolder(Path.Combine(StrRoot, "サブ", "nested")))
            Assert.False(ClsFile.IsFolder(Path.Combine(StrRoot, "日本語ファイル.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub GetFileList_ListsEveryFileOfTheFolderOnly()
        ' As Form1.GetSourceFile: no pattern, no sub-folders, no attribute filter, synchronous.
        Dim StrRoot As String = MakeTree()
        Dim ClsFound As New List(Of String)
        Using ClsFile As New CYRIBEXFile
            ' Each found file reaches the handler as a full path in e.AddPath. The nested deep.txt
            ' is not among them.
            Assert.True(ClsFile.GetFileList(StrRoot, Nothing, False, 0, 0, 0,
                Sub(s, e) ClsFound.Add(e.AddPath), Nothing, Nothing, Nothing, Nothing, True))
        End Using
        ' The order in which files arrive is not asserted, so the list is sorted ordinally: "."
        ' before "r", and ASCII before 日.
        ClsFound.Sort(StringComparer.Ordinal)
        Dim StrExpected As String() = {".hidden", "readonly.txt", "日本語ファイル.txt"}
        Assert.Equal(StrExpected.Select(Function(n) Path.Combine(StrRoot, n)), ClsFound)
    End Sub

    <Fact>
    Public Sub GetFileList_AQuestionMarkInThePatternIsOneCharacter()
        Dim StrRoot As String = NewTempDir()
        ' abc and aabc contain a?c.txt. abxc has two characters between a and c, and ac has none.
        For Each StrName As String In {"abc.txt", "abxc.txt", "ac.txt", "aabc.txt"}
            WriteFile(Path.Combine(StrRoot, StrName), StrName)
        Next
        Dim ClsFound As New List(Of String)
        Using ClsFile As New CYRIBEXFile
            ClsFile.GetFileList(StrRoot, "a?c.txt", False, 0, 0, 0, Sub(s, e) ClsFound.Add(Path.GetFileName(e.AddPath)), Nothing, Nothing, Nothing, Nothing, True)
        End Using
        ClsFound.Sort(StringComparer.Ordinal)
        ' The match is not anchored, so "aabc.txt" holds "abc.txt" after its first "a".
        Assert.Equal({"aabc.txt", "abc.txt"}, ClsFound)
    End Sub

    <Fact>
    Public Sub GetFileList_SortedByNameAndSize_OrdersTheNamesAcrossFolders()
        ' The sorted list (SortOn) with the FileName_FileSize order, sub-folders included.
        Dim StrRoot As String = NewTempDir()
        ' z.txt sorts last by name. Among the y.txt files, the two of size 1 come before the
        ' size-2 file in b, and c stays before d.
        WriteFile(Path.Combine(StrRoot, "a", "z.txt"), "1")
        WriteFile(Path.Combine(StrRoot, "b", "y.txt"), "22")
        WriteFile(Path.Combine(StrRoot, "c", "y.txt"), "1")
        WriteFile(Path.Combine(StrRoot, "d", "y.txt"), "1")
        Dim ClsList As SortedList = Nothing
        Using ClsFile As New CYRIBEXFile
            ClsFile.GetFileList_SortStyle = CYRIBEXFile.CYRIBEX_FileList_Sort_Style.SortOn
            ClsFile.GetFileList_SortType = CYRIBEXFile.CYRIBEX_FILE_SEARCH_DATA_INFO.CYRIBEX_FILE_SEARCH_SORT_STYLE.FileName_FileSize
            ' The handler keeps e.SList, whose keys expose FullName.
            Assert.True(ClsFile.GetFileList(StrRoot, Nothing, True, 0, 0, 0, Sub(s, e) ClsList = e.SList, Nothing, Nothing, Nothing, Nothing, True))
            ' The keys are reached through Object, so FullName is bound at run time. Each full
            ' name is then cut to be relative to StrRoot.
            Dim StrOrder As String() = ClsList.Keys.Cast(Of Object).Select(Function(o) CStr(o.FullName).Substring(StrRoot.Length + 1)).ToArray()
            Assert.Equal({Path.Combine("c", "y.txt"), Path.Combine("d", "y.txt"), Path.Combine("b", "y.txt"), Path.Combine("a", "z.txt")}, StrOrder)
        End Using
    End Sub

    <Fact>
    Public Sub GetFileFolderCount_ReportsRunningUntilTheCountEnds()
        Dim StrRoot As String = MakeTree()
        ' -1 shows that the handler never ran.
        Dim LngFiles As Long = -1
        Using ClsGo As New Threading.ManualResetEvent(False), ClsDone As New Threading.ManualResetEvent(False), ClsFile As New CYRIBEXFile
            ' The call returns True while the count is still going. The handler blocks on ClsGo,
            ' so the count cannot finish before the state is checked.
            Assert.True(ClsFile.GetFileFolderCount(StrRoot, Nothing, False, 0, 0, 0, Nothing, Nothing,
                Sub(s, e)
                    ClsGo.WaitOne(10000)
                    LngFiles = e.FileCount
                    ClsDone.Set()
                End Sub))
            ' This is checked while the handler is still held at ClsGo.
            Assert.Equal(CYRIBEXFile.CYRIBEX_File_Run_Style.Running, ClsFile.IsGetFileFolderCountRunning)
            ClsGo.Set()
            ' Both waits are capped at ten seconds, so a stalled count fails the test instead of
            ' hanging it.
            Assert.True(ClsDone.WaitOne(10000))
        End Using
        ' 3 is the number of files directly in StrRoot. With these arguments, deep.txt under サブ is
        ' not counted.
        Assert.Equal(3L, LngFiles)
    End Sub

    <Fact>
    Public Sub GetFolderSize_AMissingFolderAfterAFinishedRunStillEnds()
        Dim StrRoot As String = MakeTree()
        ' -1 is not an EndStyle member, so if the handler never runs, the final assert fails.
        Dim IntStyle As CYRIBEXFile.CYRIBEXFolderSize.CYRIBEXFolderSize_EndStyle = -1
        Using ClsDone As New Threading.AutoResetEvent(False), ClsSize As New CYRIBEXFile.CYRIBEXFolderSize
            ' The first run, on a folder that exists, has to report its end.
            Assert.True(ClsSize.GetFolderSize(StrRoot, False, Nothing, Nothing, Sub(s, e) ClsDone.Set(), Nothing))
            Assert.True(ClsDone.WaitOne(10000))
            ' The second call reuses the same ClsSize after the first run has reported its end.
            Threading.Thread.Sleep(300)
            ' For a missing folder, GetFolderSize returns False but still calls the end handler,
            ' with EndStyle set to NotSourceFolder.
            Assert.False(ClsSize.GetFolderSize(Path.Combine(StrRoot, "無い"), False, Nothing, Nothing,
                Sub(s, e)
                    IntStyle = e.EndStyle
                    ClsDone.Set()
                End Sub, Nothing))
            Assert.True(ClsDone.WaitOne(1000))
        End Using
        Assert.Equal(CYRIBEXFile.CYRIBEXFolderSize.CYRIBEXFolderSize_EndStyle.NotSourceFolder, IntStyle)
    End Sub

    <Fact>
    Public Sub GetFolderList_ListsTheStartAndAllNestedFolders()
        ' As Form1.GetSourceFile with sub-folders and no sub-folder limit set.
        Dim StrRoot As String = MakeTree()
        Dim ClsFound As New List(Of String)
        Using ClsFile As New CYRIBEXFile
            ' AddPath may end with a separator, so it is trimmed before the comparison. The start
            ' folder is listed as well as both nested folders.
            Assert.True(ClsFile.GetFolderList(StrRoot, True, 0, 0, True,
                Sub(s, e) ClsFound.Add(e.AddPath.TrimEnd(Path.DirectorySeparatorChar)), Nothing, Nothing, True, True, Nothing))
        End Using
        ClsFound.Sort(StringComparer.Ordinal)
        Assert.Equal({StrRoot, Path.Combine(StrRoot, "サブ"), Path.Combine(StrRoot, "サブ", "nested")}, ClsFound)
    End Sub

    <Fact>
    Public Sub CopyFileTime_CarriesTheTimestamps()
        Dim StrRoot As String = MakeTree()
        Dim StrSource As String = Path.Combine(StrRoot, "日本語ファイル.txt")
        Dim StrCopy As String = Path.Combine(StrRoot, "サブ", "nested", "deep.txt")
        ' The times are set and compared in UTC with whole seconds, so the result does not depend
        ' on the local time zone.
        File.SetLastWriteTimeUtc(StrSource, New DateTime(2020, 1, 2, 3, 4, 5, DateTimeKind.Utc))
        File.SetLastAccessTimeUtc(StrSource, New DateTime(2021, 6, 7, 8, 9, 10, DateTimeKind.Utc))
        Using ClsFile As New CYRIBEXFile
            ' Write and access times are carried from the first path to the second.
            Assert.True(ClsFile.CopyFileTime(StrSource, StrCopy))
        End Using
        Assert.Equal(File.GetLastWriteTimeUtc(StrSource), File.GetLastWriteTimeUtc(StrCopy))
        Assert.Equal(File.GetLastAccessTimeUtc(StrSource), File.GetLastAccessTimeUtc(StrCopy))
    End Sub

    <Fact>
    Public Sub CreateFolder_MakesNestedFolders()
        ' Three missing levels are made by a single CreateFolder call.
        Dim StrFolder As String = Path.Combine(NewTempDir(), "新しい", "b", "c")
        Using ClsFile As New CYRIBEXFile
            Assert.True(ClsFile.CreateFolder(StrFolder))
        End Using
        Assert.True(Directory.Exists(StrFolder))
    End Sub

    <Fact>
    Public Sub DeleteFile_RemovesAReadOnlyFile()
        Dim StrFile As String = Path.Combine(MakeTree(), "readonly.txt")
        Using ClsFile As New CYRIBEXFile
            ' The file is removed even though it carries the ReadOnly attribute from MakeTree.
            Assert.True(ClsFile.DeleteFile(StrFile))
        End Using
        Assert.False(File.Exists(StrFile))
    End Sub

    <Fact>
    Public Sub MissingPath_AnswersFalse()
        Dim StrRoot As String = MakeTree()
        Dim StrMissing As String = Path.Combine(StrRoot, "無い")
        Using ClsFile As New CYRIBEXFile
            ' Each call on a missing path answers False.
            Assert.False(ClsFile.IsFile(StrMissing))
            Assert.False(ClsFile.IsFolder(StrMissing))
            Assert.False(ClsFile.GetFileList(StrMissing, Nothing, False, 0, 0, 0, Nothing, Nothing, Nothing, Nothing, Nothing, True))
            Assert.False(ClsFile.GetFolderList(StrMissing, True, 0, 0, True, Nothing, Nothing, Nothing, True, True, Nothing))
            ' CopyFileTime fails whether it is the source or the target that is missing.
            Assert.False(ClsFile.CopyFileTime(StrMissing, Path.Combine(StrRoot, ".hidden")))
            Assert.False(ClsFile.CopyFileTime(Path.Combine(StrRoot, ".hidden"), Path.Combine(StrMissing, "x.txt")))
        End Using
    End Sub

End Class
