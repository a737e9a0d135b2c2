''' <summary>
''' Edits the file-attribute comparison settings held in ClsPub_PgInfo.Cls_DIFF. On load,
''' SetCountrol(True) copies the stored check style and four attribute flags into the radio buttons
''' and check boxes. On OK, the input is validated, SetCountrol(False) writes the controls back, and
''' the dialog closes with DialogResult.OK. Cancel closes without writing, so the stored settings
''' stay as they were. Each event handler only forwards to a _Sub method inside a Try block.
''' </summary>
Public Class Dialog_Attributes
    ''' <summary>
    ''' OKボタンをクリック
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            Call OK_Button_Click_Sub()
        Catch exThrow As Exception
#If Not _Debug Then
        Finally
#End If
        End Try
    End Sub
    Private Sub OK_Button_Click_Sub()
        Try
            ' The check applies only in select mode: with all four boxes unchecked, a message is
            ' shown and the dialog stays open, so nothing is saved. In all mode, any combination
            ' of boxes is accepted, including none.
            If RB_Select.Checked Then
                If Not Chk_ReadOnly.Checked Then
                    If Not Chk_Hidden.Checked Then
                        If Not Chk_Compressed.Checked Then
                            If Not Chk_Archive.Checked Then
                                CYRIBEXMsgBox("属性が指定されていません。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, Me)
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End If

            ' データをセット
            Call SetCountrol(False)
            ' ダイアログの戻り値を設定
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            ' フォームを閉じる
            Me.Close()
        Catch exThrow As Exception
#If Not _Debug Then
        Finally
#End If
        End Try
    End Sub
    ''' <summary>
    ''' キャンセルボタンをクリック
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Try
            Call Cancel_Button_Click_Sub()
        Catch exThrow As Exception
#If Not _Debug Then
        Finally
#End If
        End Try
    End Sub
    ''' <summary>
    ''' SetCountrol is not called here, so any changes made in the controls are discarded, and the
    ''' caller sees DialogResult.Cancel.
    ''' </summary>
    Private Sub Cancel_Button_Click_Sub()
        ' ダイアログの戻り値を設定
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        ' フォームを閉じる
        Me.Close()
    End Sub
    ''' <summary>
    ''' ロードイベント
    ''' </summary>
    Private Sub Dialog_Attributes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' データをセット
            Call SetCountrol(True)

        Catch exThrow As Exception
#If Not _Debug Then
        Finally
#End If
        End Try
    End Sub
    ''' <summary>
    ''' 属性データとコントロールのセット
    ''' </summary>
    ''' <param name="BlnVal_Set">True:データセット  False:データ取得</param>
    Private Function SetCountrol(ByVal BlnVal_Set As Boolean) As Boolean
        ':r=リターン値　e=例外
        Dim r As Boolean = True
        Dim e As Boolean = False

        Try
            ' True loads the settings into the controls and False stores the controls into the
            ' settings. The two branches map the same five values in opposite directions, so a new
            ' setting must be added to both.
            Select Case BlnVal_Set
                Case True
                    With ClsPub_PgInfo.Cls_DIFF
                        ' If the stored style matches neither constant, both radio buttons keep
                        ' the state set in the form designer.
                        Select Case .Int_CW_FA_CheckStyle
                            Case Cls_Main.CYRIBEX_DIFFERENCE_FILE_ATTRIBUTES_CHECK_STYLE.CHECK_ALL
                                RB_All.Checked = True
                            Case Cls_Main.CYRIBEX_DIFFERENCE_FILE_ATTRIBUTES_CHECK_STYLE.CHECK_SELECT
                                RB_Select.Checked = True
                        End Select

                        Chk_ReadOnly.Checked = .Bln_CW_FA_ReadOnly
                        Chk_Hidden.Checked = .Bln_CW_FA_Hidden
                        Chk_Compressed.Checked = .Bln_CW_FA_Compressed
                        Chk_Archive.Checked = .Bln_CW_FA_Archive
                    End With

                    ' This call is needed because assigning True to a radio button that is already
                    ' checked raises no CheckedChanged event. Without it, the panel's enabled
                    ' state would not match the loaded mode.
                    Call RB_All_CheckedChanged_Sub()
                Case Else
                    With ClsPub_PgInfo.Cls_DIFF
                        ' Any state in which RB_All is not checked is stored as CHECK_SELECT.
                        If RB_All.Checked = True Then
                            .Int_CW_FA_CheckStyle = Cls_Main.CYRIBEX_DIFFERENCE_FILE_ATTRIBUTES_CHECK_STYLE.CHECK_ALL
                        Else
                            .Int_CW_FA_CheckStyle = Cls_Main.CYRIBEX_DIFFERENCE_FILE_ATTRIBUTES_CHECK_STYLE.CHECK_SELECT
                        End If
                        ' The four flags are saved in both modes, so boxes ticked before switching
                        ' to all mode are kept for the next time select mode is used.
                        .Bln_CW_FA_ReadOnly = Chk_ReadOnly.Checked
                        .Bln_CW_FA_Hidden = Chk_Hidden.Checked
                        .Bln_CW_FA_Compressed = Chk_Compressed.Checked
                        .Bln_CW_FA_Archive = Chk_Archive.Checked
                    End With
            End Select
        Catch exThrow As Exception
#If Not _Debug Then
        Finally
#End If
        End Try
        Return e
    End Function
    ''' <summary>
    ''' 属性を確認するの状態が変更された
    ''' </summary>
    Private Sub RB_All_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_All.CheckedChanged
        Try
            Call RB_All_CheckedChanged_Sub()
        Catch exThrow As Exception
#If Not _Debug Then
        Finally
#End If
        End Try
    End Sub
    Private Sub RB_All_CheckedChanged_Sub()
        Try
            ' P_Select is enabled exactly when RB_All is unchecked. For example, checking RB_All
            ' sets Enabled to False.
            P_Select.Enabled = Not (RB_All.Checked)
        Catch exThrow As Exception
#If Not _Debug Then
        Finally
#End If
        End Try
    End Sub

End Class
