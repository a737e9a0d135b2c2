''' <summary>
''' Shows a message with a visible countdown and closes itself when the count runs out. Callers set
''' MsgText, TimeCount and optionally OwnerF before showing it. Load centres the window and fills
''' the labels, and the first Activated or Shown event starts Tm_Count. Each tick lowers the count
''' by one, and reaching zero takes the same path as the Cancel button, giving DialogResult.Cancel,
''' while OK gives DialogResult.Yes and sets BlnPub_CopyStopFlag. Closing and text updates go
''' through helpers that re-invoke themselves on the UI thread when called from another thread.
''' </summary>
Public Class Dialog_MsgBox

    '残りカウント
    Private IntCls_TimeCount As Integer = 10
    'メッセージ
    Private StrCls_Msg As String = Nothing
    '開始
    Private BlnCls_Start As Boolean = False
    'オーナークラス
    Private Cls_Owner As Form = Nothing


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Tm_Count.Enabled = False
        ' Setting DialogResult before closing lets a tick that is already running see a non-None
        ' result and stop without re-arming the timer.
        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
        BlnPub_CopyStopFlag = True  'コピー中止ON
        MeClose()                   'ダイアログ終了
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Try
            ' The event handler wraps the parameterless overload, so the timeout path, CancelClose
            ' and the button share the same cancel steps, and any exception is swallowed here.
            Cancel_Button_Click()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Cancel_Button_Click()
        Tm_Count.Enabled = False
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        MeClose()                   'ダイアログ終了
    End Sub

    Private Sub MeClose()
        ' Off the UI thread, the close is marshalled to Set_Me_Close with Invoke, which waits
        ' until that call returns.
        If Me.InvokeRequired Then
            ' 呼び出し先のオブジェクトを作成
            ' Invokeメソッドで自分を呼び出す
            Me.Invoke(New Set_Me_Close_Handler(AddressOf Set_Me_Close))
        Else
            Close()
        End If
    End Sub

    Public Property OwnerF As Form
        Get
            Return Cls_Owner
        End Get
        Set(ByVal value As Form)
            Cls_Owner = value
        End Set
    End Property

    'タイマーのプロパティ
    Public Property TimeCount As Integer
        Get
            Return IntCls_TimeCount
        End Get
        Set(ByVal value As Integer)
            ' Negative values are ignored and the previous count is kept. Zero is accepted and
            ' makes the first tick cancel at once, since 0 becomes -1, which is <= 0.
            If value >= 0 Then
                IntCls_TimeCount = value
            End If
        End Set
    End Property
    Public Property MsgText As String
        Get
            Return StrCls_Msg
        End Get
        Set(ByVal Value As String)
            StrCls_Msg = Value
        End Set
    End Property

    Private Sub Dialog_MsgBox_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated, MyBase.Shown
        Try
            ' Activated fires each time the dialog regains focus, so this flag keeps the countdown
            ' from restarting. Shown also starts it, for desktops that never activate a modeless
            ' window shown by Show().
            If BlnCls_Start = False Then
                Tm_Count.Enabled = True         'タイマスタート
                ' These repeat the Load assignments, so a MsgText or TimeCount changed after Load
                ' but before the first activation is what the user sees.
                Set_Me_Text(GetMyAppTitle)
                Set_LblMsg_Text(StrCls_Msg)
                Set_LblCount_Text(IntCls_TimeCount.ToString)
                Me.TopMost = True           '最前面表示
                BlnCls_Start = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Dialog_MsgBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Set_Me_Text(GetMyAppTitle)
            Set_LblMsg_Text(StrCls_Msg)
            Set_LblCount_Text(IntCls_TimeCount.ToString)

            ' Placement tries the Windows Forms Owner first, then the containing ParentForm, then
            ' OwnerF. BlnSet records whether an earlier rule already placed the dialog.
            Dim BlnSet As Boolean = False
            ''オーナークラスがあれば、オーナーより計算
            If Owner Is Nothing Then
                ''親がいあれば、親より計算
                If Me.ParentForm IsNot Nothing Then
                    ' Only sizes are used, so the dialog is centred in the parent's own
                    ' coordinates. For example, a parent of 800x600 and a dialog of 200x100 give
                    ' (300, 250).
                    Me.Location = New Point((Me.ParentForm.Width - Me.Width) \ 2,
                                                  (Me.ParentForm.Height - Me.Height) \ 2)
                    BlnSet = True
                End If
            Else
                ' Example: an owner at (100, 50) sized 400x300 with a 200x100 dialog gives
                ' (100+100, 50+100) = (200, 150).
                Me.Location = New Point(Owner.Location.X + (Owner.Width - Me.Width) \ 2,
                                              Owner.Location.Y + (Owner.Height - Me.Height) \ 2)

                BlnSet = True
            End If

            If BlnSet = False Then
                'オーナークラス指定があれば
                If Cls_Owner IsNot Nothing Then
                    ' When OwnerF sits inside another form, its Location is relative to that form,
                    ' so the parent's Location is added as well.
                    If Cls_Owner.ParentForm IsNot Nothing Then
                        ''親フォームがあれば親フォームより位置計算
                        Me.Location = New Point(Cls_Owner.ParentForm.Location.X + Cls_Owner.Location.X +
                                                      (Cls_Owner.Width - Me.Width) \ 2,
                                                      Cls_Owner.ParentForm.Location.Y + Cls_Owner.Location.Y +
                                                      (Cls_Owner.Height - Me.Height) \ 2)
                    Else
                        Me.Location = New Point(Cls_Owner.Location.X + (Cls_Owner.Width - Me.Width) \ 2,
                                                      Cls_Owner.Location.Y + (Cls_Owner.Height - Me.Height) \ 2)
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''ディスプレイ表示
    Private Sub Tm_Count_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tm_Count.Tick
        Try
            Dim Sender1 As Timer = CType(sender, Timer)
            ' The timer is stopped while the tick is handled so another tick cannot start during
            ' DoEvents. The interval is forced to one second, so only the first tick uses whatever
            ' interval was set before.
            Sender1.Enabled = False     'タイマ停止
            Sender1.Interval = 1000     '1sec

            IntCls_TimeCount -= 1       'カウントダウン
            Set_LblCount_Text(IntCls_TimeCount.ToString)
            ' Set_LblCount_Text pumps messages, so a button click may have been handled meanwhile.
            ' A non-None DialogResult then ends the tick without re-enabling the timer.
            If Me.DialogResult <> System.Windows.Forms.DialogResult.None Then Exit Sub

            ' Example: with TimeCount 3, the ticks show 2, 1 and 0, and the third tick cancels the
            ' dialog.
            If IntCls_TimeCount <= 0 Then
                'キャンセルボタン処理
                Cancel_Button_Click()
            Else
                Sender1.Enabled = True      'タイマ開始
            End If
            Sender1 = Nothing

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' These delegates match the helper signatures so Invoke can call the helpers back on the UI
    ''' thread.
    ''' </summary>
    Public Delegate Sub Set_Me_Close_Handler()
    Public Delegate Sub Set_Me_Text_Handler(ByVal StrVal_Text As String)
    Public Delegate Sub Set_LblMsg_Text_Handler(ByVal StrVal_Text As String)
    Public Delegate Sub Set_LblCount_Text_Handler(ByVal StrVal_Text As String)

    ''ダイアログクローズ
    Private Sub Set_Me_Close()
        Try
            Close()
        Catch ex As Exception

        End Try
    End Sub

    ''フォームタイトル設定
    Private Sub Set_Me_Text(ByVal StrVal_Text As String)
        Try
            If Me.InvokeRequired Then
                ' 呼び出し先のオブジェクトを作成
                Dim scb As New Set_Me_Text_Handler(AddressOf Set_Me_Text)
                ' Invokeメソッドで自分を呼び出す
                Me.Invoke(scb, New Object() {StrVal_Text})
            Else
                Me.Text = StrVal_Text
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''ラベルのメッセージ設定
    Private Sub Set_LblMsg_Text(ByVal StrVal_Text As String)
        Try
            If Lbl_Msg.InvokeRequired Then
                Dim scb As New Set_LblMsg_Text_Handler(AddressOf Set_LblMsg_Text)
                Lbl_Msg.Invoke(scb, New Object() {StrVal_Text})
            Else
                Lbl_Msg.Text = StrVal_Text
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''ラベルの残りカウント設定
    Private Sub Set_LblCount_Text(ByVal StrVal_Text As String)
        Try
            If Lbl_Count.InvokeRequired Then
                Dim scb As New Set_LblCount_Text_Handler(AddressOf Set_LblCount_Text)
                Lbl_Count.Invoke(scb, New Object() {StrVal_Text})
            Else
                Lbl_Count.Text = StrVal_Text
            End If
            ' DoEvents repaints the label at once, but it also processes queued input, which can
            ' run the button handlers in the middle of a tick.
            Application.DoEvents()
        Catch ex As Exception

        End Try
    End Sub

    ''外部からキャンセルクローズ処理
    Public Sub CancelClose()
        Try
            ' Lets outside code end the dialog with DialogResult.Cancel, just as when the
            ' countdown reaches zero.
            Cancel_Button_Click()
        Catch ex As Exception

        End Try
    End Sub

End Class
