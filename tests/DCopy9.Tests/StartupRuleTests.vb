' Rules the jobs rest on at start-up: the licence state (trial, with sub-folders one level deep),
' the extension dialog that fills the option lists, and the program's data folder.
Imports System.Windows.Forms
Imports DCopy9

Public Class StartupRuleTests

    ''' <summary>The condition Form1 tests before each run and scan.</summary>
    Private Shared Function IsTrial() As Boolean
        ' Or is used, not OrElse, so both sides are evaluated. The state is trial when the sample
        ' flag is False or the two dates differ.
        Return BlnPub_SampleProgram = False Or DatePub_RegkeyDate <> DatePub_OkProgramDate
    End Function

    <Fact>
    Public Sub LicenceState_IsTrialHoweverTheProgramIsStarted()
        Assert.True(IsTrial())
        For Each BlnInputShow As Boolean In {False, True}
            For Each BlnMsgShow As Boolean In {False, True}
                Assert.False(Fnc_RegInputShow(Now, IntPub_ProgramSerialNo, IntPub_ProgramSerialNoDummy, BlnInputShow, BlnMsgShow))
                Assert.True(IsTrial())
            Next
        Next
    End Sub

    <Fact>
    Public Sub TrialScan_ListsSubFoldersOneLevelDeep()
        ' root/a/b/c: with the settings Form1.GetSourceFile applies in the trial state, a scan with
        ' sub-folders lists root and a only.
        Dim StrRoot As String = NewTempDir()
        Directory.CreateDirectory(Path.Combine(StrRoot, "a", "b", "c"))
        Fnc_RegInputShow(Now, IntPub_ProgramSerialNo, IntPub_ProgramSerialNoDummy, False, False)
        Assert.True(IsTrial())
        Dim ClsFound As New List(Of String)
        Using ClsFile As New CYRIBEXFile
            ' With a count of 0 and sub-folders requested, the scan is expected to report root and
            ' a, but not b or c.
            ClsFile.SetSubFolderCheckCount = True
            ClsFile.GetFolderList_SubFolderClassNoCheck = True
            ClsFile.SubFolderCheckCount = 0
            ' The callback records each added path without its trailing separator, so it can be
            ' compared with paths built by Path.Combine.
            Assert.True(ClsFile.GetFolderList(StrRoot, True, 0, 0, True,
                Sub(s, e) ClsFound.Add(e.AddPath.TrimEnd(Path.DirectorySeparatorChar)), Nothing, Nothing, True, True, Nothing))
        End Using
        ' Sorted ordinally, so the order in which the callback reports folders does not matter.
        ClsFound.Sort(StringComparer.Ordinal)
        Assert.Equal({StrRoot, Path.Combine(StrRoot, "a")}, ClsFound)
    End Sub

    ''' <summary>Shows Dialog_AddExName on a list, types the text and presses OK.</summary>
    Private Shared Function AddExName(ByVal ClsList As ListBox, ByVal StrTyped As String, ByVal ClsAnswer As MsgBoxAnswerer) As DialogResult
        Using ClsDialog As New Dialog_AddExName
            ClsDialog.ExNameListBox = ClsList
            ClsDialog.Show()
            ClsDialog.Txt_ExName.Text = StrTyped
            ClsDialog.OK_Button.PerformClick()
            Application.DoEvents()
            Return ClsDialog.DialogResult
        End Using
    End Function

    <Fact>
    Public Sub AddExName_AddsTheTypedExtensionToTheGivenList()
        Using ClsList As New ListBox, ClsAnswer As New MsgBoxAnswerer
            ClsList.Items.Add("LOG")
            Assert.Equal(DialogResult.OK, AddExName(ClsList, " *.txt ", ClsAnswer))
            Assert.Equal({"LOG", "txt"}, ClsList.Items.Cast(Of String)())
            Assert.Empty(ClsAnswer.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub AddExName_RefusesAnEmptyOrKnownExtensionWithAMessage()
        Using ClsList As New ListBox, ClsAnswer As New MsgBoxAnswerer
            ClsList.Items.Add("txt")
            Assert.NotEqual(DialogResult.OK, AddExName(ClsList, " ", ClsAnswer))
            Assert.True(ClsAnswer.Saw("拡張子を入力してください。"))
            Assert.NotEqual(DialogResult.OK, AddExName(ClsList, "TXT", ClsAnswer))
            Assert.True(ClsAnswer.Saw("既に登録されています"))
            Assert.Equal({"txt"}, ClsList.Items.Cast(Of String)())
        End Using
    End Sub

    <Fact>
    Public Sub PgCommonDataFolder_IsTheProgramsFolderUnderApplicationData()
        Dim StrData As String = UseTempDataFolder()
        Dim StrExpected As String = Path.Combine(StrData, "ZENVAVEX", "差分ファイルコピーツール9") & Path.DirectorySeparatorChar
        Assert.Equal(StrExpected, GetPgCommonDataFolder(False, Nothing, Nothing, False, Nothing))
        Assert.False(Directory.Exists(StrExpected))
        Assert.Equal(StrExpected, GetPgCommonDataFolder(True, Nothing, Nothing, False, Nothing))
        Assert.True(Directory.Exists(StrExpected))
        Assert.Equal(StrExpected & "Log" & Path.DirectorySeparatorChar, GetPgCommonDataFolder(False, Nothing, Nothing, False, "Log"))
    End Sub

End Class
