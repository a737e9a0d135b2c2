Imports System.Windows.Forms
Imports DCopy9

Public Class UiJobTests

    ' A folder dropped on a path box (比較元), with the data Mono's drop gives (FileDrop, FileName,
    ' FileNameW), puts the folder's path in the box.
    <Fact>
    Public Sub PathBox_TakesTheDroppedFolder()
        ' The folder's path goes into the drop data in all three formats, FileDrop as a one-item
        ' array and FileName and FileNameW as plain strings, as Mono's drop gives them.
        Dim StrDir As String = NewTempDir()
        Dim ClsData As New DataObject(DataFormats.FileDrop, New String() {StrDir})
        ClsData.SetData("FileName", StrDir)
        ClsData.SetData("FileNameW", StrDir)
        Using ClsForm As Form1 = StartForm1()
            Dim ClsArgs As New DragEventArgs(ClsData, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
            ' OnDragDrop is protected, so it is called by reflection on the text box itself; this
            ' raises the box's DragDrop handler without a real drag session.
            GetType(Control).GetMethod("OnDragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ClsForm.Txt_Mode01_01_01, {ClsArgs})
            Assert.Equal(StrDir, ClsForm.Txt_Mode01_01_01.Text)
        End Using
    End Sub

    ' 中止 on the progress form, confirmed in Dialog_MsgBox, ends a copy-mode run early.
    <Fact>
    Public Sub Stop_EndsTheRunEarly()
        ' 400 files of 256 KiB each, 100 MiB in all, make the run long enough for the stopper to
        ' act while files are still being copied.
        Dim StrSrc As String = NewTempDir(), StrDst As String = NewTempDir()
        For i As Integer = 1 To 400
            File.WriteAllBytes(Path.Combine(StrSrc, "f" & i & ".bin"), New Byte(256 * 1024 - 1) {})
        Next
        Dim ClsInfo As New Cls_Main.CYRIBEXPgInfo
        ClsInfo.Int_CopyMode = Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_COPY
        ClsInfo.Cls_Copy.Str_CopySourceFolder1 = StrSrc
        ' The three arrays run in parallel, one entry per destination: here one enabled folder
        ' with no account.
        With ClsInfo.Cls_Copy.Cls_CopySourceOne_DestinationFolders
            .Str_Folders = {StrDst}
            .Bln_Folders = {True}
            .Str_Account_Folders = {Nothing}
        End With
        ' The stopper's ticks arrive only while the run pumps messages, such as through its
        ' progress form or message boxes.
        Using ClsForm As Form1 = StartForm1(ClsInfo), ClsAnswer As New MsgBoxAnswerer, ClsStopper As New Timer With {.Interval = 200}
            ' Once the progress form is up: 中止, then OK in the confirmation.
            AddHandler ClsStopper.Tick,
                Sub()
                    ' The progress form is looked for among Form1's controls, not among the open
                    ' forms.
                    Dim ClsMsg As Frm_CopyMsg = ClsForm.Controls.OfType(Of Frm_CopyMsg)().FirstOrDefault()
                    Dim ClsAsk As Dialog_MsgBox = Application.OpenForms.OfType(Of Dialog_MsgBox)().FirstOrDefault()
                    ' The confirmation is checked first and the timer stopped, so OK is clicked
                    ' once and 中止 is not pressed again.
                    If ClsAsk IsNot Nothing Then
                        ClsStopper.Stop()
                        ClsAsk.OK_Button.PerformClick()
                    ElseIf ClsMsg IsNot Nothing AndAlso Directory.GetFiles(StrDst).Length > 5 Then
                        ClsMsg.Btn_Stop_01.PerformClick()
                    End If
                End Sub
            ClsStopper.Start()
            ClsForm.Btn_Copy.PerformClick()
            Assert.True(ClsAnswer.Saw("コピーを中止しました。"), String.Join(" / ", ClsAnswer.Texts))
            ' At least one file and fewer than all 400 shows the run began and then ended early.
            Assert.InRange(Directory.GetFiles(StrDst).Length, 1, 399)
        End Using
    End Sub

    ' Left unanswered, the stop question closes itself when its count runs out, without stopping.
    <Fact>
    Public Sub StopQuestion_TimesOutWithoutStopping()
        BlnPub_CopyStopFlag = False
        Using ClsAsk As New Dialog_MsgBox With {.MsgText = "コピーを中止します。", .TimeCount = 1}
            ClsAsk.Show()
            Dim ClsWatch As Stopwatch = Stopwatch.StartNew()
            ' The dialog is shown modeless, so this loop pumps its messages and lets its count run
            ' out, for at most 5 seconds.
            Do While ClsAsk.Visible AndAlso ClsWatch.ElapsedMilliseconds < 5000
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
            Assert.False(ClsAsk.Visible)
            Assert.Equal(DialogResult.Cancel, ClsAsk.DialogResult)
            Assert.False(BlnPub_CopyStopFlag)
        End Using
    End Sub

    ' Closing asks first; No keeps the window open, Yes closes it and saves PgInfo.xml.
    <Fact>
    Public Sub Exit_AsksAndSavesTheSettings()
        Using ClsForm As Form1 = StartForm1(New Cls_Main.CYRIBEXPgInfo), ClsAnswer As New MsgBoxAnswerer
            ClsForm.Txt_Mode03_02.Text = "/tmp/終了時の保存"
            ClsAnswer.Answer = DialogResult.No
            ClsForm.Close()
            Assert.True(ClsAnswer.Saw("プログラムを終了します。"))
            Assert.True(ClsForm.Visible)
            ClsAnswer.Answer = DialogResult.Yes
            ClsForm.Close()
            Assert.False(ClsForm.Visible)
        End Using
        Dim ClsSaved As New Cls_Main.CYRIBEXPgInfo
        ' Reads back the settings file that the Yes close saved, from the path the program set.
        ReadProgramIni(StrPub_PgInfoFileName, ClsSaved)
        Assert.Equal("/tmp/終了時の保存", ClsSaved.Cls_Mirror.Str_DestinationFolder)
    End Sub

End Class
