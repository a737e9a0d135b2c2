''' <summary>
''' An options dialog that copies settings from the shared option object
''' Mdl_Main.ClsPub_PgInfo.Cls_Option into its controls on load, and writes them back only when OK
''' is pressed; Cancel closes without writing anything. SetControl(True) fills the controls,
''' including an encoding combo built from every encoding the runtime reports, and SetControl(False)
''' reads them back into the same shared object. The error-log checkbox enables or disables the log
''' path box, its browse and open buttons and the encoding controls, both at load and whenever it is
''' toggled. A CYRIBEXTextBox helper is attached to the path box at load, set up for drag-and-drop
''' of files with the log extension, and disposed when the form closes. Every event handler catches
''' and ignores its exceptions.
''' </summary>
Public Class Dialog_Option

#Region "プライベート変数定義"

    ''' <summary>エラーメッセージテキストの拡張子名</summary>
    Private StrCls_logFile_ExName As String = "log"
    ''' <summary>ログファイルパス用テキストボックスのクラス</summary>
    Private Cls_TextBox As CYRIBEXTextBox = Nothing

#End Region

#Region "コントロールイベント"

    ''' <summary>
    ''' OKボタンがクリックされた場合のコントロールイベント
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベントオブジェクト</param>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Exceptions are ignored here and in the sub, so a failure shows no message to the user.
        Try
            Me.OK_Button_Click_Sub()
        Catch ex As Exception
            '想定外例外
        End Try
    End Sub

    ''' <summary>
    ''' OKボタンがクリックされた場合のコントロールイベント（サブ処理）
    ''' </summary>
    Private Sub OK_Button_Click_Sub()
        Try
            ' Settings are written back before DialogResult is set, so by the time the caller sees
            ' OK the shared option object has already been updated.
            Call Me.SetControl(False)
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            '想定外例外
        End Try
    End Sub

    ''' <summary>
    ''' キャンセルボタンがクリックされた場合のコントロールイベント
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベントオブジェクト</param>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Try
            Me.Cancel_Button_Click_Sub()
        Catch ex As Exception
            '想定外例外
        End Try
    End Sub

    ''' <summary>
    ''' キャンセルボタンがクリックされた場合のコントロールイベント（サブ処理）
    ''' </summary>
    Private Sub Cancel_Button_Click_Sub()
        ' Nothing is written back, so any edits made in the dialog are discarded and the shared
        ' options keep their previous values.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' フォームロード時のイベント
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベントオブジェクト</param>
    Private Sub Dialog_Option_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' The helper is created only when none exists; FormClosed disposes it and sets it to
            ' Nothing, so each load starts with a fresh instance.
            If Me.Cls_TextBox Is Nothing Then
                Me.Cls_TextBox = New CYRIBEXTextBox
            End If

            With Me.Cls_TextBox
                .SetTextBox = Me.Txt_LogPath        'ログファイルパスのテキストボックスを設定
                .FileOrFolderDragAndDrop = True     'ドラッグアンドドロップを有効
                .GetFileOrFolder = CYRIBEXTextBox.CYRIBEXFileOrFolder.File  'ファイルを許可する
                .GetExtension = Me.StrCls_logFile_ExName
            End With

            ' Runs after the helper is wired, so values are loaded into a path box that is already
            ' set up for drag-and-drop.
            Call Me.SetControl(True)

        Catch ex As Exception
            '想定外例外
        End Try
    End Sub

    ''' <summary>
    ''' フォームが閉じた時の処理
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベントオブジェクト</param>
    Private Sub Dialog_Option_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try

            ' Guarded so that closing the form without a successful load does not call Dispose on
            ' Nothing.
            If Not Me.Cls_TextBox Is Nothing Then
                Me.Cls_TextBox.Dispose()
                Me.Cls_TextBox = Nothing
            End If

        Catch ex As Exception
            '想定外例外
        End Try
    End Sub

    ''' <summary>
    ''' [モード01-01-01]参照ボタンがクリックされた時の処理
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベントオブジェクト</param>
    Private Sub Btn_Mode01_01_01_Reference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Mode01_01_01_Reference.Click
        Try
            ' A save dialog is used, so the user may pick a log file that does not exist yet.
            Using objFolderDlg As New SaveFileDialog()
                With objFolderDlg

                    Dim Ptn_Triming As String = Nothing

                    ' With the extension "log" this builds the filter "エラーログファイル
                    ' (*.log)|*.log|すべてのファイル (*.*)|*.*", which gives two label and pattern pairs.
                    Ptn_Triming = "エラーログファイル (*." & Me.StrCls_logFile_ExName & ")|*." & Me.StrCls_logFile_ExName
                    Ptn_Triming &= "|"
                    Ptn_Triming &= "すべてのファイル (*.*)|*.*"

                    .Filter = Ptn_Triming
                    ' Pre-filling starts the dialog at the current path; the text box changes only
                    ' when the user confirms with OK.
                    .FileName = Me.Txt_LogPath.Text
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Me.Txt_LogPath.Text = .FileName
                    End If

                End With
            End Using

        Catch ex As Exception
            '想定外例外
        End Try
    End Sub

    ''' <summary>
    ''' [モード01-01-02]開くボタンがクリックされた時の処理
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベントオブジェクト</param>
    Private Sub Btn_Open_Log_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Open_Log.Click
        Try

            Dim Str_FilePath As String = Nothing        'ファイルパス

            'ファイルパスを取得
            Str_FilePath = Me.Txt_LogPath.Text

            'ファイルパスが取得できた場合
            If Not String.IsNullOrEmpty(Str_FilePath) Then

                'ファイルが存在しているかを検索
                Using ClsPub_FilePath As New CYRIBEXFile
                    With ClsPub_FilePath
                        'ファイルがあるかどうか
                        If .IsFile(Str_FilePath) Then
                            'ファイルを開く
                            Call Process.Start(Str_FilePath)
                        End If
                    End With
                End Using

            End If

        Catch ex As Exception
            '想定外例外
        End Try
    End Sub

    ''' <summary>
    ''' コントロールに対して値のセットを行う
    ''' </summary>
    ''' <param name="BlnVal_Set">Trueの場合：値をコントロールに設定する。</param>
    Private Sub SetControl(ByVal BlnVal_Set As Boolean)
        Try

            '値をコントロールに設定する。
            Const Bln_Set As Boolean = True

            ' True loads the shared options into the controls; any other value (False) takes the
            ' Case Else branch and writes the controls back into the shared option object.
            Select Case BlnVal_Set
                Case Bln_Set

                    Dim ClsPub_PgInfo_Option As Cls_Main.CYRIBEXPgInfo_Option = Mdl_Main.ClsPub_PgInfo.Cls_Option

                    Chk_ErrMsgLog.Checked = ClsPub_PgInfo_Option.Bln_ErrorMsgCreateLog      'エラーログを作成するか
                    Txt_LogPath.Text = ClsPub_PgInfo_Option.Str_ErrorMsgFileName            'エラーログファイルを表示

                    With Cmb_07_04

                        Dim Enc As System.Text.Encoding = Nothing               'エンコード用変数
                        Dim EncodeInfo As CYRIBEXPG_Main.CYRIBEX_EncodeInfo = Nothing   'エンコード情報のアイテム
                        Dim Int_AddCount As Integer = Nothing                   '追加時の戻り値
                        Dim Int_SelectIndex As Integer = -1                     '選択するアイテムのインデックス

                        ' Clearing first stops repeated calls from adding the encoding list twice.
                        .Items.Clear()          'クリア

                        'エンコード情報の取得
                        For Each EncInfo As System.Text.EncodingInfo In System.Text.Encoding.GetEncodings()

                            'エンコード情報を取得
                            Enc = EncInfo.GetEncoding

                            'エンコード情報をアイテムに追加
                            EncodeInfo = New CYRIBEXPG_Main.CYRIBEX_EncodeInfo(Enc.EncodingName, Enc)
                            ' Items.Add returns the index of the new item, which is kept so that a
                            ' matching entry can be selected after the loop.
                            Int_AddCount = .Items.Add(EncodeInfo)

                            '初回で選択するアイテムのインデックスを設定
                            If Int_SelectIndex = -1 Then
                                If EncodeInfo.Encode.CodePage = Mdl_Main.ClsPub_PgInfo.Cls_Option.Int_ErrLogEncodeing Then
                                    Int_SelectIndex = Int_AddCount         'インデックスを設定
                                End If
                            End If

                        Next

                        '選択インデックスの設定
                        If Not Int_SelectIndex = -1 Then
                            .SelectedIndex = Int_SelectIndex
                        End If

                    End With


                    Chk_DispErrMsg.Checked = ClsPub_PgInfo_Option.Bln_NotDispErrorMsg       'エラーメッセージを表示しない
                    Chk_MaxPath.Checked = ClsPub_PgInfo_Option.Bln_UsedMAXPATH              'フルパス名が260文字以上になるファイルも対象にする

                    Chk_RootFolder_MyComputer.Checked = ClsPub_PgInfo_Option.Bln_RootFolder_MyComputer

                    '=============================================================================================
                    'エラーログを作成するかどうかによるコントロール制御
                    '=============================================================================================
                    Call Me.Chk_ErrMsgLog_CheckedChanged_Sub()

                Case Else

                    Dim ClsPub_PgInfo_Option As Cls_Main.CYRIBEXPgInfo_Option = Mdl_Main.ClsPub_PgInfo.Cls_Option

                    ClsPub_PgInfo_Option.Bln_ErrorMsgCreateLog = Chk_ErrMsgLog.Checked						'エラーログを作成するか
                    ClsPub_PgInfo_Option.Str_ErrorMsgFileName = Txt_LogPath.Text						    'エラーログファイルを設定

                    With Cmb_07_04
                        '値が取得できた場合
                        If .SelectedIndex <> -1 Then
                            Dim EncodeInfo As CYRIBEXPG_Main.CYRIBEX_EncodeInfo = CType(.Items(.SelectedIndex), CYRIBEXPG_Main.CYRIBEX_EncodeInfo)       '結果用
                            ClsPub_PgInfo.Cls_Option.Enc_ErrLogEncodeing = EncodeInfo.Encode
                        End If

                    End With

                    'エンコード形式を設定
                    With ClsPub_PgInfo.Cls_Option.Enc_ErrLogEncodeing
                        ClsPub_PgInfo_Option.Int_ErrLogEncodeing = .CodePage
                    End With

                    ClsPub_PgInfo_Option.Bln_NotDispErrorMsg = Chk_DispErrMsg.Checked						    'エラーメッセージを表示しない
                    ClsPub_PgInfo_Option.Bln_UsedMAXPATH = Chk_MaxPath.Checked                                 'フルパス名が260文字以上になるファイルも対象にする
                    ClsPub_PgInfo_Option.Bln_RootFolder_MyComputer = Chk_RootFolder_MyComputer.Checked


            End Select

        Catch ex As system.Exception
            '想定外例外
        End Try
    End Sub

#End Region

#Region "エラーメッセージをログに書き込むコントロールイベント"


    ''' <summary>
    ''' エラーメッセージをログに書き込むCheckedChangedイベントMethod
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベントオブジェクト</param>
    Private Sub Chk_ErrMsgLog_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Chk_ErrMsgLog.CheckedChanged
        Try
            ' Runs on every toggle, whether it comes from the user or from SetControl assigning
            ' Checked during load.
            Call Me.Chk_ErrMsgLog_CheckedChanged_Sub()
        Catch ex As system.Exception

        End Try
    End Sub

    ''' <summary>
    ''' エラーメッセージをログに書き込むCheckedChangedイベントサブMethod
    ''' </summary>
    Private Sub Chk_ErrMsgLog_CheckedChanged_Sub()
        Try

            ' The single checkbox state drives all five controls, so the log path, browse, open,
            ' label and encoding combo are always enabled or disabled together.
            Dim BlnVal_Val As Boolean = Chk_ErrMsgLog.Checked    'チェック状態

            Txt_LogPath.Enabled = BlnVal_Val
            Btn_Mode01_01_01_Reference.Enabled = BlnVal_Val
            Btn_Open_Log.Enabled = BlnVal_Val

            Lbl_07_04.Enabled = BlnVal_Val
            Cmb_07_04.Enabled = BlnVal_Val

        Catch ex As system.Exception

        End Try
    End Sub

#End Region

End Class
