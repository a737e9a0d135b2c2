Imports System.Windows.Forms
Imports DCopy9

' ツール メニューのオプション画面: Form1 のメニュー項目から開き(メニューのハンドラーが ShowDialog する)、
' コントロールを変えて OK を押し、選んだ値が ClsPub_PgInfo に入ったことを確かめる。
Public Class OptionDialogTests

    ''' <summary>コンボの項目のうち、コードページが IntCodePage のもの。</summary>
    Private Shared Function EncodeItem(ByVal ClsCmb As ComboBox, ByVal IntCodePage As Integer) As Object
        ' The items are CYRIBEX_EncodeInfo objects. First throws if no item has the code page, so
        ' a missing encoding stops the test right here.
        Return ClsCmb.Items.Cast(Of CYRIBEXPG_Main.CYRIBEX_EncodeInfo)().First(Function(i) i.Encode.CodePage = IntCodePage)
    End Function

    ' オプション: 開くと現在の設定が表示され、キャンセルは何も変えず、OK はエラーログの設定を格納する。
    <Fact>
    Public Sub Option_OkStoresTheErrorLogSettings_CancelLeavesThem()
        Dim StrLog As String = Path.Combine(NewTempDir(), "err.log")
        Dim StrShown As String = Nothing
        Using ClsForm As Form1 = StartForm1()
            ' The path is stored before the dialog opens, so the dialog should show it.
            ClsPub_PgInfo.Cls_Option.Str_ErrorMsgFileName = "/tmp/before.log"
            ' The driver acts on the Dialog_Option that the menu handler shows. It is in place
            ' before the click and disposed after it.
            Using New ModalDialogDriver(Of Dialog_Option)(Sub(d)
                                                              StrShown = d.Txt_LogPath.Text
                                                              d.Chk_ErrMsgLog.Checked = True
                                                              d.Txt_LogPath.Text = StrLog
                                                              ' Three controls were changed before Cancel, and
                                                              ' none of those changes may reach ClsPub_PgInfo.
                                                              d.Cancel_Button.PerformClick()
                                                          End Sub)
                ClsForm.Option_ToolStripMenuItem.PerformClick()
            End Using
            Assert.Equal("/tmp/before.log", StrShown)
            ' It is still False after Cancel, although the box was checked.
            Assert.False(ClsPub_PgInfo.Cls_Option.Bln_ErrorMsgCreateLog)
            Assert.Equal("/tmp/before.log", ClsPub_PgInfo.Cls_Option.Str_ErrorMsgFileName)

            Using New ModalDialogDriver(Of Dialog_Option)(Sub(d)
                                                              d.Chk_ErrMsgLog.Checked = True
                                                              d.Txt_LogPath.Text = StrLog
                                                              ' The item is picked by code page, not by its
                                                              ' position in the list.
                                                              d.Cmb_07_04.SelectedItem = EncodeItem(d.Cmb_07_04, 1200)
                                                              d.Chk_DispErrMsg.Checked = True
                                                              d.OK_Button.PerformClick()
                                                          End Sub)
                ClsForm.Option_ToolStripMenuItem.PerformClick()
            End Using
        End Using
        ' This is read after the form is disposed, since the stored values live in ClsPub_PgInfo.
        With ClsPub_PgInfo.Cls_Option
            Assert.True(.Bln_ErrorMsgCreateLog)
            Assert.Equal(StrLog, .Str_ErrorMsgFileName)
            ' Both the Encoding object and the stored integer carry the chosen code page.
            Assert.Equal(1200, .Enc_ErrLogEncodeing.CodePage)
            Assert.Equal(1200, .Int_ErrLogEncodeing)
            ' Checking Chk_DispErrMsg stores Bln_NotDispErrorMsg as True.
            Assert.True(.Bln_NotDispErrorMsg)
        End With
    End Sub

    ' エラーログ(表示しない): 開始の確認で止まった実行(ミラー先が空)も、その実行の時刻をモード名の後に書く。
    <Fact>
    Public Sub ErrorLog_ARunStoppedByItsStartCheckCarriesItsTime()
        Dim StrLog As String = Path.Combine(NewTempDir(), "err.log")
        ' A separate CYRIBEXPgInfo is passed to StartForm1: mirror mode with a source folder and
        ' no mirror folder.
        Dim ClsInfo As New Cls_Main.CYRIBEXPgInfo
        ClsInfo.Int_CopyMode = Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_MIRROR
        ClsInfo.Cls_Mirror.Str_SourceFolder = NewTempDir()
        With ClsInfo.Cls_Option
            .Bln_ErrorMsgCreateLog = True
            .Str_ErrorMsgFileName = StrLog
            ' Messages are written to the log instead of being shown.
            .Bln_NotDispErrorMsg = True
        End With
        ' The logged time has only whole seconds, so it can fall just below the moment the run
        ' started. Going one second back keeps it in range.
        Dim DateBefore As Date = Now.AddSeconds(-1)
        Using ClsForm As Form1 = StartForm1(ClsInfo), ClsAnswer As New MsgBoxAnswerer
            ClsForm.Btn_Copy.PerformClick()
        End Using
        Dim StrLines() As String = File.ReadAllLines(StrLog)
        ' The message that stopped the run is the last line of the log.
        Assert.Contains("ミラー先フォルダーが見つかりません。", StrLines.Last())
        ' Exactly one line starts with the mode name and a full-width colon, and the rest of that
        ' line is the run time.
        Dim StrTime As String = StrLines.Single(Function(s) s.StartsWith("ミラーモード：")).Substring("ミラーモード：".Length)
        ' InvariantCulture keeps "/" and ":" as literal separators, whatever the current culture
        ' is.
        Assert.InRange(Date.ParseExact(StrTime, "yyyy/MM/dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture), DateBefore, Now)
    End Sub

    ' 差分モード オプション: 比較方法(クイック比較の内容が空ならメッセージ)、属性の詳細(属性なしならメッセージ)、
    ' 取得方法、拡張子の追加(空ならメッセージ)を選んで OK。
    <Fact>
    Public Sub DiffOption_OkStoresCompareRuleAttributesGetRuleAndExtensions()
        ' This becomes True only if the dialog is still open, with DialogResult None, after the
        ' first OK.
        Dim BlnStayedOpen As Boolean = False
        Using ClsForm As Form1 = StartForm1(), ClsAnswer As New MsgBoxAnswerer,
              DrvAttr As New ModalDialogDriver(Of Dialog_Attributes)(Sub(a)
                                                                         ' The first OK, with Select and no attribute, gives
                                                                         ' 属性が指定されていません。. Checking Hidden then lets the
                                                                         ' second OK through.
                                                                         a.RB_Select.Checked = True
                                                                         a.OK_Button.PerformClick()
                                                                         a.Chk_Hidden.Checked = True
                                                                         a.OK_Button.PerformClick()
                                                                     End Sub),
              DrvEx As New ModalDialogDriver(Of Dialog_AddExName)(Sub(x)
                                                                      ' A blank name brings up 拡張子を入力してください。. "*.log" is
                                                                      ' then stored as "log".
                                                                      x.Txt_ExName.Text = " "
                                                                      x.OK_Button.PerformClick()
                                                                      x.Txt_ExName.Text = "*.log"
                                                                      x.OK_Button.PerformClick()
                                                                  End Sub),
              DrvDiff As New ModalDialogDriver(Of Dialog_DIFF_Option)(Sub(d)
                                                                          ' On tab 1, quick compare with all four items off
                                                                          ' makes the first OK show the quick-compare message,
                                                                          ' and the dialog stays open.
                                                                          d.TabControl1.SelectedIndex = 1
                                                                          d.RB_02_01.Checked = True
                                                                          d.Chk_02_01_01.Checked = False
                                                                          d.Chk_02_01_02.Checked = False
                                                                          d.Chk_02_01_03.Checked = False
                                                                          d.Chk_02_01_04.Checked = False
                                                                          d.OK_Button.PerformClick()
                                                                          BlnStayedOpen = (d.DialogResult = DialogResult.None)
                                                                          ' Size and attributes are turned on, and
                                                                          ' Btn_02_01_03 opens Dialog_Attributes.
                                                                          d.Chk_02_01_02.Checked = True
                                                                          d.Chk_02_01_03.Checked = True
                                                                          d.Btn_02_01_03.PerformClick()
                                                                          ' RB_03_03 becomes GET_SOURCE and RB_05_03 becomes
                                                                          ' STYLE_SELECT. Btn_05_01 opens Dialog_AddExName.
                                                                          d.TabControl1.SelectedIndex = 2
                                                                          d.RB_03_03.Checked = True
                                                                          d.TabControl1.SelectedIndex = 4
                                                                          d.RB_05_03.Checked = True
                                                                          d.Btn_05_01.PerformClick()
                                                                          ' The second OK passes every check and stores the
                                                                          ' settings.
                                                                          d.OK_Button.PerformClick()
                                                                      End Sub)
            ClsForm.Option_D_ToolStripMenuItem.PerformClick()
            Assert.True(ClsAnswer.Saw("クイック比較の場合は、比較内容を1つ以上選択してください。"))
            Assert.True(ClsAnswer.Saw("属性が指定されていません。"))
            Assert.True(ClsAnswer.Saw("拡張子を入力してください。"))
        End Using
        Assert.True(BlnStayedOpen)
        With ClsPub_PgInfo.Cls_DIFF
            Assert.Equal(Cls_Main.CYRIBEX_DIFFERENCE_COMPARE_WAY.COMP_QUICK, .Int_CompareWay)
            ' The timestamp box was turned off and never turned back on.
            Assert.False(.Bln_CW_TimeStamp)
            Assert.True(.Bln_CW_FileSize)
            Assert.True(.Bln_CW_FileAttributes)
            Assert.Equal(Cls_Main.CYRIBEX_DIFFERENCE_FILE_ATTRIBUTES_CHECK_STYLE.CHECK_SELECT, .Int_CW_FA_CheckStyle)
            Assert.True(.Bln_CW_FA_Hidden)
            ' Only Hidden was checked in the attributes dialog.
            Assert.False(.Bln_CW_FA_ReadOnly)
            Assert.Equal(Cls_Main.CYRIBEX_DIFFERENCE_GET_WAY.GET_SOURCE, .Int_GetWay)
            Assert.Equal(Cls_Main.CYRIBEX_DIFFERENCE_GET_EXNAME_STYLE.STYLE_SELECT, .Cls_ExName.Int_Get_ExName_Style)
            Assert.Equal("log", .Cls_ExName.Str_Get_ExName)
        End With
    End Sub

    ' 差分モード オプション: 保存された値が範囲外(過去 0 か月)なら画面への読み込みが途中で止まるので、
    ' OK は押せず、読めなかった設定を画面の既定値で上書きしない。
    <Fact>
    Public Sub DiffOption_AStoredValueOutOfRangeLeavesOkOff()
        ' It starts True, so a dialog that never opens cannot pass.
        Dim BlnOkEnabled As Boolean = True
        Using ClsForm As Form1 = StartForm1(),
              DrvDiff As New ModalDialogDriver(Of Dialog_DIFF_Option)(Sub(d)
                                                                          ' The button state is read while the dialog is open.
                                                                          ' Cancel then closes it with nothing stored.
                                                                          BlnOkEnabled = d.OK_Button.Enabled
                                                                          d.Cancel_Button.PerformClick()
                                                                      End Sub)
            ' The value goes into the shared settings before the click that opens the dialog.
            ClsPub_PgInfo.Cls_DIFF.Cls_Condition.Int_FileTimeStamp_Past_Month = 0
            ClsForm.Option_D_ToolStripMenuItem.PerformClick()
        End Using
        Assert.False(BlnOkEnabled)
    End Sub

    ' コピーモード オプション: 日付指定で開始日・終了日のどちらもなければメッセージ。開始日、除く拡張子、
    ' コピーリストのエンコードを選んで OK。
    <Fact>
    Public Sub CopyOption_OkStoresDateConditionExtensionsAndListEncoding()
        ' This becomes True only if the first OK leaves the dialog open.
        Dim BlnStayedOpen As Boolean = False
        Using ClsForm As Form1 = StartForm1(), ClsAnswer As New MsgBoxAnswerer,
              DrvEx As New ModalDialogDriver(Of Dialog_AddExName)(Sub(x)
                                                                      x.Txt_ExName.Text = "tmp"
                                                                      x.OK_Button.PerformClick()
                                                                  End Sub),
              DrvCopy As New ModalDialogDriver(Of Dialog_COPY_Option)(Sub(d)
                                                                          d.TabControl1.SelectedIndex = 1
                                                                          ' The select style is chosen with neither a start
                                                                          ' day nor an end day, so the first OK shows the date
                                                                          ' message.
                                                                          d.Chk_01_02.Checked = True
                                                                          d.RB_01_02_03.Checked = True
                                                                          d.Chk_01_02_03_01.Checked = False
                                                                          d.Chk_01_02_03_02.Checked = False
                                                                          d.OK_Button.PerformClick()
                                                                          BlnStayedOpen = (d.DialogResult = DialogResult.None)
                                                                          ' Only a start day is given, and the end day stays
                                                                          ' off.
                                                                          d.Chk_01_02_03_01.Checked = True
                                                                          d.DTP_01_02_03_01.Value = New Date(2021, 1, 2)
                                                                          d.TabControl1.SelectedIndex = 2
                                                                          ' RB_02_02 becomes STYLE_NOT_SELECT. Btn_02_01 opens
                                                                          ' Dialog_AddExName, and "tmp" is stored as typed.
                                                                          d.RB_02_02.Checked = True
                                                                          d.Btn_02_01.PerformClick()
                                                                          d.TabControl1.SelectedIndex = 3
                                                                          ' The copy-list encoding is chosen on tab 3 by code
                                                                          ' page.
                                                                          d.Cmb_03_01.SelectedItem = EncodeItem(d.Cmb_03_01, 1200)
                                                                          d.OK_Button.PerformClick()
                                                                      End Sub)
            ClsForm.Option_C_ToolStripMenuItem.PerformClick()
            Assert.True(ClsAnswer.Saw("取得条件の日付指定が設定されていません。"))
        End Using
        Assert.True(BlnStayedOpen)
        With ClsPub_PgInfo.Cls_Copy
            Assert.True(.Cls_Condition.Bln_FileTimeStamp)
            Assert.Equal(Cls_Main.CYRIBEX_DIFFERENCE_CONDITION_FILE_TIMESTAMP_PAST.STYLE_SELECT, .Cls_Condition.Int_FileTimeStamp_PastStyle)
            Assert.True(.Cls_Condition.Bln_FileTimeStamp_Past_StartDay)
            Assert.False(.Cls_Condition.Bln_FileTimeStamp_Past_EndDay)
            ' .Date drops any time part the picker value may carry.
            Assert.Equal(New Date(2021, 1, 2), .Cls_Condition.Date_FileTimeStamp_Past_StartDay.Date)
            Assert.Equal(Cls_Main.CYRIBEX_DIFFERENCE_GET_EXNAME_STYLE.STYLE_NOT_SELECT, .Cls_ExName.Int_Get_ExName_Style)
            Assert.Equal("tmp", .Cls_ExName.Str_Get_ExName)
            Assert.Equal(1200, .Enc_ListEncodeing.CodePage)
        End With
    End Sub

    ' ミラーモード オプション: 情報ファイルを指定フォルダーに置き、同時コピー数を 3 にして OK。
    <Fact>
    Public Sub MirrorOption_OkStoresInfoFileFolderAndSimultaneousCopies()
        Dim StrInfoDir As String = NewTempDir()
        Using ClsForm As Form1 = StartForm1(),
              DrvMirror As New ModalDialogDriver(Of Dialog_MIRROR_Option)(Sub(d)
                                                                              ' RB_01_02 becomes CREATE_SELECT_FOLDER, and its
                                                                              ' folder is taken from Txt_01_02_01.
                                                                              d.RB_01_02.Checked = True
                                                                              d.Txt_01_02_01.Text = StrInfoDir
                                                                              ' The NUD value 3 is stored as
                                                                              ' Int_SimultaneousCopyFileCount.
                                                                              d.NUD_01_05.Value = 3
                                                                              d.OK_Button.PerformClick()
                                                                          End Sub)
            ClsForm.Option_M_ToolStripMenuItem.PerformClick()
        End Using
        With ClsPub_PgInfo.Cls_Mirror
            Assert.Equal(Cls_Main.CYRIBEX_MIRROR_CREATE_INFO_FILE.CREATE_SELECT_FOLDER, .Int_CreateInfoFile)
            Assert.Equal(StrInfoDir, .Str_CreateInfoFileFolder)
            Assert.Equal(3, .Int_SimultaneousCopyFileCount)
        End With
    End Sub

End Class
