' Handles the main form's start-up, its top border painting, the close confirmation and the
' teardown after closing. On load it sets up the shared system and message state, records the
' command-line arguments and builds the settings file path in the common data folder. It then
' checks the command line, initialises and sets the controls, and starts the command timer when
' auto-run is on. Holding Shift at launch and confirming skips reading the saved settings. Closing
' is refused while a copy runs and is otherwise confirmed unless auto-run is on; after closing it
' releases helper objects, saves settings and detaches handlers, and each method here catches and
' ignores any exception.
Partial Public Class Form1
  Inherits System.Windows.Forms.Form

#Region "フォームロード　フォーム閉じる"

  Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    Try
      'システム共通情報
      Call SetSystemLProgramName(CstClsStr_SystemName)                               'ログ出力用のプログラム名を設定
      Call System_Initialize(CstClsStr_SystemName, True)                             'システム初期処理
      Call SetMsgAppTitleName(CstClsStr_SystemName)                                  'メッセージ表示用のアプリケーションタイトル設定

      ' Control.ModifierKeys reads the keyboard state at load time, so Shift must still be held
      ' when the form loads. A Yes answer leaves the reset flag True, which makes the settings
      ' read below get skipped; No clears it again.
      If ((Control.ModifierKeys And Keys.Shift) = Keys.Shift) Then
        'Shiftキー押されている場合
        BlnCls_RestStarting = True                                                   'プログラム初期化起動フラグ

        If (CYRIBEXMsgBox("全ての設定を初期状態に戻して起動します。" & vbCrLf &
                      "よろしいですか？", MessageBoxButtons.YesNo, Nothing, MessageBoxIcon.Question, Windows.Forms.MessageBoxDefaultButton.Button1, Nothing) = Windows.Forms.DialogResult.No) Then
          '初期処理中止の場合
          BlnCls_RestStarting = False                                                'プログラム初期化起動フラグ
        End If
      Else
        BlnCls_RestStarting = False                                                  'プログラム初期化起動フラグ
      End If

      'コマンドライン
      StrPub_PgCommandLineValue = Environment.GetCommandLineArgs                                 'コマンドライン文字列配列
      ' GetCommandLineArgs puts the executable path in element 0, so the upper bound plus one is
      ' the full element count: launching with two arguments gives 3.
      IntPub_PgCommandLineValueCount = StrPub_PgCommandLineValue.GetUpperBound(0) + 1            'コマンドライン数
      IntPub_PgLoaderCheckValue_Minus1 = -1                                                      'ローダーチェック値（String.Format用）
      IntPub_PgLoaderSetNoValue_01 = 1                                                           'コマンドライン引数番号 1
      IntPub_PgLoaderSetNoValue_02 = 2                                                           'コマンドライン引数番号 2
      IntPub_PgLoaderSetNoValue_03 = 3                                                           'コマンドライン引数番号 3
      IntPub_PgLoaderSetNoValue_04 = 5                                                           'コマンドライン引数番号 4

      'デバッグ実行の場合
      If (Fnc_IsRunDebug() = True) Then End

      'レジストリ値
      Call Fnc_RegInputShow(Now, IntPub_ProgramSerialNo, IntPub_ProgramSerialNoDummy, False, False)

      ' The Using block disposes the file helper as soon as the path is built. The folder gets a
      ' trailing separator before PgInfo.xml is appended, so the name is never joined straight
      ' onto the folder name.
      Using WkCls_CYRIBEXFile As New CYRIBEXFile
        'プログラム情報ファイル（共通データフォルダに作成）
        StrPub_PgInfoFileName = WkCls_CYRIBEXFile.AddLastDirectorySeparatorChar(GetPgCommonDataFolder(True, Nothing, Nothing, False, Nothing))
        StrPub_PgInfoFileName = StrPub_PgInfoFileName & "PgInfo.xml"
      End Using

      'プログラム設定情報
      If (BlnCls_RestStarting = False) Then
        ' On a reset start the file is not read, so ClsPub_PgInfo keeps whatever values it already
        ' holds when the controls are set below.
        Call ReadProgramIni(StrPub_PgInfoFileName, ClsPub_PgInfo)
      End If

      '起動時メッセージフォームで選択された内容をチェック
      Call CheckCommadLine()

      '全てのコントロールを初期化
      Call SetInitControl()

      '全てのコントロールを設定
      Call SetControl(True)

      'フォームの表示スタイルを設定
      If (IntCls_Command_Run_WindowState <> FormWindowState.Normal) Then
        ' Only a non-Normal state from the command line is applied; a Normal value leaves the
        ' form's designed window state as it is.
        Me.WindowState = IntCls_Command_Run_WindowState
      End If

      ' Auto-run does no work here. It only enables Timer_CommandRun, so command processing starts
      ' from the timer after Load has finished.
      If (BlnCls_AutoRun = True) Then
        '自動実行設定の場合

        'コマンド実行処理を開始
        Me.Timer_CommandRun.Enabled = True
      End If

    Catch ex As Exception
      '処理なし
    End Try

  End Sub

  Private Sub Form1_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint

    Try
      ' Any exception while painting is swallowed, so a failure leaves the border undrawn rather
      ' than stopping the paint.
      Dim clsRectangle As Rectangle                                                  'クライアントエリア
      Dim clsColor As Color                                                          '境界線の色
      Dim intBorderwidth As Integer                                                  '境界線の幅
      Dim intColorCutRange As Integer                                                'メニューバーの色差
      Dim clsButtonBorderStyle As ButtonBorderStyle                                  '境界線のスタイル

      ' The border is placed against the whole client area, not only the area being repainted.
      clsRectangle = Me.ClientRectangle                                              'クライアントエリア
      intBorderwidth = 1                                                             '境界線の幅
      intColorCutRange = 128                                                         'メニューバーの色差
      clsButtonBorderStyle = ButtonBorderStyle.Solid                                 '境界線のスタイル

      '境界線の暗い色
      Dim intColor() As Integer = {MenuStrip.BackColor.R,
                                   MenuStrip.BackColor.G,
                                   MenuStrip.BackColor.B}

      ' Each channel of the menu bar's back colour is darkened by 128 and clamped at 0. For
      ' example, (240, 240, 240) becomes (112, 112, 112), while a channel of 100 becomes 0.
      For i As Integer = 0 To intColor.Length - 1
        If ((intColor(i) - intColorCutRange) < 0) Then
          intColor(i) = 0
        Else
          intColor(i) -= intColorCutRange
        End If
      Next

      ' RGB packs the three channels into an OLE colour value, and ColorTranslator.FromOle turns
      ' that value back into a Color.
      clsColor = System.Drawing.ColorTranslator.FromOle(RGB(intColor(0), intColor(1), intColor(2)))

      ' DrawBorder takes its sides in the order left, top, right, bottom. Only the top side uses
      ' the Solid style, so just a one-pixel dark line is drawn along the top edge of the client
      ' area.
      ControlPaint.DrawBorder(e.Graphics,
                              clsRectangle,
                              clsColor, intBorderwidth, ButtonBorderStyle.None,
                              clsColor, intBorderwidth, clsButtonBorderStyle,
                              clsColor, intBorderwidth, ButtonBorderStyle.None,
                              clsColor, intBorderwidth, ButtonBorderStyle.None)

    Catch ex As Exception
      '処理なし
    End Try

  End Sub

  Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

    Try
      ' While a copy is running, the close is always cancelled. If the message form exists, its
      ' stop button is clicked to ask the copy to stop, so the user has to close again once the
      ' copy has ended.
      If (BlnPub_CopyStart = True) Then
        'コピー中の場合

        '終了処理中止
        e.Cancel = True

        ' When no message form exists, the close is still refused but nothing asks the copy to
        ' stop.
        If Not (Cls_FromMsg Is Nothing) Then
          'メッセージフォーム設定済みの場合

          Cls_FromMsg.Btn_Stop_01.PerformClick()
        End If
      ElseIf (BlnCls_AutoRun = False) Then
        '自動実行設定ではない場合

        'プログラム終了メッセージ
        If (CYRIBEXMsgBox("プログラムを終了します。" & vbCrLf &
                      "よろしいですか？", MessageBoxButtons.YesNo, Nothing, MessageBoxIcon.Question, Windows.Forms.MessageBoxDefaultButton.Button1, Nothing) = Windows.Forms.DialogResult.No) Then
          '終了処理中止の場合

          '終了処理中止
          e.Cancel = True
        End If
      End If

    Catch ex As Exception
      '処理なし
    End Try

  End Sub

  Private Sub Form1_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

    Try

      ' The copy list is cleared before the reference is dropped.
      If (Cls_AllCopyList IsNot Nothing) Then
        Cls_AllCopyList.Clear()
        Cls_AllCopyList = Nothing
      End If

      If (Cls_NetWork IsNot Nothing) Then
        Cls_NetWork.Dispose()
        Cls_NetWork = Nothing
      End If

      'インスタンス破棄
      Call CopyStopMsg_Dispose()

      'インスタンス破棄
      Call Mirror_Dispose()

      '全てのコントロールを解放
      Call SetControl(False)

      ' Settings are written only when auto-run is off, so changes made during an auto-run session
      ' are not saved. After a reset start, the values held in ClsPub_PgInfo are written over the
      ' file.
      If (BlnCls_AutoRun = False) Then
        '自動実行設定ではない場合

        'プログラム設定情報
        Call WriteProgramIni(ClsPub_PgInfo, StrPub_PgInfoFileName)
      End If

      ' Each helper is disposed and its field set to Nothing, so a repeated call finds Nothing and
      ' does nothing.
      If (Cls_CYRIBEXFile IsNot Nothing) Then
        Cls_CYRIBEXFile.Dispose()
        Cls_CYRIBEXFile = Nothing
      End If

      'インスタンス破棄
      Call Dispose_CopyFileDispControl()

      'インスタンス破棄
      Call Dispose_FromMsg()

      'インスタンス破棄
      Call Dispose_LogFile()

      ' For each non-null row, every event handler wired to its buttons, radio buttons, list box
      ' and combo box is removed and the Tags are cleared. The row object is then disposed and its
      ' slot set to Nothing; the array itself stays allocated.
      If (Cls_CtrlInfo IsNot Nothing) Then
        'コントロール類がある場合

        For i As Integer = 0 To Cls_CtrlInfo.Length - 1
          If (Cls_CtrlInfo(i) IsNot Nothing) Then
            '個別設定がある場合

            With Cls_CtrlInfo(i)
              'インスタンス破棄
              If (.Cls_Open_Btn IsNot Nothing) Then
                .Cls_Open_Btn.Tag = Nothing
                RemoveHandler .Cls_Open_Btn.Click, AddressOf Btn_Open_Click
              End If

              'インスタンス破棄
              If (.Cls_Reference_Btn IsNot Nothing) Then
                .Cls_Reference_Btn.Tag = Nothing
                RemoveHandler .Cls_Reference_Btn.Click, AddressOf Btn_Reference_Click
              End If

              'インスタンス破棄
              If (.Cls_Add_Btn IsNot Nothing) Then
                .Cls_Add_Btn.Tag = Nothing
                RemoveHandler .Cls_Add_Btn.Click, AddressOf Btn_Add_Click
              End If

              'インスタンス破棄
              If (.Cls_Delete_Btn IsNot Nothing) Then
                .Cls_Delete_Btn.Tag = Nothing
                RemoveHandler .Cls_Delete_Btn.Click, AddressOf Btn_Delete_Click
              End If

              'インスタンス破棄
              If (.Cls_OneFolder_RadioButton IsNot Nothing) Then
                .Cls_OneFolder_RadioButton.Tag = Nothing
                RemoveHandler .Cls_OneFolder_RadioButton.CheckedChanged, AddressOf RB_OneFolder_CheckedChanged
              End If

              'インスタンス破棄
              If (.Cls_PluralityFolder_RadioButton IsNot Nothing) Then
                .Cls_PluralityFolder_RadioButton.Tag = Nothing
                RemoveHandler .Cls_PluralityFolder_RadioButton.CheckedChanged, AddressOf RB_PluralityFolder_CheckedChanged
              End If

              'インスタンス破棄
              If (.Cls_CheckedListBox IsNot Nothing) Then
                RemoveHandler .Cls_CheckedListBox.DragEnter, AddressOf CLB_DragEnter
                RemoveHandler .Cls_CheckedListBox.DragDrop, AddressOf CLB_DragDrop
                RemoveHandler .Cls_CheckedListBox.ItemCheck, AddressOf CLB_ItemCheck
              End If

              'インスタンス破棄
              If (.Cls_ComboBox IsNot Nothing) Then
                ' The combo box shares CLB_DragEnter with the checked list box, but its drops go
                ' to CMB_DragDrop.
                RemoveHandler .Cls_ComboBox.DragEnter, AddressOf CLB_DragEnter
                RemoveHandler .Cls_ComboBox.DragDrop, AddressOf CMB_DragDrop
              End If

            End With

            'インスタンス破棄
            Cls_CtrlInfo(i).Dispose()
            Cls_CtrlInfo(i) = Nothing
          End If
        Next

      End If

      ' Each menu item has its Tag cleared and its Click handler removed before its slot and then
      ' the whole array are set to Nothing. The items are not disposed here.
      If (Cls_ModeMenu IsNot Nothing) Then
        'モードメニューがある場合

        For i As Integer = 0 To Cls_ModeMenu.Length - 1
          Cls_ModeMenu(i).Tag = Nothing
          'インスタンス破棄
          RemoveHandler Cls_ModeMenu(i).Click, AddressOf Mode_ChangeToolStripMenuItem_Click
          Cls_ModeMenu(i) = Nothing
        Next

        Cls_ModeMenu = Nothing
      End If

      If (Cls_AccountMenu IsNot Nothing) Then
        'アカウントメニューがある場合

        For i As Integer = 0 To Cls_AccountMenu.Length - 1
          Cls_AccountMenu(i).Tag = Nothing
          'インスタンス破棄
          RemoveHandler Cls_AccountMenu(i).Click, AddressOf Account_SetToolStripMenuItem_Click
          Cls_AccountMenu(i) = Nothing
        Next

        Cls_AccountMenu = Nothing
      End If

    Catch ex As Exception
      '処理なし
    End Try

  End Sub

  ''' <summary>
  ''' インスタンス破棄（Cls_LogFile）
  ''' </summary>
  Private Sub Dispose_LogFile()

    Try

      If (Cls_LogFile IsNot Nothing) Then
        Cls_LogFile.Dispose()
        Cls_LogFile = Nothing
      End If

    Catch ex As Exception
      '処理なし
    End Try

  End Sub

  ''' <summary>
  ''' インスタンス破棄（Cls_FromMsg）
  ''' </summary>
  Private Sub Dispose_FromMsg()

    Try

      ' The message form is closed before it is disposed, and the field is reset so a later call
      ' finds Nothing.
      If (Cls_FromMsg IsNot Nothing) Then
        'メッセージフォームがある場合

        'インスタンスを閉じる
        Cls_FromMsg.Close()
        Cls_FromMsg.Dispose()
        Cls_FromMsg = Nothing
      End If

    Catch ex As Exception
      '処理なし
    End Try

  End Sub

  ''' <summary>
  ''' インスタンス破棄（Cls_CopyFileDispControl）
  ''' </summary>
  Private Sub Dispose_CopyFileDispControl()

    Try

      If (Cls_CopyFileDispControl IsNot Nothing) Then
        Call Cls_CopyFileDispControl.Dispose()
        Cls_CopyFileDispControl = Nothing
      End If

    Catch ex As Exception
      '処理なし
    End Try

  End Sub

  ''' <summary>
  ''' インスタンス破棄（Cls_CopyStopMsg）
  ''' </summary>
  Private Sub CopyStopMsg_Dispose()

    Try
      ' CancelClose is called before Dispose, in the same null-guarded pattern as the other
      ' release helpers.
      If (Cls_CopyStopMsg IsNot Nothing) Then
        Call Cls_CopyStopMsg.CancelClose()
        Call Cls_CopyStopMsg.Dispose()
        Cls_CopyStopMsg = Nothing
      End If
    Catch ex As Exception
      '処理なし
    End Try

  End Sub

  ''' <summary>
  ''' インスタンス破棄（Cls_Mirror）
  ''' </summary>
  Private Sub Mirror_Dispose()

    Try
      If (Cls_Mirror IsNot Nothing) Then
        Call Cls_Mirror.Dispose()
        Cls_Mirror = Nothing
      End If
    Catch ex As Exception
      '処理なし
    End Try

  End Sub

#End Region

End Class
