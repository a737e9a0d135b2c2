' Five-page wizard dialog that writes a one-line batch file starting this program with chosen
' switches and a settings file. The pages are panels stacked at one spot. SetDisp shows one page
' at a time, tracks the page index and refreshes that page's state. CheckNextButton enables or
' disables the OK/Next button from the current page's inputs and reruns on every text or radio
' change. Page 1 (zero-based) chooses an existing or a new settings file, page 2 names the new
' file, page 3 sets the batch name, folder and switches, and page 4 shows a summary.
' OK_Button_Click advances until the last page, then writes the file at the path SetDisp computed
' there.
Option Strict On
Option Explicit On

Public Class Dialog_Bat_Wizard

    ' ウィザードの表示タイプ
    Private Enum PREVIOUS_NEXT_KIND
        ''' <summary>
        ''' How SetDisp moves: Init builds the page list and shows page 0, while PREVIOUS and NEXT
        ''' step one page back or forward.
        ''' </summary>
        Init_DATA = 0
        PREVIOUS_DATA = 1
        NEXT_DATA = 2
    End Enum

    ' 現在のページ番号
    Private IntCls_NowPageNo As Integer = (-1)

    ' パネルの座標
    Private Int_Panel_TOP As Integer = 0
    ''' <summary>
    ''' Together with Int_Panel_TOP, this is the position SetDisp's initialisation gives every page
    ''' panel.
    ''' </summary>
    Private Int_Panel_LEFT As Integer = 0

    ' ファイル作成するか？
    Private Bln_MakeFile As Boolean = False

    ' パネルコントロール
    Private CtrlPanel_Panel(4) As System.Windows.Forms.Panel
    ''' <summary>
    ''' Index of the final page and the upper bound of CtrlPanel_Panel. On this page the OK button
    ''' becomes the finish button, and OK_Button_Click writes the batch file instead of advancing.
    ''' </summary>
    Private IntCls_LastIndex As Integer = 4
    ' テキストボックスクラス
    Private Cls_TextBox(3) As CYRIBEXTextBox
    Private Str_Text03(3) As String

    ' 変更内容の種類
    Private Enum CHANGE_SOURCE_KIND
        NowSelectFile = 0
        Select_DIFFERENCE = 1
        Select_COPY = 2
        Select_MIRROR = 3
    End Enum
    Private IntCls_ChangeSourceKind As CHANGE_SOURCE_KIND = CHANGE_SOURCE_KIND.NowSelectFile
    Private Enum CHANGE_INI_KIND
        Program = 0
        ''' <summary>
        ''' Set by RB_06_02: pass an existing settings file to the program.
        ''' </summary>
        SelectIni = 1
        ''' <summary>
        ''' Set by RB_06_03: on finish, write the current settings to a new file and pass that file.
        ''' This is the initial value.
        ''' </summary>
        CreateIni = 2
    End Enum
    ''' <summary>
    ''' Changed only by RB_06_Sub. It decides which text box OK_Button_Click reads and what the
    ''' summary page shows.
    ''' </summary>
    Private IntCls_ChangeIniKind As CHANGE_INI_KIND = CHANGE_INI_KIND.CreateIni

    '説明文
    ' 4.ファイルの選択
    Private StrCls_Change_FileList As String = ""
    ''' <summary>
    ''' Computed by SetDisp each time the last page is shown, then trimmed and written by
    ''' OK_Button_Click.
    ''' </summary>
    Private StrCls_BatFileName As String = ""
    Private BlnCls_ChangeApp(4) As Boolean

    ''' <summary>
    ''' Built in Load and shared by the open and save dialogs on pages 1 and 2: settings files
    ''' first, then all files.
    ''' </summary>
    Private StrCls_Filter As String = Nothing

    ''' <summary>
    ''' 完了ボタンクリック
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click

        Try

            ' On the last page the button finishes. On any other page control falls through to
            ' Next_Button_Click_Sub below.
            If IntCls_NowPageNo = IntCls_LastIndex Then
                ' 完了

                ' バッチファイル名の生成
                StrCls_BatFileName = StrCls_BatFileName.Trim

                ' The batch path comes from SetDisp's last-page refresh, so it reflects the page 3
                ' inputs at that time. An existing file is overwritten only after Yes. No returns
                ' with the dialog still open on the last page.
                If Mdl_FileFolder.IsFile(StrCls_BatFileName) Then

                    Dim strMsg As String = ""
                    strMsg &= "既にファイルが存在します。" & vbCrLf
                    strMsg &= "バッチファイルを上書きします。" & vbCrLf & vbCrLf
                    strMsg &= "よろしいですか？"
                    If Mdl_Msg.CYRIBEXMsgBox(strMsg, MessageBoxButtons.YesNo, Nothing, _
                                         MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, Nothing) = System.Windows.Forms.DialogResult.No Then
                        Return
                    End If
                End If


                ' バッチファイル本文生成
                Dim StrBatch As String = ""
                ' The batch line launches this program's own EXE, built from GetAppPath and
                ' GetAppName. It is wrapped in quotes next, so a folder containing spaces stays
                ' one argument.
                Dim StrFullPath As String = Mdl_FileFolder.CheckAndSetLastMark(Mdl_FileFolder.GetAppPath, "\") & _
                                            Mdl_FileFolder.GetAppName & ".EXE"
                StrFullPath = """" & StrFullPath & """"

                Dim StrIniFile As String = Nothing

                '************************************************************************

                Select Case IntCls_ChangeIniKind

                    ' SelectIni passes the chosen existing file. CreateIni first writes
                    ' ClsPub_PgInfo to the named file, so if that write throws, no batch file is
                    ' written and the outer handler reports it. Any other kind leaves StrIniFile
                    ' as Nothing.
                    Case Dialog_Bat_Wizard.CHANGE_INI_KIND.SelectIni
                        StrIniFile = Txt_06_01.Text.Trim

                    Case Dialog_Bat_Wizard.CHANGE_INI_KIND.CreateIni
                        StrIniFile = Txt_07_01.Text.Trim
                        Mdl_Main.WriteProgramIni(Mdl_Main.ClsPub_PgInfo, StrIniFile)
                End Select

                Dim StrOption As String = ""
                If Chk_08_01.Checked Then
                    StrOption &= " /L"
                End If
                If Chk_08_02.Checked Then
                    StrOption &= " /nosplash"
                End If

                ' VB string comparison treats Nothing as "", so no file argument is added without
                ' a settings file. Example: /L checked, splash unchecked and file D:\a.DCIF give
                ' StrOption = " /L "D:\a.DCIF"". Trim then drops the leading space, and the result
                ' follows the quoted EXE after one space.
                If StrIniFile <> "" Then
                    StrOption &= " """ & StrIniFile & """"
                End If

                StrBatch = StrFullPath & " " & StrOption.Trim

                Dim objEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
                ' Append is False, so the file is replaced, not extended.
                My.Computer.FileSystem.WriteAllText(StrCls_BatFileName, StrBatch, False, objEncoding)


                ' 確認
                If Chk_09_01.Checked Then

                    Try
                        ' Wait is False, so notepad opens without blocking and the dialog still
                        ' closes. Only FileNotFoundException is caught here; other Shell errors
                        ' reach the outer handler.
                        Shell("notepad.exe """ & StrCls_BatFileName & """", AppWinStyle.NormalFocus, False, -1)

                    Catch ex As System.IO.FileNotFoundException
                        Mdl_Msg.CYRIBEXMsgBox("メモ帳を起動できませんでした。", _
                                      MessageBoxButtons.OK, Nothing, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, Nothing)
                    End Try
                End If

                ' 完了ボタンクリック後、閉じる処理
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
                Return
            End If


            ' On every page but the last, the OK button acts as Next.
            Call Next_Button_Click_Sub()


        Catch ex As Exception
            ' Any failure ends here with a message and leaves the dialog open on its current
            ' page.
            Mdl_Msg.CYRIBEXMsgBox("ファイルを作成できませんでした。" & vbCrLf & vbCrLf & ex.Message, _
                                  MessageBoxButtons.OK, Nothing, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, Nothing)
            Return

        End Try

    End Sub

    ''' <summary>
    ''' Shared forward step, used by the OK button and by SetDisp's own auto-advance from page 2.
    ''' </summary>
    Private Sub Next_Button_Click_Sub()
        Try
            ' ページ更新
            Call SetDisp(PREVIOUS_NEXT_KIND.NEXT_DATA)

        Catch ex As Exception
            Return
        End Try
    End Sub


    ''' <summary>
    ''' キャンセルボタンクリック
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        ' キャンセルクリック
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' 戻るボタンクリック
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Btn_Return_Click(sender As Object, e As EventArgs) Handles Btn_Return.Click
        Try
            Call Btn_Return_Click_Sub()

        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' The Back button is disabled on page 0 by SetDisp, so stepping back from here never takes the
    ''' index below zero.
    ''' </summary>
    Private Sub Btn_Return_Click_Sub()

        Try
            ' ページ更新
            Call SetDisp(PREVIOUS_NEXT_KIND.PREVIOUS_DATA)

        Catch ex As Exception
            Return
        End Try
    End Sub


    ''' <summary>
    ''' ロード時
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Dialog_Bat_Wizard_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
            StrCls_Filter = "設定ファイル(*.DCIF)|*.DCIF"
            StrCls_Filter &= "|"
            StrCls_Filter &= "すべてのファイル (*.*)|*.*"

            ' Creates one wrapper per Cls_TextBox entry. Entry 0 gets an input mode but no text
            ' box. Entries 1 to 3 wrap the existing-settings, new-settings and batch-name boxes.
            ' The batch-name box is set to FileNameOnly with NullStringOk False.
            For i As Integer = 0 To Cls_TextBox.Length - 1 Step 1
                Cls_TextBox(i) = New CYRIBEXTextBox

                With Cls_TextBox(i)
                    Select Case i
                        Case 0
                            .InputString = CYRIBEXTextBox.INPUT_STRING.ALL

                        Case 1
                            .SetTextBox = Txt_06_01
                            .SetLabel = Nothing
                            .InputString = CYRIBEXTextBox.INPUT_STRING.ALL

                        Case 2
                            .SetTextBox = Txt_07_01
                            .SetLabel = Nothing
                            .InputString = CYRIBEXTextBox.INPUT_STRING.ALL

                        Case 3
                            .SetTextBox = Txt_08_01
                            .SetLabel = Nothing
                            .NullStringOk = False
                            .InputString = CYRIBEXTextBox.INPUT_STRING.FileNameOnly


                    End Select
                End With
            Next

            For z As Integer = 0 To Str_Text03.Length - 1 Step 1
                Str_Text03(z) = Nothing
            Next

            ' ページの更新
            Call SetDisp(PREVIOUS_NEXT_KIND.Init_DATA)

        Catch ex As Exception
            Return
        End Try
    End Sub

    ''' <summary>
    ''' クローズ処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Dialog_Bat_Wizard_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            ' Disposes each wrapper created in Load. The Nothing check covers entries that Load
            ' never reached.
            For i As Integer = 0 To Cls_TextBox.Length - 1 Step 1
                If Cls_TextBox(i) IsNot Nothing Then
                    Cls_TextBox(i).Dispose()
                End If
            Next

        Catch ex As Exception
            Return
        End Try

    End Sub

    ''' <summary>
    ''' ページの更新
    ''' </summary>
    ''' <param name="IntVal_PreviousOrNext"></param>
    ''' <remarks></remarks>
    Private Sub SetDisp(ByVal IntVal_PreviousOrNext As PREVIOUS_NEXT_KIND)
        ' Works in three steps: switch the visible panel for the given direction, refresh the page
        ' now shown, then update the banner, button captions and Next enablement. Every exception
        ' is swallowed, leaving whatever state was reached.
        Try

            Select Case IntVal_PreviousOrNext
                Case PREVIOUS_NEXT_KIND.Init_DATA
                    ' These tags are the numbers RB_06_Sub maps to CHANGE_INI_KIND: 2 means
                    ' SelectIni and 3 means CreateIni.
                    RB_06_02.Tag = 2
                    RB_06_03.Tag = 3
                    RB_08_01.Tag = 1
                    RB_08_02.Tag = 2

                    ' Fixes the page order: indexes 0 to 4 are Panel1, Panel6, Panel7, Panel8 and
                    ' Panel9.
                    CtrlPanel_Panel(0) = Panel1
                    CtrlPanel_Panel(1) = Panel6
                    CtrlPanel_Panel(2) = Panel7
                    CtrlPanel_Panel(3) = Panel8
                    CtrlPanel_Panel(4) = Panel9

                    For i As Integer = 0 To CtrlPanel_Panel.Length - 1 Step 1
                        If CtrlPanel_Panel(i) IsNot Nothing Then
                            With CtrlPanel_Panel(i)
                                .BackColor = System.Drawing.Color.Transparent
                                ' All pages share the same origin and size, so only the visible
                                ' one shows. The size is Panel1's (designer 420 x 264, as scaled
                                ' with the form's font), so a scaled page is not cut off.
                                .Top = Me.Int_Panel_TOP
                                .Left = Me.Int_Panel_LEFT
                                .Width = Panel1.Width
                                .Height = Panel1.Height
                                If i <> 0 Then
                                    .Enabled = False
                                    .Visible = False
                                Else
                                    .Enabled = True
                                    .Visible = True
                                End If
                            End With
                        End If
                    Next


                    ' The index stays -1 until this point, so Next and Back must not run before
                    ' Init.
                    IntCls_NowPageNo = 0

                Case PREVIOUS_NEXT_KIND.NEXT_DATA

                    ' The next page is shown before the current one is hidden. Forward is only
                    ' requested below the last index, because OK_Button_Click handles the last
                    ' page itself.
                    With CtrlPanel_Panel(IntCls_NowPageNo + 1)
                        .Enabled = True
                        .Visible = True
                    End With

                    ' 以前のページを閉じる---------------
                    With CtrlPanel_Panel(IntCls_NowPageNo)
                        .Visible = False
                        .Enabled = False
                    End With
                    '-----------------------------------------------

                    ' ページ番号
                    IntCls_NowPageNo += 1

                ' Never runs on page 0, because Btn_Return is disabled there.
                Case PREVIOUS_NEXT_KIND.PREVIOUS_DATA

                    With CtrlPanel_Panel(IntCls_NowPageNo)
                        .Enabled = False
                        .Visible = False
                    End With

                    With CtrlPanel_Panel(IntCls_NowPageNo - 1)
                        .Visible = True
                        .Enabled = True
                    End With

                    IntCls_NowPageNo -= 1
            End Select

            ' Per-page refresh for the page now shown, after the index has been updated.
            Select Case IntCls_NowPageNo
                Case 1
                    Select Case Me.IntCls_ChangeIniKind
                        Case CHANGE_INI_KIND.SelectIni
                        Case CHANGE_INI_KIND.CreateIni
                    End Select

                Case 2
                    '現在の設定内容次へ
                    Dim blnNowSelected(3) As Boolean
                    blnNowSelected(0) = True

                    ' オプション設定を変更する
                    Btn_07_D.Enabled = False
                    Btn_07_C.Enabled = False
                    Btn_07_M.Enabled = False

                    Select Case Mdl_Main.ClsPub_PgInfo.Int_CopyMode
                        Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_DIFFERENCE
                            Btn_07_D.Enabled = True
                        Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_COPY
                            Btn_07_C.Enabled = True
                        Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_MIRROR
                            Btn_07_M.Enabled = True
                    End Select

                    ' The new-file page matters only for CreateIni. With SelectIni, arriving
                    ' forward immediately advances again to page 3 through a nested SetDisp call.
                    ' Arriving backward from page 3 stops on this page.
                    If CHANGE_INI_KIND.CreateIni <> Me.IntCls_ChangeIniKind Then
                        Select Case IntVal_PreviousOrNext
                            Case PREVIOUS_NEXT_KIND.NEXT_DATA
                                ' 次へを押され2ページ以降表示された場合、次へボタンを押された時と同じ結果にする
                                Call Next_Button_Click_Sub()
                        End Select
                    End If


                    ' 現在の設定内容次へここまで
                Case Me.IntCls_LastIndex

                    ' RB_08_01 targets the desktop folder and RB_08_02 the folder typed in
                    ' Txt_08_02. The name from Txt_08_01 plus ".bat" is joined on through
                    ' CheckAndSetLastMark with "\".
                    If RB_08_01.Checked Then
                        StrCls_BatFileName = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)

                    Else
                        StrCls_BatFileName = Txt_08_02.Text

                    End If

                    StrCls_BatFileName = Mdl_FileFolder.CheckAndSetLastMark(StrCls_BatFileName, "\") & Txt_08_01.Text & ".bat"
                    Lbl_9_01.Text = StrCls_BatFileName


                    Dim StrText As String = ""
                    ' Resets all five entries of BlnCls_ChangeApp each time the summary is
                    ' rebuilt.
                    For i As Integer = 0 To 4 Step 1
                        BlnCls_ChangeApp(i) = False

                    Next

                    StrText = ""
                    ' The summary labels are recomputed on every visit, so going back and changing
                    ' a page and returning updates them.
                    Select Case IntCls_ChangeIniKind
                        Case Dialog_Bat_Wizard.CHANGE_INI_KIND.SelectIni
                            StrText = "設定ファイルの内容でコピーします。"
                        Case Dialog_Bat_Wizard.CHANGE_INI_KIND.CreateIni
                            StrText = "現在、選択している設定でコピーします。"
                    End Select
                    Me.Lbl_9_02.Text = StrText

                    Select Case IntCls_ChangeIniKind
                        Case Dialog_Bat_Wizard.CHANGE_INI_KIND.SelectIni
                            Lbl_9_06.Text = Txt_06_01.Text
                        Case Dialog_Bat_Wizard.CHANGE_INI_KIND.CreateIni
                            Lbl_9_06.Text = Txt_07_01.Text
                    End Select

                    If Chk_08_01.Checked Then
                        Me.Lbl_9_07.Text = "プログラムの画面は最小化で起動します。"
                    Else
                        Me.Lbl_9_07.Text = "プログラムの画面は標準で起動します。"
                    End If

                    If Chk_08_02.Checked Then
                        Me.Lbl_9_08.Text = "起動時のスプラッシュ画面は表示しません。"
                    Else
                        Me.Lbl_9_08.Text = "起動時のスプラッシュ画面を表示します。"
                    End If

            End Select


            ' Moves the banner panel into the first visible page, so the banner appears on every
            ' page. Docking keeps it along that page's top edge.
            For i As Integer = 0 To CtrlPanel_Panel.Length - 1 Step 1

                If CtrlPanel_Panel(i) IsNot Nothing Then
                    If CtrlPanel_Panel(i).Visible Then
                        Panel_Pic.Parent = CtrlPanel_Panel(i)
                        Panel_Pic.Dock = DockStyle.Top
                        Exit For
                    End If
                End If
            Next

            ' The caption switches between finish and Next, matching the branch OK_Button_Click
            ' takes.
            If IntCls_NowPageNo = Me.IntCls_LastIndex Then
                OK_Button.Text = "完了"
            Else
                OK_Button.Text = "次へ (&N) >"
            End If

            If IntCls_NowPageNo <= 0 Then
                Btn_Return.Enabled = False
            Else
                Btn_Return.Enabled = True
            End If


            ' Rechecks enablement for the page now shown, since its inputs may already be filled
            ' from an earlier visit.
            Call CheckNextButton()

        Catch ex As Exception
            Return

        End Try
    End Sub

    ''' <summary>
    ''' Opens a file dialog seeded from Txt_06_01. It starts in My Documents unless the text names
    ''' an existing file, in which case it starts in that file's folder. Cancel leaves the text
    ''' unchanged, and the dialog is disposed even if the Try body threw.
    ''' </summary>
    Private Sub Btn_06_Click(sender As Object, e As EventArgs) Handles Btn_06.Click
        ' テキストボックスの設定ファイルを開く
        Dim objOFD_Binary As New OpenFileDialog()

        Try

            objOFD_Binary.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            If String.IsNullOrEmpty(Txt_06_01.Text) = False Then
                Dim strInitFileName As String = Txt_06_01.Text
                If Mdl_FileFolder.IsFile(strInitFileName) = True Then
                    objOFD_Binary.InitialDirectory = Mdl_FileFolder.GetFullPathFolder(strInitFileName)
                End If
            End If

            objOFD_Binary.FileName = Txt_06_01.Text
            objOFD_Binary.Filter = StrCls_Filter

            If objOFD_Binary.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                Txt_06_01.Text = objOFD_Binary.FileName
            End If



        Catch ex As Exception

        End Try

        objOFD_Binary.Dispose()
        objOFD_Binary = Nothing

    End Sub

    ''' <summary>
    ''' Both radio buttons share this handler. CheckedChanged fires for the one losing the check and
    ''' the one gaining it, and the Tag set in SetDisp's initialisation tells them apart.
    ''' </summary>
    Private Sub RB_06_CheckedChanged(sender As Object, e As EventArgs) Handles RB_06_02.CheckedChanged, RB_06_03.CheckedChanged

        Try

            Call RB_06_Sub(CInt(CType(sender, System.Windows.Forms.RadioButton).Tag), CType(sender, System.Windows.Forms.RadioButton).Checked)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' 2ページ目のボタンをクリック時表示されているテキストボックスを更新
    ''' </summary>
    ''' <param name="IntVal_No"></param>
    ''' <param name="BlnVal_Checked"></param>
    ''' <remarks></remarks>
    Private Sub RB_06_Sub(ByVal IntVal_No As Integer, ByVal BlnVal_Checked As Boolean)

        Try

            ' The file box and browse button follow RB_06_02 on every call. The ini kind changes
            ' only for the button that became checked, so the unchecking event cannot overwrite
            ' it.
            Dim BlnT2_13 As Boolean = RB_06_02.Checked
            Txt_06_01.Enabled = BlnT2_13
            Btn_06.Enabled = BlnT2_13

            If BlnVal_Checked Then
                ' 実行範囲のテキストボックスを更新
                Select Case IntVal_No
                    Case 2
                        IntCls_ChangeIniKind = Dialog_Bat_Wizard.CHANGE_INI_KIND.SelectIni
                    Case 3
                        IntCls_ChangeIniKind = Dialog_Bat_Wizard.CHANGE_INI_KIND.CreateIni
                End Select
            End If

            CheckNextButton()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Btn_07_Click(sender As Object, e As EventArgs) Handles Btn_07.Click

        ' Same seeding as Btn_06, but with a save dialog, because the settings file named here is
        ' created only when finishing with CreateIni.
        Dim ofd_Binary As New SaveFileDialog()

        Try
            ofd_Binary.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            If String.IsNullOrEmpty(Txt_07_01.Text) = False Then
                Dim strInitFileName As String = Txt_07_01.Text
                If Mdl_FileFolder.IsFile(strInitFileName) = True Then
                    ofd_Binary.InitialDirectory = Mdl_FileFolder.GetFullPathFolder(strInitFileName)
                End If
            End If


            ofd_Binary.Filter = StrCls_Filter

            ofd_Binary.FileName = Txt_07_01.Text

            If ofd_Binary.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                Txt_07_01.Text = ofd_Binary.FileName
            End If

        Catch ex As Exception

        End Try

        ofd_Binary.Dispose()
        ofd_Binary = Nothing
    End Sub

    Private Sub RB_08_CheckedChanged(sender As Object, e As EventArgs) Handles RB_08_02.CheckedChanged, RB_08_01.CheckedChanged
        Try
            ' 実行範囲のテキストボックスを更新
            Dim BlnT2_13 As Boolean = RB_08_02.Checked
            Txt_08_02.Enabled = BlnT2_13
            Btn_08.Enabled = BlnT2_13

            Call CheckNextButton()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Btn_08_Click(sender As Object, e As EventArgs) Handles Btn_08.Click
        ' **************** Modify Start 2008/12/15 ******************
        ' フォルダー指定時のディレクトリをマイコンピュータに限定する
        Dim objFBD As New FolderBrowserDialog()

        ' Starts at the current folder text. When Bln_RootFolder_MyComputer is set, the folder
        ' tree is rooted at My Computer.
        Try
            objFBD.SelectedPath = Txt_08_02.Text
            objFBD.Description = "バッチファイルの保存先を選択します。"
            objFBD.ShowNewFolderButton = True
            If Mdl_Main.ClsPub_PgInfo.Cls_Option.Bln_RootFolder_MyComputer Then
                objFBD.RootFolder = Environment.SpecialFolder.MyComputer
            End If

            If objFBD.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                Txt_08_02.Text = objFBD.SelectedPath
            End If


        Catch ex As Exception

        End Try
        ' **************** Modify End   2008/12/15 ******************

        objFBD.Dispose()
    End Sub

    ''' <summary>
    ''' Sets OK/Next enablement for the current page. Pages 0 and 4 match no case and stay enabled.
    ''' </summary>
    Private Sub CheckNextButton()
        Try

            Dim BlnCheck As Boolean = True

            Select Case IntCls_NowPageNo
                Case 1
                    BlnCheck = True

                    ' When an existing settings file is chosen, Next needs a path IsFile accepts.
                    ' CreateIni has no condition here.
                    If Me.RB_06_02.Checked Then
                        If Mdl_FileFolder.IsFile(Txt_06_01.Text) = False Then
                            BlnCheck = False
                        End If
                    End If


                Case 2
                    ' Only checks that the box is not empty, because the file is created later by
                    ' WriteProgramIni.
                    If Txt_07_01.Text <> "" Then
                        BlnCheck = True
                    Else
                        BlnCheck = False
                    End If


                Case 3

                    ' Needs a batch name, plus an existing folder when RB_08_02 is chosen. With
                    ' the desktop choice, no folder check is made.
                    BlnCheck = False
                    If "" <> Me.Txt_08_01.Text Then
                        If RB_08_02.Checked Then
                            If Mdl_FileFolder.IsFolder(Me.Txt_08_02.Text) Then
                                BlnCheck = True
                            End If
                        Else
                            BlnCheck = True
                        End If
                    End If

            End Select

            OK_Button.Enabled = BlnCheck

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Any change in the four path or name boxes reruns the check, so the button tracks typing as
    ''' well as browsing.
    ''' </summary>
    Private Sub Txt_TextChanged(sender As Object, e As EventArgs) Handles Txt_06_01.TextChanged, _
                                                                          Txt_07_01.TextChanged, _
                                                                          Txt_08_01.TextChanged, _
                                                                          Txt_08_02.TextChanged

        Try
            Call CheckNextButton()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Btn_07_O_Click(sender As Object, e As EventArgs) Handles Btn_07_O.Click
        ' オプション設定ボタンクリック
        Try

            ' Opens the general options dialog modally. Using disposes it once it closes.
            Using frmtmp = New Dialog_Option
                frmtmp.ShowDialog()
            End Using

        Catch ex As Exception

        End Try
    End Sub


    Private Sub Btn_07_D_Click(sender As Object, e As EventArgs) Handles Btn_07_D.Click
        ' オプション設定ボタンクリック
        Try

            ' This button is enabled only when the copy mode is difference, as set when page 2 is
            ' shown.
            Using frmtmp = New Dialog_DIFF_Option
                frmtmp.ShowDialog()
            End Using

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Btn_07_C_Click(sender As Object, e As EventArgs) Handles Btn_07_C.Click
        ' オプション設定ボタンクリック
        Try

            ' This button is enabled only when the copy mode is copy, as set when page 2 is shown.
            Using frmtmp = New Dialog_COPY_Option
                frmtmp.ShowDialog()
            End Using

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Btn_07_M_Click(sender As Object, e As EventArgs) Handles Btn_07_M.Click
        ' オプション設定ボタンクリック
        Try

            ' This button is enabled only when the copy mode is mirror, as set when page 2 is
            ' shown.
            Using frmtmp = New Dialog_MIRROR_Option
                frmtmp.ShowDialog()
            End Using

        Catch ex As Exception

        End Try
    End Sub

End Class
