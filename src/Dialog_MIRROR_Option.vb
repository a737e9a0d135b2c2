' Provides a dialog for editing the mirror settings held in Mdl_Main.ClsPub_PgInfo.Cls_Mirror. On
' load it fills a two-element radio-button array, attaches a text helper that accepts a dropped
' folder, and copies the stored settings into the controls with SetControl(True). OK copies the
' controls back with SetControl(False) and closes with DialogResult.OK, while Cancel closes
' without writing anything. The first radio button disables the info-file folder panel and its
' browse button. Each handler catches exceptions and discards them.
Option Explicit On

Public Class Dialog_MIRROR_Option

    '-------------------------------------------------------------------------------
    '   クラス変数宣言
    '-------------------------------------------------------------------------------

#Region "クラス内変数宣言"

    ''' <summary>
    ''' The index is the stored Int_CreateInfoFile value: SetControl(True) indexes this array
    ''' directly with it, so that value must be 0 or 1.
    ''' </summary>
    Private Cls_RB_Create() As RadioButton = Nothing
    ''' <summary>
    ''' Created in SetInitControl and disposed in FormClosed, so this form owns it.
    ''' </summary>
    Private Cls_Text As CYRIBEXTextBox = Nothing

#End Region

#Region "フォーム機能"
#Region "OKボタン"
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            Call OK_Button_Click_Sub()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub OK_Button_Click_Sub()
        Try

            '   [コントロール]から[クラス]へ値のセット
            Call SetControl(False)

            ' DialogResult is set before Close so the caller of ShowDialog sees OK.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK

            Me.Close()

        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region "キャンセルボタン"
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Try
            Call Cancel_Button_Click_Sub()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Cancel_Button_Click_Sub()
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

        Me.Close()
    End Sub
#End Region
#Region "フォームロード"

    Private Sub Dialog_MIRROR_Option_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            '   コントロール初期設定
            Call SetInitControl()

            '   コントロールのセット
            If (SetControl(True) = True) Then
                ' SetControl returns True only when an exception was caught, so a failed load
                ' disables OK and half-filled controls cannot be written back.
                OK_Button.Enabled = False
            End If

        Catch ex As Exception
        End Try


    End Sub

    Private Sub Dialog_MIRROR_Option_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Try
#Region "フォームオブジェクトの開放"


            '   コントロール破棄
            '////////////////////////////////////////////////////////////////////////

            If (Cls_RB_Create Is Nothing = False) Then
                For i As Integer = 0 To Cls_RB_Create.Length - 1 Step 1
                    ' Only the references are cleared; the radio buttons belong to the form's
                    ' control collection and are not disposed here.
                    Cls_RB_Create(i) = Nothing
                Next
                Cls_RB_Create = Nothing
            End If

            If (Cls_Text Is Nothing = False) Then
                ' Disposed here because SetInitControl created it.
                Cls_Text.Dispose()
                Cls_Text = Nothing
            End If

            '////////////////////////////////////////////////////////////////////////

#End Region
        Catch ex As Exception
        End Try

    End Sub
#End Region


#End Region
#Region "コントロール初期設定"
    Private Sub SetInitControl()
        Try

            ' VB declares arrays by upper bound, so 1 gives two elements, indices 0 and 1.
            Dim Int_UBound_RB As Integer = 1    'ラジオボタン配列の上限値

            '   ラジオボタンのインスタンス変数定義

            Cls_RB_Create = New RadioButton(Int_UBound_RB) {}

            Cls_RB_Create(0) = RB_01_01
            ' Element 0 maps to CREATE_MIRROR_FOLDER and element 1 to CREATE_SELECT_FOLDER,
            ' matching the two branches in SetControl(False).
            Cls_RB_Create(0).Tag = Cls_Main.CYRIBEX_MIRROR_CREATE_INFO_FILE.CREATE_MIRROR_FOLDER

            Cls_RB_Create(1) = RB_01_02
            Cls_RB_Create(1).Tag = Cls_Main.CYRIBEX_MIRROR_CREATE_INFO_FILE.CREATE_SELECT_FOLDER

            '   テキスト管理クラス

            If (Cls_Text Is Nothing = True) Then
                Cls_Text = New CYRIBEXTextBox
            End If

            Cls_Text.SetTextBox = Txt_01_02_01
            Cls_Text.FileOrFolderDragAndDrop = True
            Cls_Text.GetFileOrFolder = CYRIBEXTextBox.CYRIBEXFileOrFolder.Folder

        Catch ex As Exception
        End Try
    End Sub
#End Region


#Region "コントロールへの値のセット"
    Private Function SetControl(ByVal BlnVal_Set As Boolean) As Boolean

        ' Never changed, so the Case True branch always runs when it is selected.
        Dim Bln_Ret As Boolean = True
        Dim Bln_ErrHandle As Boolean = False

        Try

            '   TRUE : クラス→コントロール
            '   FALSE: コントロール→クラス

            '   値のセット

            Select Case BlnVal_Set
                Case True
                    If (Bln_Ret = True) Then
                        '   [クラス]から[コントロール]へ値のセット

                        With Mdl_Main.ClsPub_PgInfo.Cls_Mirror

                            '   ラジオボタン群へのクラス値のセット

                            Cls_RB_Create(.Int_CreateInfoFile).Checked = True

                            '   テキストボックスのセット

                            Txt_01_02_01.Text = .Str_CreateInfoFileFolder
                            Txt_01_02_01_01.Text = .Str_KanriFileName
                            Txt_01_03.Text = .Str_InfoFileName

                            Chk_01_04.Checked = .Bln_Copy_FileCompare

                            ' A stored count outside 1..10 is reset to 1 in the shared settings
                            ' before display. For example, 0 or 12 becomes 1, even if the user
                            ' later cancels.
                            Select Case .Int_SimultaneousCopyFileCount
                                Case Is < 1, Is > 10
                                    .Int_SimultaneousCopyFileCount = 1
                            End Select

                            NUD_01_05.Value = .Int_SimultaneousCopyFileCount

                        End With

                        '////////////////////////////////////////////////////////////////////////

                        '   有効/無効の設定

                        Call RB_01_01_CheckedChanged_Sub()


                    End If
                Case False
                    '   [コントロール]から[クラス]へ値のセット
                    With Mdl_Main.ClsPub_PgInfo.Cls_Mirror

                        '   ラジオボタン群からクラス値へのセット

                        If (Cls_RB_Create(0).Checked = True) Then
                            .Int_CreateInfoFile = Cls_Main.CYRIBEX_MIRROR_CREATE_INFO_FILE.CREATE_MIRROR_FOLDER
                        Else
                            .Int_CreateInfoFile = Cls_Main.CYRIBEX_MIRROR_CREATE_INFO_FILE.CREATE_SELECT_FOLDER
                        End If

                        .Str_CreateInfoFileFolder = Txt_01_02_01.Text
                        .Str_KanriFileName = Txt_01_02_01_01.Text
                        .Str_InfoFileName = Txt_01_03.Text

                        .Bln_Copy_FileCompare = Chk_01_04.Checked
                        ' NumericUpDown.Value is Decimal, so it is converted to Integer here.
                        .Int_SimultaneousCopyFileCount = CInt(NUD_01_05.Value)

                    End With
            End Select

        Catch ex As Exception
            Bln_ErrHandle = True
        End Try

        ' Returns True on error, not on success.
        Return Bln_ErrHandle

    End Function
#End Region

#Region "情報ファイル設定"

    ''' <summary>
    ''' Both radio buttons share this handler, so switching options runs it twice (one button
    ''' unchecks, the other checks). The result depends only on RB_01_01.
    ''' </summary>
    Private Sub RB_01_01_CheckedChanged(sender As Object, e As EventArgs) Handles RB_01_02.CheckedChanged, RB_01_01.CheckedChanged
        Try
            Call RB_01_01_CheckedChanged_Sub()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub RB_01_01_CheckedChanged_Sub()

        Try
            ' The folder controls are enabled only when RB_01_01 is unchecked, that is, when the
            ' selected-folder option is chosen.
            Dim Bln_Enable As Boolean = Not RB_01_01.Checked

            P_01_02_01.Enabled = Bln_Enable
            Btn_Mode01_01_01_Reference.Enabled = Bln_Enable

        Catch ex As Exception
        End Try

    End Sub

    '   参照処理
    Private Sub Btn_Mode01_01_01_Reference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Mode01_01_01_Reference.Click
        Try
            Using frmDiag As New System.Windows.Forms.FolderBrowserDialog

                With frmDiag

                    ' Starts browsing from My Computer instead of the default root when the
                    ' program option asks for it.
                    If (Mdl_Main.ClsPub_PgInfo.Cls_Option.Bln_RootFolder_MyComputer = True) Then

                        'デフォルトでデスクトップが選択されているので、
                        'マイコンピュータを選択されているようにする
                        .RootFolder = Environment.SpecialFolder.MyComputer

                    End If

                    'デフォルトのフォルダーを指定する
                    .SelectedPath = Txt_01_02_01.Text
                    'ダイアログの説明文を指定する
                    .Description = "ミラー情報ファイルを格納するフォルダーを選択してください。"

                    'ダイアログを表示し、戻り値が[OK]の場合は、選択したフォルダーを表示する
                    If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                        ' The text box changes only on OK; cancelling leaves the typed path as it
                        ' was.
                        Txt_01_02_01.Text = .SelectedPath
                    End If

                End With
            End Using


        Catch ex As Exception
        End Try

    End Sub


#End Region


End Class
