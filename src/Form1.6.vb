' Handles the main form's option controls and its copy run. Radio buttons, check boxes and combo
' boxes switch the Enabled and Visible state of dependent panels and fields. Several handlers pass
' work to a parameterless _Sub, so the same state can be re-applied without an event; for example,
' Chk_Mode03_02 reuses the Cmb_Mode03_02_1 sub. Drag-and-drop handlers add dropped folders to a
' combo box or checked list box as CYRIBEX_PG_LIST_ITEM entries and skip case-insensitive
' duplicates. Btn_Copy_Click guards re-entry and runs AllCopy, which confirms with the user, shows
' progress, dispatches on Int_CopyMode and restores the form in its Finally block.
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "宣言"

#End Region

    ''' <summary>
    ''' The sender's Tag must be a CYRIBEX_PG_CTRL, or the cast throws and the handler does
    ''' nothing. In single-folder mode the text box is shown and the combo box hidden.
    ''' </summary>
    Private Sub RB_OneFolder_CheckedChanged(sender As Object, e As EventArgs)
        ' Both casts sit inside the Try, so a sender that is not a RadioButton, or has no
        ' CYRIBEX_PG_CTRL Tag, ends the handler silently.
        Try

            Dim RBTag As CYRIBEX_PG_CTRL = DirectCast(DirectCast(sender, Control).Tag, CYRIBEX_PG_CTRL)
            Dim RBCheckedFlag As Boolean = DirectCast(sender, RadioButton).Checked
            Dim TextBox As CYRIBEXTextBox = RBTag.Cls_TextBox
            TextBox.SetTextBox.Enabled = RBCheckedFlag
            TextBox.SetTextBox.Visible = RBCheckedFlag

            Dim Cmb As ComboBox = RBTag.Cls_ComboBox
            Cmb.Enabled = Not RBCheckedFlag
            Cmb.Visible = Not RBCheckedFlag
            ' Only the checked state writes the folder style. An unchecking event leaves the style
            ' for the handler of the button that became checked.
            If RBCheckedFlag = True Then
                RBTag.Int_FolderStyle = CYRIBEX_PG_FOLDER_STYLE.FOLDER_ONE
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' This is the mirror of the single-folder handler: when checked, the combo box (multiple
    ''' folders) is shown and the text box hidden. The Tag must be a CYRIBEX_PG_CTRL for the cast to
    ''' succeed.
    ''' </summary>
    Private Sub RB_PluralityFolder_CheckedChanged(sender As Object, e As EventArgs)
        Try

            Dim RBTag As CYRIBEX_PG_CTRL = DirectCast(DirectCast(sender, Control).Tag, CYRIBEX_PG_CTRL)
            Dim RBCheckedFlag As Boolean = DirectCast(sender, RadioButton).Checked
            Dim TextBox As CYRIBEXTextBox = RBTag.Cls_TextBox
            TextBox.SetTextBox.Enabled = Not RBCheckedFlag
            TextBox.SetTextBox.Visible = Not RBCheckedFlag

            Dim Cmb As ComboBox = RBTag.Cls_ComboBox
            Cmb.Enabled = RBCheckedFlag
            Cmb.Visible = RBCheckedFlag
            If RBCheckedFlag = True Then
                RBTag.Int_FolderStyle = CYRIBEX_PG_FOLDER_STYLE.FOLDER_Plurality
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Both radio buttons share this handler. The sender's own state decides its panel, and the
    ''' other panel always gets the opposite. For example, if RB_Mode01_02_02 becomes checked, index
    ''' 1 is True and index 0 is False, so only P_Mode01_02_02 is enabled.
    ''' </summary>
    Private Sub RB_Mode01_02_CheckedChanged(sender As Object, e As EventArgs) _
    Handles RB_Mode01_02_02.CheckedChanged, RB_Mode01_02_01.CheckedChanged
        Try
            Dim BlnTmp_Enabled(1) As Boolean
            If sender Is Me.RB_Mode01_02_01 Then
                BlnTmp_Enabled(0) = DirectCast(sender, RadioButton).Checked
                BlnTmp_Enabled(1) = Not BlnTmp_Enabled(0)
            Else
                BlnTmp_Enabled(1) = DirectCast(sender, RadioButton).Checked
                BlnTmp_Enabled(0) = Not BlnTmp_Enabled(1)
            End If
            Me.P_Mode01_02_01.Enabled = BlnTmp_Enabled(0)
            Me.P_Mode01_02_02.Enabled = BlnTmp_Enabled(1)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub RB_Mode02_F_CheckedChanged(sender As Object, e As EventArgs) _
    Handles RB_Mode02_F_02.CheckedChanged, RB_Mode02_F_01.CheckedChanged
        Try
            RB_Mode02_F_CheckedChanged_Sub()

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Reads RB_Mode02_F_01 directly rather than the sender, so it can be called at any time to
    ''' resync the panels. Both panels are placed at (0, 57) so they share one spot and only one is
    ''' visible and enabled.
    ''' </summary>
    Private Sub RB_Mode02_F_CheckedChanged_Sub()
        Try
            Dim RBCheckedFlag As Boolean = RB_Mode02_F_01.Checked
            With P_Mode02_01
                .Enabled = RBCheckedFlag
                .Visible = RBCheckedFlag
                .Left = 0
                .Top = 57
            End With

            With P_Mode02_02
                .Enabled = Not RBCheckedFlag
                .Visible = Not RBCheckedFlag
                .Left = 0
                .Top = 57
            End With

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Adds each dropped directory to the combo box as a checked list item. Dropped files are
    ''' ignored by the Directory.Exists test. If the data has no file-drop list, the For Each fails
    ''' and the empty Catch ends the handler.
    ''' </summary>
    Private Sub CMB_DragDrop(sender As Object, e As DragEventArgs)
        Try
            Dim DropFilePaths As Object = e.Data.GetData(DataFormats.FileDrop, True)
            Dim Cmb As ComboBox = DirectCast(sender, ComboBox)
            ' Each element comes back as Object and is converted to String by the assignment
            ' below.
            For Each Tmp_Path As Object In DropFilePaths
                Dim SingleDirPath As String = Tmp_Path
                If Directory.Exists(SingleDirPath) = True Then
                    Dim DirInfo As New DirectoryInfo(SingleDirPath)

                    '重複チェック
                    Dim BlnTmp_OverwriteCheck As Boolean = False
                    ' Compares each existing item's ToString, upper-cased, with the upper-cased
                    ' full path. Each added item is already in Items when the next path is
                    ' checked, so duplicates within one drop are skipped too.
                    For int As Integer = 0 To Cmb.Items.Count - 1
                        If Cmb.Items(int).ToString.ToUpper = DirInfo.FullName.ToUpper Then
                            BlnTmp_OverwriteCheck = True
                            Exit For
                        End If
                    Next
                    If BlnTmp_OverwriteCheck = True Then
                        '重複しているとき
                        Continue For
                    End If

                    Dim ItemInfo As New CYRIBEX_PG_LIST_ITEM
                    ItemInfo.Str_FullPath = DirInfo.FullName
                    ItemInfo.Bln_Checked = True
                    Cmb.Items.Add(ItemInfo)
                End If
            Next
            Cmb = Nothing

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Cmb_Mode02_01_05_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_Mode02_01_05.SelectedIndexChanged
        Try
            Cmb_Mode02_01_05_SelectedIndexChanged_Sub()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Only index 3 enables the five related controls. Every other index, including -1 when nothing
    ''' is selected, disables them.
    ''' </summary>
    Private Sub Cmb_Mode02_01_05_SelectedIndexChanged_Sub()
        Try
            Dim BlnTmp_Enabled As Boolean = False
            Select Case Me.Cmb_Mode02_01_05.SelectedIndex
                Case 3
                    BlnTmp_Enabled = True
            End Select
            With Me
                .Btn_Mode02_01_02_Open.Enabled = BlnTmp_Enabled
                .Btn_Mode02_01_02_Reference.Enabled = BlnTmp_Enabled
                .Txt_Mode02_01_02.Enabled = BlnTmp_Enabled
                .LB_Mode02_01_03.Enabled = BlnTmp_Enabled
                .Cmb_Mode02_01_03.Enabled = BlnTmp_Enabled
            End With
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Cmb_Mode02_02_05_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_Mode02_02_05.SelectedIndexChanged
        Try
            Cmb_Mode02_02_05_SelectedIndexChanged_Sub()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same rule as the Mode02_01 sub: index 3 enables, anything else disables. It drives this
    ''' panel's own open and reference buttons, text box, label and combo box.
    ''' </summary>
    Private Sub Cmb_Mode02_02_05_SelectedIndexChanged_Sub()
        Try

            Dim BlnTmp_Enabled As Boolean = False
            Select Case Me.Cmb_Mode02_02_05.SelectedIndex
                Case 3
                    BlnTmp_Enabled = True
            End Select
            With Me
                .Btn_Mode02_02_02_Open.Enabled = BlnTmp_Enabled
                .Btn_Mode02_02_02_Reference.Enabled = BlnTmp_Enabled
                .Txt_Mode02_02_02.Enabled = BlnTmp_Enabled
                .LB_Mode02_02_02.Enabled = BlnTmp_Enabled
                .Cmb_Mode02_02_02.Enabled = BlnTmp_Enabled
            End With
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Cmb_Mode03_02_1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_Mode03_02_1.SelectedIndexChanged
        Try
            Cmb_Mode03_02_1_SelectedIndexChanged_Sub()

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Index 0 disables the number input. Indexes 1, 2 and 3 enable it and set the unit label to
    ''' days, weeks or months. Any other index, including -1, also enables it but leaves the label
    ''' unchanged.
    ''' </summary>
    Private Sub Cmb_Mode03_02_1_SelectedIndexChanged_Sub()
        Try
            With Me
                Select Case .Cmb_Mode03_02_1.SelectedIndex
                    Case 0
                        .NUD_Mode03_02_2.Enabled = False
                        .LB_Mode03_02_2.Enabled = False
                        .LB_Mode03_02_2.Text = "日"
                    Case Else
                        .NUD_Mode03_02_2.Enabled = True
                        .LB_Mode03_02_2.Enabled = True
                        Select Case .Cmb_Mode03_02_1.SelectedIndex
                            Case 1
                                .LB_Mode03_02_2.Text = "日"
                            Case 2
                                .LB_Mode03_02_2.Text = "週間"
                            Case 3
                                .LB_Mode03_02_2.Text = "ヶ月"
                        End Select
                End Select
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Works like CMB_DragDrop, but for a CheckedListBox, and it also sets each new item's check
    ''' mark. Here the loop variable is typed String, so a non-string element would throw and end
    ''' the loop.
    ''' </summary>
    Private Sub CLB_DragDrop(sender As Object, e As DragEventArgs)
        Try
            Dim DropFilePaths As Object = e.Data.GetData(DataFormats.FileDrop, True)
            Dim CLB As CheckedListBox = DirectCast(sender, CheckedListBox)
            For Each Tmp_Path As String In DropFilePaths
                Dim SingleDirPath As String = Tmp_Path
                If Directory.Exists(SingleDirPath) = True Then
                    Dim DirInfo As New DirectoryInfo(SingleDirPath)

                    '重複チェック
                    Dim BlnTmp_OverwriteCheck As Boolean = False
                    For int As Integer = 0 To CLB.Items.Count - 1
                        If CLB.Items(int).ToString.ToUpper = DirInfo.FullName.ToUpper Then
                            BlnTmp_OverwriteCheck = True
                            Exit For
                        End If
                    Next
                    If BlnTmp_OverwriteCheck = True Then
                        '重複しているとき
                        Continue For
                    End If

                    Dim ItemInfo As New CYRIBEX_PG_LIST_ITEM
                    ItemInfo.Str_FullPath = DirInfo.FullName
                    ItemInfo.Bln_Checked = True
                    ' Items.Add returns the index of the new item, which SetItemChecked needs
                    ' below.
                    Dim int_NewItemIndex As Integer = CLB.Items.Add(ItemInfo)
                    ' The flag is set before SetItemChecked because that call raises ItemCheck.
                    ' This puts the flag in place when that event runs.
                    BlnCls_CheckedListBoxCheckFlag = True
                    CLB.SetItemChecked(int_NewItemIndex, ItemInfo.Bln_Checked)
                End If
            Next
            CLB = Nothing

        Catch ex As Exception

        End Try
    End Sub
    Private Sub CLB_DragEnter(sender As Object, e As DragEventArgs)
        Try
            ' Passes the drop-effect decision to DragEnterFileName, asking for folders and giving
            ' an empty third argument.
            DragEnterFileName(Mdl_DragDrop.FileOrFolder.Folder, e, "")

        Catch ex As Exception

        End Try
    End Sub
    Private Sub CLB_ItemCheck(sender As Object, e As ItemCheckEventArgs)
    End Sub
    Private Sub Chk_Mode02_02_03_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_Mode02_02_03.CheckedChanged
        Try
            Chk_Mode02_02_03_CheckedChanged_Sub()

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Checking Chk_Mode02_02_03 disables Chk_Mode02_02_04; its checked value is left as it was.
    ''' </summary>
    Private Sub Chk_Mode02_02_03_CheckedChanged_Sub()
        Try
            Chk_Mode02_02_04.Enabled = Not Chk_Mode02_02_03.Checked

        Catch ex As Exception

        End Try
    End Sub
    Private Sub Chk_Mode02_01_04_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_Mode02_01_04.CheckedChanged
        Try
            Chk_Mode02_01_04_CheckedChanged_Sub()

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Checking Chk_Mode02_01_04 disables Chk_Mode02_01_05; its checked value is left as it was.
    ''' </summary>
    Private Sub Chk_Mode02_01_04_CheckedChanged_Sub()
        Try
            Chk_Mode02_01_05.Enabled = Not Chk_Mode02_01_04.Checked

        Catch ex As Exception

        End Try
    End Sub
    Private Sub Chk_Mode03_02_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_Mode03_02.CheckedChanged
        Try
            Chk_Mode03_02_CheckedChanged_Sub()

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' When the check box is on, the combo sub is re-run so the number input follows the current
    ''' selection, rather than being enabled unconditionally. When it is off, both number controls
    ''' are disabled.
    ''' </summary>
    Private Sub Chk_Mode03_02_CheckedChanged_Sub()
        Try
            Dim BlnTmp_ChkState As Boolean
            With Me
                BlnTmp_ChkState = .Chk_Mode03_02.Checked
                .LB_Mode03_02_1.Enabled = BlnTmp_ChkState
                .Cmb_Mode03_02_1.Enabled = BlnTmp_ChkState
                If BlnTmp_ChkState = True Then
                    Cmb_Mode03_02_1_SelectedIndexChanged_Sub()
                Else
                    .NUD_Mode03_02_2.Enabled = BlnTmp_ChkState
                    .LB_Mode03_02_2.Enabled = BlnTmp_ChkState
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' BlnPub_CopyStart blocks a second run. AllCopy and FileComparer_Event call
    ''' Application.DoEvents, so another click can arrive while a copy is still in progress.
    ''' </summary>
    Private Sub Btn_Copy_Click(sender As Object, e As EventArgs) Handles Btn_Copy.Click
        Try
            If BlnPub_CopyStart Then
                Exit Sub
            End If
            ' The inner Finally clears the running flag even if AllCopy throws. In auto-run mode
            ' it also closes the form after every run, whether the run succeeded or failed.
            Try
                BlnPub_CopyStart = True
                BlnPub_CopyStopCheck = False
                BlnPub_CopyStopFlag = False
                AllCopy()
            Catch ex As Exception

            Finally
                BlnPub_CopyStart = False
                If BlnCls_AutoRun Then
                    Me.Close()
                End If
            End Try
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Pumps the message loop during file comparison so the form keeps repainting and accepting
    ''' input.
    ''' </summary>
    Private Sub FileComparer_Event(ByVal sender As Object, ByVal e As CYRIBEXFile.CYRIBEXFileComparerEventArgs)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' 実処理部分 
    ''' </summary>
    Private Function AllCopy() As Boolean
        ' Returns True only when the selected copy routine returns True. Cancelled runs and failed
        ' pre-checks return False.
        AllCopy = False
        Dim DateClsTmp_CopyDate As CYRIBEXDate = Nothing
        Try
            StrCls_ErrMsg = Nothing
            ' An early exit to AllCopy_End writes this time in the error log; a run resets it below.
            DateCls_StartDateTime = Now()

            '忘れてください。
            If BlnPub_SampleProgram = False Or DatePub_RegkeyDate <> DatePub_OkProgramDate Then
                CYRIBEXMsgBox(
                    "試用状態でのご使用につき制限がかかります。" & vbCrLf &
                    "この制限を解除するには、商品をご購入ください。" & vbCrLf, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, Nothing)
            End If
            '忘れてください。ここまで

            Dim MsgStr As String = Nothing

            ' The list is created on demand and cleared before use. The Finally block sets it to
            ' Nothing, so in practice each run creates a new list.
            If Cls_AllCopyList Is Nothing = True Then
                Cls_AllCopyList = New ArrayList
            End If
            Cls_AllCopyList.Clear()

            SetControl(False)
            ' In auto-run mode the per-mode start checks and the Yes/No confirmation are skipped
            ' entirely.
            If BlnCls_AutoRun = False Then
                Select Case ClsPub_PgInfo.Int_CopyMode
                    Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_DIFFERENCE
                        If IsDifferenceCopyStart() = False Then
                            GoTo AllCopy_End
                        End If
                        MsgStr = "差分コピー"
                    Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_COPY
                        If IsCopyStart() = False Then
                            GoTo AllCopy_End
                        End If
                        MsgStr = "コピー"
                    Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_MIRROR
                        If IsMirrorCopyStart() = False Then
                            GoTo AllCopy_End
                        End If
                        MsgStr = "ミラーコピー"
                End Select
                ' If Int_CopyMode matches none of the three cases, MsgStr is still Nothing here,
                ' and the user is asked only the trailing question.
                MsgStr = MsgStr & "を開始します。" & vbCrLf &
                    "よろしいですか？"
                ' Answering No jumps to AllCopy_End, which skips the progress window and the copy.
                ' The Finally block still runs.
                If CYRIBEXMsgBox(MsgStr, MessageBoxButtons.YesNo, Nothing, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, Nothing) = DialogResult.No Then
                    '終了処理へ
                    GoTo AllCopy_End
                End If
            End If
            ' Disables the tab control, menu and copy button for the duration of the run; the
            ' Finally block re-enables them on every path.
            SetControlEnabled(False)

            Cls_CYRIBEXFile.UseMAXPATH = ClsPub_PgInfo.Cls_Option.Bln_UsedMAXPATH


            ' The progress form is created once and hosted inside this form. TopLevel must be
            ' False before a Form can be added to another control's Controls collection.
            If Cls_FromMsg Is Nothing = True Then
                Cls_FromMsg = New Frm_CopyMsg
                Cls_FromMsg.SetMe = Cls_FromMsg
            End If
            With Cls_FromMsg
                .ProgressVisible = False
                .MsgStyle = Frm_CopyMsg.CYRIBEX_COPY_MSG_STYLE.STYLE_FOLDER_FILE_COUNT
                .FolderCount = 0
                .FileCount = 0
                .TopLevel = False
                Me.Controls.Add(Cls_FromMsg)
                SetFormMsg("ネットワーク資源の確認中...", CYRIBEX_PG_FromMsg_Style.Lbl_Folder_01)
                SetFormMsg(Nothing, CYRIBEX_PG_FromMsg_Style.Lbl_File_01)
                SetFormMsg(Nothing, CYRIBEX_PG_FromMsg_Style.FolderCount)
                SetFormMsg(Nothing, CYRIBEX_PG_FromMsg_Style.FileCount)
                .Show()
                .BringToFront()
            End With
            ' Lets the progress panel paint its "checking network" text before NetConnect runs.
            Application.DoEvents()

            DateClsTmp_CopyDate = New CYRIBEXDate
            '日付取得(SetControlのMsgBoxでコピー開始可否の時間がインクリメントされるため、コピー処理前に取得する必要がある)
            DateCls_StartDateTime = Now()
            ' The yyyyMMddHHmmss format gives a 14-digit string whose text order matches time
            ' order.
            StrCls_DateTimeFolder = DateClsTmp_CopyDate.DateFormat(DateCls_StartDateTime, "yyyyMMddHHmmss")


            NetConnect()

            With Cls_FromMsg
                SetFormMsg("フォルダー数：", CYRIBEX_PG_FromMsg_Style.Lbl_Folder_01)
                SetFormMsg("ファイル数：", CYRIBEX_PG_FromMsg_Style.Lbl_File_01)
                SetFormMsg("0", CYRIBEX_PG_FromMsg_Style.FolderCount)
                SetFormMsg("0", CYRIBEX_PG_FromMsg_Style.FileCount)
                ' Sets up a new display controller that drives the progress bar and the two
                ' per-file labels. The 11001 argument is passed through as given.
                Cls_CopyFileDispControl = New CYRIBEXFile.CYRIBEX_Asynchronization_DispControl
                Cls_CopyFileDispControl.AddProgressBar(Cls_FromMsg.PB_02_01, CYRIBEXFile.CYRIBEX_DispControl_ControlKind.SelectCopyFile)
                Cls_CopyFileDispControl.AddControl(Cls_FromMsg.Lbl_OneFileCopy1, CYRIBEXFile.CYRIBEX_DispControl_Style.ChangeText, 11001, "1ファイルのコピー状況", " [", "]", CYRIBEXFile.CYRIBEX_DispControl_ControlKind.SelectCopyFile)
                Cls_CopyFileDispControl.AddControl(Cls_FromMsg.Lbl_OneFileCopy2, CYRIBEXFile.CYRIBEX_DispControl_Style.ChangeText, CYRIBEXFile.CYRIBEX_DispControl_TextStyle.CopyFile_Parsent, "", "(", "%)", CYRIBEXFile.CYRIBEX_DispControl_ControlKind.SelectCopyFile)
                Application.DoEvents()

                '上書きスタイル設定
                IntCls_OverWriteStyle = Dialog_OverWrite.CYRIBEX_OVERWRITE_RESULT.RESULT_CHECK

                Lng_BeforeTime = 0

                ' Both stopwatches bracket only the selected copy routine, not the setup before
                ' it.
                Cls_FromMsg.Progress_SWatch.Start()
                SWatch.Start()
                Select Case ClsPub_PgInfo.Int_CopyMode
                    Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_DIFFERENCE
                        AllCopy = DifferenceCopy()
                    Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_COPY
                        AllCopy = CopyStart()
                    Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_MIRROR
                        AllCopy = MirrorStart()
                End Select
                SWatch.Stop()

                Cls_FromMsg.Progress_SWatch.Stop()

                ' Disposed here so the progress panel is gone before the result dialog appears.
                ' The Finally block calls both again, so each must tolerate being called twice.
                Dispose_CopyFileDispControl()
                Dispose_FromMsg()

                ' A True result reports completion. Otherwise, the stop flag separates a user stop
                ' from a failure.
                If BlnCls_AutoRun = False Then
                    If AllCopy = True Then
                        CYRIBEXMsgBox("コピーが終わりました。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, Me)
                    ElseIf BlnPub_CopyStopFlag = True Then
                        CYRIBEXMsgBox("コピーを中止しました。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Me)
                    Else
                        CYRIBEXMsgBox("コピーに失敗しました。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Me)
                    End If
                End If
            End With
AllCopy_End:
            ' Reached both by normal flow and by GoTo. The log is written only when the option is
            ' on, a file name is set, and at least one message was collected.
            If ClsPub_PgInfo.Cls_Option.Bln_ErrorMsgCreateLog = True Then
                If String.IsNullOrEmpty(ClsPub_PgInfo.Cls_Option.Str_ErrorMsgFileName) = False Then
                    If String.IsNullOrEmpty(StrCls_ErrMsg) = False Then
                        CreateErrMsgLogFile()
                    End If
                End If
            End If
        Catch ex As Exception
            ' The exception text is appended first, so the log written below always has at least
            ' this message.
            StrCls_ErrMsg = StrCls_ErrMsg & ex.Message & vbCrLf
            Dispose_CopyFileDispControl()
            Dispose_FromMsg()
            If BlnCls_AutoRun = False Then
                CYRIBEXMsgBox("コピーに失敗しました。" & vbCrLf & ex.Message, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Me)
            End If
            If ClsPub_PgInfo.Cls_Option.Bln_ErrorMsgCreateLog = True Then
                If String.IsNullOrEmpty(ClsPub_PgInfo.Cls_Option.Str_ErrorMsgFileName) = False Then
                    CreateErrMsgLogFile()
                End If
            End If
        Finally
            ' Runs on every path, including the GoTo exits. It releases the progress display and
            ' the network object, re-enables the controls, and drops the copy list.
            Dispose_CopyFileDispControl()
            Dispose_FromMsg()
            If Cls_NetWork Is Nothing = False Then
                Cls_NetWork.Dispose()
                Cls_NetWork = Nothing
            End If
            SetControlEnabled(True)
            DateClsTmp_CopyDate = Nothing
            If Cls_AllCopyList Is Nothing = False Then
                Cls_AllCopyList.Clear()
                Cls_AllCopyList = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Switches the main input controls on or off together. The result stays False, and the callers
    ''' in this file ignore it.
    ''' </summary>
    Private Function SetControlEnabled(BlnVal_Enabled As Boolean) As Boolean
        SetControlEnabled = False
        Try
            Me.TabControl1.Enabled = BlnVal_Enabled
            Me.MenuStrip.Enabled = BlnVal_Enabled
            Me.Btn_Copy.Enabled = BlnVal_Enabled
        Catch ex As Exception

        End Try
    End Function

End Class
