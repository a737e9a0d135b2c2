Option Explicit On

''' <summary>
''' 拡張子入力ダイアログ
''' 入力された拡張子を、呼び出し元から渡されたリストボックス（ExNameListBox）へ直接追加する。
''' 呼び出し元はリストの項目をカンマ区切りでつなぎ、ファイルの拡張子（ドットなし・大文字）と
''' 照合するので、追加する値は先頭の「*」「.」を除いたものにし、途中のドットやカンマ等は受け付けない。
''' </summary>
Public Class Dialog_AddExName
    ''' <summary>追加先リストボックス（呼び出し元の LB_02 / LB_05 そのもの）</summary>
    Private LBCls_ExName As ListBox = Nothing
    ''' <summary>拡張子に使えない文字（カンマは保存時の区切り文字、ドットは拡張子に含まれない）</summary>
    Private Const CstStrCls_NgChars As String = ".,\/:*?""<>|"

    ''' <summary>
    ''' 追加先リストボックスプロパティ
    ''' </summary>
    Public WriteOnly Property ExNameListBox() As ListBox
        Set(ByVal Value As ListBox)
            ' This field holds the caller's ListBox itself, so an item added here appears in the
            ' caller's list straight away.
            LBCls_ExName = Value
        End Set
    End Property

    ''' <summary>
    ''' 追加実行イベント
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles OK_Button.Click
        ' Any exception is dropped, and the dialog stays open with no message.
        Try
            OK_Button_Click_Sub()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub OK_Button_Click_Sub()
        Try
            ' 「*.txt」「.txt」は「txt」として扱う
            Dim StrExName As String = Txt_ExName.Text.Trim.TrimStart("*"c, "."c).Trim
            ' Input made only of marks, such as "*.", is empty after trimming and is rejected.
            If Mdl_String.IsNullOrEmpty_Trim(StrExName) Then
                Mdl_Msg.CYRIBEXMsgBox("拡張子を入力してください。", _
                                  MessageBoxButtons.OK, Nothing, _
                                  MessageBoxIcon.Error, _
                                  MessageBoxDefaultButton.Button1, Nothing)
                Exit Sub
            End If
            ' Example: "tar.gz" contains a dot and is rejected, so only the last part, "gz", can
            ' be entered.
            If StrExName.IndexOfAny(CstStrCls_NgChars.ToCharArray) <> -1 Then
                Mdl_Msg.CYRIBEXMsgBox("拡張子に使用できない文字（ " & CstStrCls_NgChars & " ）が含まれています。", _
                                  MessageBoxButtons.OK, Nothing, _
                                  MessageBoxIcon.Error, _
                                  MessageBoxDefaultButton.Button1, Nothing)
                Exit Sub
            End If
            ' 照合は大文字で行われるので、大文字小文字違いも同じ拡張子とみなす
            For Each ObjItem As Object In LBCls_ExName.Items
                ' The comparison ignores case, so "TXT" is rejected when "txt" is listed.
                ' ExNameListBox must be set beforehand; otherwise the loop throws, the exception
                ' is caught, and nothing is added.
                If String.Compare(ObjItem.ToString, StrExName, True) = 0 Then
                    Mdl_Msg.CYRIBEXMsgBox("拡張子「" & StrExName & "」は既に登録されています。", _
                                      MessageBoxButtons.OK, Nothing, _
                                      MessageBoxIcon.Error, _
                                      MessageBoxDefaultButton.Button1, Nothing)
                    Exit Sub
                End If
            Next
            ' The text is added as typed, with its case kept. Only the duplicate check ignores
            ' case.
            LBCls_ExName.Items.Add(StrExName)
            ' OK is set only after an item has been added, so the caller can read DialogResult to
            ' learn whether the list changed.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' 追加中止イベント
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles Cancel_Button.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
        End Try
    End Sub

End Class
