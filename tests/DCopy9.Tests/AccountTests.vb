Imports System.Windows.Forms
Imports DCopy9

''' <summary>
''' Tests for network account settings, from the account dialogs through saving and loading to
''' connecting shares when a copy starts.
''' </summary>
Public Class AccountTests

    ' ツール→ミラーモード アカウント設定: コピー元フォルダーを選んでアカウント設定(パスワードの不一致は
    ' メッセージ)、戻る(OK)。設定は暗号化して保存され、読み込み後に DivisionAccount で元に戻る。
    <Fact>
    Public Sub AccountDialog_StoresAnEncodedAccountThatComesBackAfterSaveAndLoad()
        Dim StrShare As String = NewTempDir()
        Dim StrMark As String = Nothing
        ' The driver lambdas receive the dialogs as they open from the menu click; StrMark is read
        ' while the account dialog is still open so it can be checked after the Using block.
        Using ClsForm As Form1 = StartForm1(), ClsAnswer As New MsgBoxAnswerer,
              DrvSet As New ModalDialogDriver(Of Dialog_SetAccount)(Sub(s)
                                                                                          s.Txt_UserName.Text = "user1"
                                                                                          s.Txt_PW.Text = "pw1"
                                                                                          s.Txt_CheckPW.Text = "pw2"
                                                                                          ' The first OK, with mismatched passwords, must be
                                                                                          ' refused with the message asserted below; the
                                                                                          ' second, after the check field is corrected, is
                                                                                          ' accepted.
                                                                                          s.OK_Button.PerformClick()
                                                                                          s.Txt_CheckPW.Text = "pw1"
                                                                                          s.OK_Button.PerformClick()
                                                                                      End Sub),
              DrvAcc As New ModalDialogDriver(Of Dialog_Account)(Sub(d)
                                                                                       d.LV_Mirror_01.Items(0).Selected = True
                                                                                       d.Btn_Mirror_01.PerformClick()
                                                                                       ' After Btn_Mirror_01 sets an account for the
                                                                                       ' selected source row, that row's text is expected
                                                                                       ' to be the mark ●.
                                                                                       StrMark = d.LV_Mirror_01.Items(0).Text
                                                                                       d.OK_Button.PerformClick()
                                                                                   End Sub)
            ' This folder is what DivisionAccount must later return as the account's folder.
            ClsForm.Txt_Mode03_01.Text = StrShare
            ClsForm.Account_M_ToolStripMenuItem.PerformClick()
            Assert.True(ClsAnswer.Saw("入力したパスワードが一致しません。"))
        End Using
        Assert.Equal("●", StrMark)

        Dim StrFile As String = Path.Combine(NewTempDir(), "account.DCIF")
        WriteProgramIni(ClsPub_PgInfo, StrFile)
        Dim StrText As String = File.ReadAllText(StrFile)
        ' Neither the plain user name nor the plain Base64 of its UTF-8 bytes may appear in the
        ' saved file.
        Assert.DoesNotContain("user1", StrText)
        Assert.DoesNotContain(Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("user1")), StrText)

        Dim ClsRead As New Cls_Main.CYRIBEXPgInfo
        ReadProgramIni(StrFile, ClsRead)
        Dim StrUser As String = Nothing, StrPass As String = Nothing, StrFolder As String = Nothing
        ' A freshly read object shows the account survived the file; DivisionAccount splits the
        ' stored value into user, password and folder.
        Call New Cls_Main().DivisionAccount(ClsRead.Cls_Mirror.Str_Account_SourceFolder, StrUser, StrPass, StrFolder)
        Assert.Equal({"user1", "pw1", StrShare}, {StrUser, StrPass, StrFolder})
    End Sub

    ' 実行開始時の NetConnect: アカウントのある比較元(ここにある共有)は接続でき、比較先(ない共有)は
    ' エラーログに「ネットワークの接続ができませんでした。」と書かれる。
    <Fact>
    Public Sub Run_ConnectsFoldersWithAccounts_AndLogsTheShareThatFails()
        UseTempDataFolder()
        ' With a leading slash the absolute temp path becomes //tmp/..., a share-style path that
        ' still resolves locally; Substring(1) below removes that slash to create the real folder.
        Dim StrRoot As String = "/" & NewTempDir()          ' Mono の UNC 形式 //tmp/dcopy9test_…
        Dim StrLog As String = Path.Combine(NewTempDir(), "err.log")
        Dim ClsMain As New Cls_Main
        Dim ClsInfo As New Cls_Main.CYRIBEXPgInfo
        With ClsInfo.Cls_DIFF
            .Str_SourceFolder1 = StrRoot & "/src"
            ' UnionAccount joins user, password and folder into the account field, the inverse of
            ' DivisionAccount.
            ClsMain.UnionAccount(.Str_Account_SourceFolder1, "u1", "p1", .Str_SourceFolder1)
            .Str_DestinationFolder = "//nosuchserver/share/cmp"
            ClsMain.UnionAccount(.Str_Account_DestinationFolder, "u2", "p2", .Str_DestinationFolder)
            .Str_CopyFolder1 = StrRoot & "/out"
        End With
        ClsInfo.Cls_Option.Bln_ErrorMsgCreateLog = True
        ClsInfo.Cls_Option.Str_ErrorMsgFileName = StrLog
        Directory.CreateDirectory(StrRoot.Substring(1) & "/src")
        ' Passing True creates the common data folder if needed, so PgInfo.xml can be written
        ' there for the form to load.
        WriteProgramIni(ClsInfo, Path.Combine(GetPgCommonDataFolder(True, Nothing, Nothing, False, Nothing), "PgInfo.xml"))

        ' The global info is reset so the form must take its settings from the file, and the stop
        ' flag is cleared so the run goes ahead.
        Mdl_Main.ClsPub_PgInfo = New Cls_Main.CYRIBEXPgInfo
        BlnPub_CopyStopFlag = False
        Using ClsForm As New Form1, ClsAnswer As New MsgBoxAnswerer
            ClsForm.Show()
            ' DoEvents lets the form finish loading before the copy button is pressed.
            Application.DoEvents()
            ClsForm.Btn_Copy.PerformClick()
        End Using
        Dim StrText As String = File.ReadAllText(StrLog)
        Assert.Contains("ネットワークの接続ができませんでした。", StrText)
        Assert.Contains("接続先：//nosuchserver/share/cmp", StrText)
        ' The working share must not appear in the log at all.
        Assert.DoesNotContain(StrRoot, StrText)
    End Sub

End Class
