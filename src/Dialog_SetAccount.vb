' A modal dialog for entering or removing the account (user name and password) used for a
' connection folder. The caller fills ConnectFolder, UserName and PW before showing it and reads
' the same properties and IsAccount afterwards. The DialogResult tells the caller what happened:
' OK means a validated account was stored, Yes means the account was cleared, and Cancel leaves
' the fields as they were. Load copies the folder and user name into the form, but never the
' password.
Option Explicit On

Public Class Dialog_SetAccount
    ''' <summary>アカウント有無フラグクラス変数</summary>
    Private BlnCls_Account As Boolean = False
    ''' <summary>接続先クラス変数</summary>
    Private StrCls_Folder As String = Nothing
    ''' <summary>UN格納クラス変数</summary>
    Private StrCls_UserName As String = Nothing
    ''' <summary>PW格納クラス変数</summary>
    Private StrCls_PW As String = Nothing

    ''' <summary>
    ''' アカウント設定削除イベント
    ''' </summary>
    Private Sub Btn_DeleteAccount_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles Btn_DeleteAccount.Click
        Try
            ' The account is cleared but the folder is kept, so after Yes the caller gets
            ' IsAccount False with UserName and PW set to Nothing.
            BlnCls_Account = False
            StrCls_UserName = Nothing
            StrCls_PW = Nothing
            ' Yes, not OK, lets the caller tell a deletion apart from a save.
            Me.DialogResult = Windows.Forms.DialogResult.Yes
            Me.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' アカウント設定実行イベント
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles OK_Button.Click
        Try
            OK_Button_Click_Sub()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub OK_Button_Click_Sub()
        Try
            StrCls_UserName = Txt_UserName.Text
            ' A blank name ends the save here, so IsAccount stays unchanged and the dialog stays
            ' open.
            If Mdl_String.IsNullOrEmpty_Trim(StrCls_UserName) Then
                Mdl_Msg.CYRIBEXMsgBox("ユーザー名を入力してください。", _
                                  MessageBoxButtons.OK, Nothing, _
                                  MessageBoxIcon.Error, _
                                  MessageBoxDefaultButton.Button1, Nothing)
                Exit Sub
            End If
            ' Only equality is checked, so two empty boxes pass and store an empty password, for
            ' example "" = "" gives StrCls_PW "".
            If (Txt_CheckPW.Text = Txt_PW.Text) Then
                StrCls_PW = Txt_CheckPW.Text
            Else
                Mdl_Msg.CYRIBEXMsgBox("入力したパスワードが一致しません。", _
                                  MessageBoxButtons.OK, Nothing, _
                                  MessageBoxIcon.Error, _
                                  MessageBoxDefaultButton.Button1, Nothing)
                Exit Sub
            End If
            ' This is reached only after both checks have passed, so OK always comes with
            ' IsAccount True.
            BlnCls_Account = True
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' アカウント設定中止イベント
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles Cancel_Button.Click
        Try
            Cancel_Button_Click_Sub()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Cancel_Button_Click_Sub()
        ' Cancel leaves all the fields as they are, so the properties still return what the caller
        ' set before showing the dialog.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' 接続パスプロパティ
    ''' </summary>
    Public Property ConnectFolder() As String
        Set(ByVal Value As String)
            StrCls_Folder = Value
        End Set
        Get
            Return StrCls_Folder
        End Get
    End Property

    ''' <summary>
    ''' アカウント設定を返すプロパティ
    ''' </summary>
    Public Property UserName() As String
        Set(ByVal Value As String)
            StrCls_UserName = Value
        End Set
        Get
            Return StrCls_UserName
        End Get
    End Property

    ''' <summary>
    ''' パスワードプロパティ
    ''' </summary>
    Public Property PW() As String
        Set(ByVal Value As String)
            StrCls_PW = Value
        End Set
        Get
            Return StrCls_PW
        End Get
    End Property

    ''' <summary>
    ''' アカウント設定が存在するかを返すプロパティ
    ''' </summary>
    Public Property IsAccount() As Boolean
        Set(ByVal Value As Boolean)
            BlnCls_Account = Value
        End Set
        Get
            Return BlnCls_Account
        End Get
    End Property

    ''' <summary>
    ''' フォームロードイベント
    ''' </summary>
    Private Sub Dialog_SetAccount_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles MyBase.Load
        Try
            Txt_Folder.Text = StrCls_Folder
            Txt_UserName.Text = StrCls_UserName
            ' Deletion is offered only when the caller passed in an existing user name.
            Btn_DeleteAccount.Enabled = Not String.IsNullOrEmpty(StrCls_UserName)
            ' Setting the name box above can raise TextChanged and enable OK. This line runs after
            ' that, so OK starts disabled until the user edits the name.
            OK_Button.Enabled = False
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' ユーザー名変更イベント
    ''' </summary>
    Private Sub Txt_UserName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles Txt_UserName.TextChanged
        Try
            ' The text is trimmed first, so a name of only spaces, such as "  ", keeps OK
            ' disabled.
            If String.IsNullOrEmpty(CType(sender, TextBox).Text.Trim()) Then
                OK_Button.Enabled = False
            Else
                OK_Button.Enabled = True
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
