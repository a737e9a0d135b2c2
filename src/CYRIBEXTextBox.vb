' Wraps a WinForms TextBox, and optionally a Label, to filter typed characters by an input mode,
' check emptiness and a minimum value on Validating, and take a dropped file or folder path.
' Assigning SetTextBox resets the mode, the empty-allowed flag and both messages, and attaches the
' four handlers. It must therefore come before the properties that touch the box, such as
' InputCustomMsg and FileOrFolderDragAndDrop. SetLabel must precede InputCustomMsg for the label
' to get the tooltip. Dispose detaches the handlers and releases the tooltip. Each handler catches
' and ignores exceptions, so an error inside a check leaves the event as it stood.
Imports System.ComponentModel

Public Class CYRIBEXTextBox
    Private Cls_TextBox As TextBox = Nothing
    Private Cls_Label As Label = Nothing

    '=== Validating Event検証 ===
    Private BlnCls_NullStringOk As Boolean
    ''' <summary>
    ''' Drives both the per-key filter in KeyPress and the mode-specific branches in Validating.
    ''' </summary>
    Private IntCls_InputString As INPUT_STRING

    Private StrCls_Validating_ErrMsg As String 'エラー文字列
    Private StrCls_InputCustomMsg As String 'Inputヒント文字列

    ''' <summary>
    ''' Written back by Validating when a _Null_Equal_Zero mode meets empty input and no error
    ''' message is set.
    ''' </summary>
    Private StrCls_SetStandardString As String = "0" '標準文字列

    '=== 下限値検証 ===
    Private BlnCls_CheckMinimumValue As Boolean = False '下限値を検証する
    Private SngCls_MinimumValue As Single = 0 '下限値

    ''' <summary>
    ''' In ALL_And_NotInputChar mode, typing any character found in this string is blocked.
    ''' </summary>
    Private StrCls_NotInputChar As String = Nothing '入力を許可しない文字列

    '=== D&Dによるファイル読み込み ===
    Private BlnCls_FileOrFolderDragAndDrop As Boolean = False
    Private IntCls_FileOrFolder As CYRIBEXFileOrFolder = CYRIBEXFileOrFolder.FileAndFolder 'ファイル/フォルダ/ ファイルとフォルダ  読み込み時の 固定値
    ''' <summary>
    ''' Stored by GetExtension as an uppercase list wrapped and separated by colons, such as
    ''' :TXT:CSV:. A single IndexOf on ":EXT:" then tests one extension.
    ''' </summary>
    Private StrCls_SetExtension As String = Nothing 'セットされていれば、セットされた拡張子のみ許可(File選択時)


    ''' <summary>
    ''' One tooltip per instance; it is shared by the box and the label, and Dispose releases it.
    ''' </summary>
    Private Cls_ToolTip As New ToolTip


    Public Enum INPUT_STRING
        ALL = 0 '全て
        Alphabet = 1 'アルファベットのみ
        Number = 2 '数値のみ
        AlphabetAndNumber = 3
        DateNo = 4 '日付に使う数値/時間に使う数値、固定文字＝"-,/"
        Money = 5 '通貨のみ
        FileExtension = 6
        FileNameOnly = 7
        Number_Null_Equal_Zero = 8
        Money_Null_Equal_Zero = 9
        ALL_And_NotInputChar = 10 'Set NotInputChar
    End Enum
    Public Enum CYRIBEXFileOrFolder
        File = 0
        Folder = 1
        FileAndFolder = 2
    End Enum
    ''' <summary>
    ''' Separator both in the value given to GetExtension and in the stored list.
    ''' </summary>
    Public Const CstPub_ExtensionMark = ":"

    ''' <summary>
    ''' Any mode, empty-allowed flag or message set before this assignment is overwritten, so
    ''' configure those afterwards.
    ''' </summary>
    Public Property SetTextBox As TextBox
        Get
            Return Cls_TextBox
        End Get
        Set(value As TextBox)
            Cls_TextBox = value

            BlnCls_NullStringOk = True
            IntCls_InputString = INPUT_STRING.ALL
            StrCls_Validating_ErrMsg = ""
            StrCls_InputCustomMsg = ""


            AddHandler Cls_TextBox.KeyPress, AddressOf TextBox_KeyPress
            AddHandler Cls_TextBox.Validating, AddressOf TextBox_Validating
            AddHandler Cls_TextBox.DragEnter, AddressOf TextBox_DragEnter
            AddHandler Cls_TextBox.DragDrop, AddressOf TextBox_DragDrop
        End Set
    End Property

    Public Property SetLabel As Label
        Get
            Return Cls_Label
        End Get
        Set(value As Label)
            Cls_Label = value
        End Set
    End Property

    Public Property ValidatingMsg As String
        Get
            Return StrCls_Validating_ErrMsg
        End Get
        Set(value As String)
            StrCls_Validating_ErrMsg = value
        End Set
    End Property

    ''' <summary>
    ''' The value must not be Nothing, since Trim is called on it. The tooltip is attached only for
    ''' non-blank text; assigning a blank value later leaves any earlier tooltip in place.
    ''' </summary>
    Public Property InputCustomMsg As String
        Get
            Return StrCls_InputCustomMsg
        End Get
        Set(value As String)
            StrCls_InputCustomMsg = value

            If StrCls_InputCustomMsg.Trim() <> "" Then
                Cls_ToolTip.SetToolTip(Cls_TextBox, StrCls_InputCustomMsg)
                If Cls_Label IsNot Nothing Then
                    Cls_ToolTip.SetToolTip(Cls_Label, StrCls_InputCustomMsg)
                End If
            End If
        End Set
    End Property

    Public Property InputString As INPUT_STRING
        Get
            Return IntCls_InputString
        End Get
        Set(value As INPUT_STRING)
            IntCls_InputString = value
        End Set
    End Property
    Public Property NullStringOk As Boolean
        Get
            Return BlnCls_NullStringOk
        End Get
        Set(value As Boolean)
            BlnCls_NullStringOk = value
        End Set
    End Property
    ''' <summary>
    ''' Only read when the mode is Number_Null_Equal_Zero or Money_Null_Equal_Zero.
    ''' </summary>
    Public Property SetNullStandardString As String
        Get
            Return StrCls_SetStandardString
        End Get
        Set(value As String)
            StrCls_SetStandardString = value
        End Set
    End Property

    ''' <summary>
    ''' When on, Validating replaces text that is not numeric, or that is below SetMinimumValue,
    ''' with the minimum's string form.
    ''' </summary>
    Public Property SetCheckMinimumValueCheck As Boolean
        Get
            Return BlnCls_CheckMinimumValue
        End Get
        Set(value As Boolean)
            BlnCls_CheckMinimumValue = value
        End Set
    End Property
    Public Property SetMinimumValue As Single
        Get
            Return SngCls_MinimumValue
        End Get
        Set(value As Single)
            SngCls_MinimumValue = value
        End Set
    End Property

    Public Property NotInputChar As String
        Get
            Return StrCls_NotInputChar
        End Get
        Set(value As String)
            StrCls_NotInputChar = value
        End Set
    End Property

    ''' <summary>
    ''' Also sets AllowDrop on the box, so SetTextBox must have been assigned first.
    ''' </summary>
    Public Property FileOrFolderDragAndDrop As Boolean
        Get
            Return BlnCls_FileOrFolderDragAndDrop
        End Get
        Set(value As Boolean)
            BlnCls_FileOrFolderDragAndDrop = value
            Cls_TextBox.AllowDrop = BlnCls_FileOrFolderDragAndDrop
        End Set
    End Property

    Public Property GetFileOrFolder As CYRIBEXFileOrFolder
        Get
            Return IntCls_FileOrFolder
        End Get
        Set(value As CYRIBEXFileOrFolder)
            IntCls_FileOrFolder = value
        End Set
    End Property

    ''' <summary>
    ''' Trims and uppercases each colon-separated entry, drops empty entries and wraps the result in
    ''' colons. For example, " txt : :csv " becomes :TXT:CSV:. Nothing or "" leaves the list
    ''' Nothing, which admits any file. Only spaces or colons give "::", which then matches only
    ''' files with no extension.
    ''' </summary>
    Public Property GetExtension As String
        Get
            Return StrCls_SetExtension
        End Get
        Set(value As String)

            '=== Extension ===
            StrCls_SetExtension = Nothing
            If Not String.IsNullOrEmpty(value) Then
                Try
                    Dim StrLcl_Extension As String = UCase(value.Trim())
                    If Not String.IsNullOrEmpty(StrLcl_Extension) AndAlso StrLcl_Extension.Length <> 0 Then
                        Dim StrLcl_Ary_Extension() As String = Split(StrLcl_Extension, CstPub_ExtensionMark)
                        Dim int_x As Integer
                        For int_x = 0 To StrLcl_Ary_Extension.Length - 1
                            StrLcl_Ary_Extension(int_x) = StrLcl_Ary_Extension(int_x).Trim()
                            If Not String.IsNullOrEmpty(StrLcl_Ary_Extension(int_x)) Then
                                If Not String.IsNullOrEmpty(StrCls_SetExtension) Then
                                    StrCls_SetExtension &= CstPub_ExtensionMark
                                End If
                                StrCls_SetExtension &= StrLcl_Ary_Extension(int_x)
                            End If
                        Next
                    End If

                    ' The outer colons let IndexOf match whole entries only, so ":TX:" does not
                    ' match inside ":TXT:".
                    StrCls_SetExtension = CstPub_ExtensionMark & StrCls_SetExtension & CstPub_ExtensionMark

                Catch ex As Exception

                End Try
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each step checks for Nothing before acting and the fields are cleared afterwards, so a
    ''' second call does nothing further. Once the handlers are removed, the box no longer calls
    ''' into this instance.
    ''' </summary>
    Public Sub Dispose()
        Try

            If Cls_ToolTip IsNot Nothing Then
                Cls_ToolTip.Dispose()
                Cls_ToolTip = Nothing
            End If
            If Cls_Label IsNot Nothing Then
                Cls_Label = Nothing
            End If
            If Cls_TextBox IsNot Nothing Then

                Try

                    RemoveHandler Cls_TextBox.KeyPress, AddressOf TextBox_KeyPress
                    RemoveHandler Cls_TextBox.Validating, AddressOf TextBox_Validating
                    RemoveHandler Cls_TextBox.DragEnter, AddressOf TextBox_DragEnter
                    RemoveHandler Cls_TextBox.DragDrop, AddressOf TextBox_DragDrop

                Catch ex As Exception

                End Try

                Cls_TextBox = Nothing
            End If

        Catch ex As Exception

        End Try
    End Sub


    '== KeyPress時の入力制限 順番1番目に動作するEventハンドラ【ESCキー・CapsLockキー・Fn・文字とは言えない物】のチェックを行う ===
    Private Sub TextBox_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs)
        Try
            '=== KeyOk ===
            '[BACK=Chr(8)]
            '[TAB=Chr(9)]
            '[ENTER=Chr(13)]
            '[ESC=Chr(27)]
            '[CapsLock=Chr(20), Hex=14]
            '[#]
            '[-]
            '[FN=Chr(144), Hex=90]

            Dim Bln_TextInput As Boolean = False
            ' These keys, and any other control character, skip the mode filter because
            ' Bln_TextInput stays False. '#' and '-' are in this list too, so they can be typed in
            ' every mode, including Alphabet and Number.
            Select Case e.KeyChar
                Case Chr(13), Chr(8), Chr(9), Chr(27), Chr(20), "#"c, Chr(13), "-"c, Chr(144)
            Case Else
                If Char.IsControl(e.KeyChar) Then
                Else
                    Bln_TextInput = True ' 文字は入力された
                End If
            End Select

            If Bln_TextInput Then

                Select Case IntCls_InputString
                    Case INPUT_STRING.ALL
                    Case INPUT_STRING.Alphabet
                        If Char.IsLetter(e.KeyChar) = False Then
                            '英字以外は入力不可
                            e.Handled = True
                        End If
                    ' Char.IsNumber also accepts non-ASCII numerals such as full-width digits,
                    ' while '.' is rejected, so only whole numbers can be typed (plus '-', let
                    ' through above).
                    Case INPUT_STRING.Number, INPUT_STRING.Number_Null_Equal_Zero
                        If Char.IsNumber(e.KeyChar) = False Then
                            '整数以外は入力不可
                            e.Handled = True
                        End If

                    Case INPUT_STRING.AlphabetAndNumber
                        If Char.IsLetterOrDigit(e.KeyChar) = False Then
                            '英数字以外は入力不可
                            e.Handled = True
                        End If
                    ' Only ASCII 0 to 9, '/' and '-' pass; the order and count of separators are
                    ' not checked.
                    Case INPUT_STRING.DateNo

                        Select Case e.KeyChar
                            Case "0"c To "9"c,
                                 "/"c, "-"c '年月日区切りに使われる文字列
                            Case Else
                                e.Handled = True
                        End Select
                    ' Digits, '.' and '-' pass; the number of dots or minus signs is not checked
                    ' here.
                    Case INPUT_STRING.Money, INPUT_STRING.Money_Null_Equal_Zero
                        Select Case e.KeyChar
                            Case "0"c To "9"c, "."c, "-"c
                            Case Else
                                e.Handled = True
                        End Select
                        '================================================================================
                    Case INPUT_STRING.FileExtension
                        ' Letters always pass, and '*' and ',' pass as well. Any other character
                        ' passes only if Mdl_FileFolder.IsOkFileNameString accepts it.
                        If Char.IsLetter(e.KeyChar) = False Then
                            Select Case e.KeyChar
                                Case "*"c, ","c
                                Case Else
                                    If Mdl_FileFolder.IsOkFileNameString(e.KeyChar.ToString()) = False Then
                                        e.Handled = True
                                    End If
                            End Select
                        End If
                    Case INPUT_STRING.FileNameOnly
                        ' Letters and digits pass. Other characters need IsOkFileNameString to
                        ' accept them, and '.' is blocked even then.
                        If Char.IsLetterOrDigit(e.KeyChar) = False Then
                            '英数字、記号以外は入力不可
                            If Mdl_FileFolder.IsOkFileNameString(e.KeyChar.ToString()) Then
                                Select Case e.KeyChar
                                    Case "."c
                                        '拡張子の.を除く
                                        e.Handled = True
                                    Case Else
                                End Select
                            Else
                                e.Handled = True
                            End If
                        End If
                    ' The key is blocked if it equals any character of NotInputChar; a Nothing or
                    ' empty value blocks nothing.
                    Case INPUT_STRING.ALL_And_NotInputChar
                        If Not String.IsNullOrEmpty(StrCls_NotInputChar) Then
                            Dim int_x As Integer
                            For int_x = 0 To StrCls_NotInputChar.Length - 1
                                If StrCls_NotInputChar.Substring(int_x, 1) = e.KeyChar Then
                                    e.Handled = True
                                End If
                            Next
                        End If

                End Select
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs the emptiness check first, then the minimum check, independently, so both can act on
    ''' one validation.
    ''' </summary>
    Private Sub TextBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs)
        Try

            Dim Bln_NullOrVoidString As Boolean = False

            ' With empty input not allowed, text that is blank after trimming counts as empty.
            If BlnCls_NullStringOk = False Then
                If String.IsNullOrEmpty(CType(sender, TextBox).ToString()) Then
                    Bln_NullOrVoidString = True
                Else
                    If Trim(CType(sender, TextBox).Text) = "" Then
                        Bln_NullOrVoidString = True
                    End If
                End If
            End If

            Select Case IntCls_InputString
                ' In FileExtension mode, text that Mdl_String.IsNullOrEmpty_Trim reports empty
                ' once commas are removed also counts as empty, even when NullStringOk is True. ",
                ' ," is one such case.
                Case INPUT_STRING.FileExtension
                    '=== 文字列が全削除されたら false ===
                    If Mdl_String.IsNullOrEmpty_Trim(CType(sender, TextBox).Text.Replace(",", "")) Then
                        Bln_NullOrVoidString = True
                    End If
            End Select

            ' Empty input keeps focus in the box. If an error message is set, it is shown through
            ' Mdl_Msg.CYRIBEXMsgBox, with the hint on a second line when one exists. Without a
            ' message, the _Null_Equal_Zero modes write SetNullStandardString and release focus;
            ' the other modes stay cancelled silently.
            If Bln_NullOrVoidString Then
                e.Cancel = True
                If StrCls_Validating_ErrMsg <> "" Then
                    Dim StrLcl_AddvalidatingMsg As String = StrCls_Validating_ErrMsg
                    If StrCls_InputCustomMsg <> "" Then
                        StrLcl_AddvalidatingMsg &= vbCrLf & StrCls_InputCustomMsg
                    End If

                    Call Mdl_Msg.CYRIBEXMsgBox(StrLcl_AddvalidatingMsg, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, Nothing)
                Else

                    Select Case IntCls_InputString

                        Case INPUT_STRING.Number_Null_Equal_Zero, INPUT_STRING.Money_Null_Equal_Zero

                            CType(sender, TextBox).Text = StrCls_SetStandardString
                            e.Cancel = False
                    End Select
                End If
            End If

            '=== Check Min ===
            If BlnCls_CheckMinimumValue Then

                ' Runs whatever the emptiness check decided. Text that IsNumeric rejects, blank
                ' text included, is replaced by the minimum. With minimum 1, text 0.5 becomes 1.
                Dim Bln_SettingValueMin As Boolean = False
                If IsNumeric(CType(sender, TextBox).Text) = False Then
                    Bln_SettingValueMin = True
                Else
                    If Convert.ToSingle(CType(sender, TextBox).Text) < SngCls_MinimumValue Then
                        Bln_SettingValueMin = True
                    End If
                End If

                If Bln_SettingValueMin Then
                    CType(sender, TextBox).Text = SngCls_MinimumValue.ToString()
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' When dropping is off, Effect is left untouched.
    ''' </summary>
    Private Sub TextBox_DragEnter(sender As Object, e As DragEventArgs)
        Try
            If BlnCls_FileOrFolderDragAndDrop Then
                Call DragEnterFileName(e)
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' File, folder and extension filtering happens only in DragEnter, which refuses a drop by
    ''' setting Effect to None. If no file-drop data is present, the box's Text is set from Nothing
    ''' and becomes empty.
    ''' </summary>
    Private Sub TextBox_DragDrop(sender As Object, e As DragEventArgs)
        Try
            If BlnCls_FileOrFolderDragAndDrop Then
                Dim StrLcl_ReadData As String = Nothing
                Call DragDropFileName(e, StrLcl_ReadData)
                CType(sender, TextBox).Text = StrLcl_ReadData
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Returns True and puts the first dropped path in StrRef_ReadData when file-drop data is
    ''' present. Any further dropped paths are ignored.
    ''' </summary>
    Public Function DragDropFileName(ByRef e As DragEventArgs, ByRef StrRef_ReadData As String) As Boolean
        Dim RtnBln As Boolean = False
        Try
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                '複数の場合、var[1]～

                Dim var As Object = e.Data.GetData(DataFormats.FileDrop, True)
                ' Assumes the file-drop data is an indexable list of paths.
                StrRef_ReadData = CType(var(0), String)
                RtnBln = True
            End If

        Catch ex As Exception

        End Try
        Return RtnBln
    End Function
    ''' <summary>
    ''' In FileAndFolder mode, any file drop is accepted as Copy. In the other modes, the drop is
    ''' accepted if at least one path is an existing folder (Folder mode) or an existing file whose
    ''' extension is listed, or any existing file when no list is set (File mode). Otherwise Effect
    ''' is None.
    ''' </summary>
    Public Function DragEnterFileName(ByRef e As DragEventArgs) As Boolean
        Dim RtnBln As Boolean = False
        Try
            'XXXの上にいる間に行われる処理
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then

                If IntCls_FileOrFolder = CYRIBEXFileOrFolder.FileAndFolder Then
                    e.Effect = DragDropEffects.Copy
                Else
                    '複数アイテムの場合、var(1)～
                    Dim var As Object = e.Data.GetData(DataFormats.FileDrop, True)
                    Dim StrLcl_chkData As String
                    Dim Bln_TargetExists As Boolean = False
                    For Each StrLcl_chkData In CType(var, System.Collections.IEnumerable)
                        Select Case IntCls_FileOrFolder
                            Case CYRIBEXFileOrFolder.File
                                If IO.File.Exists(StrLcl_chkData) Then
                                    If Not String.IsNullOrEmpty(StrCls_SetExtension) Then
                                        ' The extension comes back as ".txt"; UCase and Mid from
                                        ' position 2 turn it into TXT, which is searched as
                                        ' ":TXT:". A file with no extension searches for "::".
                                        If StrCls_SetExtension.IndexOf(CstPub_ExtensionMark & Mid(UCase(IO.Path.GetExtension(StrLcl_chkData)), 2) & CstPub_ExtensionMark) = -1 Then '拡張子が見つからない
                                        Else
                                            Bln_TargetExists = True
                                            Exit For
                                        End If
                                    Else
                                        Bln_TargetExists = True
                                        Exit For
                                    End If
                                End If
                            Case CYRIBEXFileOrFolder.Folder
                                If IO.Directory.Exists(StrLcl_chkData) Then
                                    Bln_TargetExists = True
                                    Exit For
                                End If
                        End Select
                    Next

                    If Bln_TargetExists Then
                        e.Effect = DragDropEffects.Copy
                    Else
                        '指定されたファイルが無かった
                        e.Effect = DragDropEffects.None
                    End If
                End If

            Else
                'ファイルファイル以外
                e.Effect = DragDropEffects.None
            End If
            ' Reaching here means Effect was set, so False is returned only when an exception
            ' occurred.
            RtnBln = True

        Catch ex As Exception

        End Try

        Return RtnBln
    End Function
End Class
