' A Windows Forms dialog lets the user build an ordered list of folder paths in a ListView, filled
' on load from the FolderList object and written back into that object's parallel arrays when OK
' is pressed. The caller sets FolderName, FolderList and FolderStyle before showing the form,
' because Load reads them to build the captions, wrap the text box and, in CopyFolder style,
' shrink the title column. Add, Delete, Up and Down edit the list, and the selection handler
' enables or disables the move and delete buttons. Every handler discards its exceptions, so a
' failure leaves the dialog as it was with no message.
Option Explicit On

Imports System.IO.File

Public Class Dialog_Folder

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            OK_Button_Click_Sub()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Copies the item texts, in display order, into Str_Folders and puts True at the same index of
    ''' Bln_Folders, so both arrays have one element per item. An empty list sets both arrays to
    ''' Nothing rather than to zero-length arrays. FolderList must be set before OK is pressed;
    ''' otherwise the exception is swallowed, and the dialog neither sets DialogResult nor closes.
    ''' </summary>
    Private Sub OK_Button_Click_Sub()
        Try

            With LV_Folder
                If .Items.Count = 0 Then
                    Cls_FolderList.Str_Folders = Nothing
                    Cls_FolderList.Bln_Folders = Nothing
                Else
                    ' ReDim without Preserve drops the old contents; for example, three items give
                    ' both arrays indexes 0 to 2.
                    ReDim Cls_FolderList.Str_Folders(.Items.Count - 1)
                    ReDim Cls_FolderList.Bln_Folders(.Items.Count - 1)

                    For i_loop As Integer = 0 To .Items.Count - 1
                        Cls_FolderList.Str_Folders(i_loop) = .Items(i_loop).Text
                        Cls_FolderList.Bln_Folders(i_loop) = True
                    Next
                End If

            End With

            ' DialogResult is set only after the arrays are written, so a caller that sees OK
            ' reads the updated list.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Try
            Cancel_Button_Click_Sub()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Cancel leaves FolderList untouched, so the caller keeps its earlier arrays.
    ''' </summary>
    Private Sub Cancel_Button_Click_Sub()
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Prefix for the form caption, the label and the browse prompt; when it is Nothing, only the
    ''' fixed suffix text appears.
    ''' </summary>
    Private StrCls_FolderName As String = Nothing
    Public Property FolderName() As String
        Get
            Return StrCls_FolderName
        End Get
        Set(ByVal value As String)
            StrCls_FolderName = value
        End Set
    End Property
    ''' <summary>
    ''' The reference the caller set is kept; OK writes the new arrays into that same object rather
    ''' than into a new one.
    ''' </summary>
    Private Cls_FolderList As Cls_Main.CYRIBEXPgInfo_FolderInfo
    Public Property FolderList() As Cls_Main.CYRIBEXPgInfo_FolderInfo
        Get
            Return Cls_FolderList
        End Get
        Set(ByVal value As Cls_Main.CYRIBEXPgInfo_FolderInfo)
            Cls_FolderList = value
        End Set
    End Property

    ''' <summary>
    ''' The wrapper is created on Load and disposed on FormClosed; the browse button depends on it
    ''' existing.
    ''' </summary>
    Private Cls_TxtFolder As CYRIBEXTextBox = Nothing

    ''' <summary>
    ''' SourceFolder is the default, and only CopyFolder changes the layout in Load.
    ''' </summary>
    Private IntCls_FolderStyle As CYRIBEX_DIFF_ANY_FOLDER_STYLE = CYRIBEX_DIFF_ANY_FOLDER_STYLE.SourceFolder
    Public Enum CYRIBEX_DIFF_ANY_FOLDER_STYLE
        SourceFolder = 0
        CopyFolder = 1
    End Enum
    Public Property FolderStyle() As CYRIBEX_DIFF_ANY_FOLDER_STYLE
        Get
            Return IntCls_FolderStyle
        End Get
        Set(ByVal value As CYRIBEX_DIFF_ANY_FOLDER_STYLE)
            IntCls_FolderStyle = value
        End Set
    End Property

    Private Sub Dialog_Folder_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Text = StrCls_FolderName & "フォルダーの設定"
            Lbl_FolderName.Text = StrCls_FolderName & "フォルダー名"

            ' The guard stops a second Load from creating another wrapper over the same text box
            ' and label.
            If Cls_TxtFolder Is Nothing Then
                Cls_TxtFolder = New CYRIBEXTextBox
                Cls_TxtFolder.SetTextBox = Txt_Folder
                Cls_TxtFolder.SetLabel = Lbl_FolderName
                Cls_TxtFolder.FileOrFolderDragAndDrop = True
            End If

            ' In CopyFolder style, the first title label moves to (1, 26) and shows a bullet, and
            ' the other six are hidden. The panel width becomes 2 × Left + label width, so a
            ' 12-pixel-wide label gives 1 × 2 + 12 = 14. The list is then placed 2 pixels to the
            ' right of the panel.
            Select Case IntCls_FolderStyle
                Case CYRIBEX_DIFF_ANY_FOLDER_STYLE.CopyFolder
                    With LB_Title01
                        .Top = 26
                        .Left = 1
                        .Text = "●"
                    End With
                    For i_loop As Integer = 0 To 5
                        Dim ob As Label = Nothing
                        Select Case i_loop
                            Case 0 : ob = LB_Title02
                            Case 1 : ob = LB_Title03
                            Case 2 : ob = LB_Title04
                            Case 3 : ob = LB_Title05
                            Case 4 : ob = LB_Title06
                            Case 5 : ob = LB_Title07
                        End Select
                        With ob
                            .Text = Nothing
                            .Visible = False
                            .Enabled = False
                        End With
                    Next
                    P_Title1.Width = LB_Title01.Left * 2 + LB_Title01.Width
                    LV_Folder.Left = P_Title1.Left + P_Title1.Width + 2
                    ' If the list began at x = 58, this widens it by exactly the distance it moved
                    ' left, keeping its right edge fixed; for example, a new Left of 20 adds 38.
                    LV_Folder.Width += 58 - LV_Folder.Left
                    Panel1.Left = LV_Folder.Left
            End Select

            With LV_Folder
                .Items.Clear()
                ' The column width is the list width minus 5, taken after any CopyFolder resizing.
                .Columns.Add("名前")
                .Columns(0).Width = LV_Folder.Width - 5

                ' FolderList and its array may each be Nothing; either case leaves the list empty.
                If Not Cls_FolderList Is Nothing Then
                    If Not Cls_FolderList.Str_Folders Is Nothing Then
                        For i_loop As Integer = 0 To Cls_FolderList.Str_Folders.Length - 1
                            .Items.Add(Cls_FolderList.Str_Folders(i_loop))
                        Next
                    End If
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Dialog_Folder_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            ' Setting the field back to Nothing lets a later Load on the same instance create a
            ' fresh wrapper.
            If Not Cls_TxtFolder Is Nothing Then
                Cls_TxtFolder.Dispose()
                Cls_TxtFolder = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Opens a folder browser that starts at the typed path, with My Computer as the root when the
    ''' program option is on. The description is the folder name followed by a fixed prompt. The
    ''' text box changes only when the user confirms with OK.
    ''' </summary>
    Private Sub Btn_Mode01_01_01_Reference_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Mode01_01_01_Reference.Click
        Try

            Using folderBrowserDialog1 As New FolderBrowserDialog
                With folderBrowserDialog1

                    If ClsPub_PgInfo.Cls_Option.Bln_RootFolder_MyComputer Then
                        .RootFolder = Environment.SpecialFolder.MyComputer
                    End If

                    .SelectedPath = Cls_TxtFolder.SetTextBox.Text
                    If (Not String.IsNullOrEmpty(StrCls_FolderName)) Then
                        .Description = StrCls_FolderName
                    End If
                    .Description &= "フォルダーを選択してください。"

                    If .ShowDialog() = DialogResult.OK Then
                        Cls_TxtFolder.SetTextBox.Text = .SelectedPath
                    End If
                End With
            End Using
        Catch

        End Try
    End Sub


    ''' <summary>
    ''' Up is disabled if any selected item is at index 0, Down if any is at the last index, and
    ''' Delete if nothing is selected. For example, with three items and indexes 1 and 2 selected,
    ''' Up stays on and Down turns off. These rules keep Btn_Up_Click and Btn_Down_Click from
    ''' reaching past either end of the list.
    ''' </summary>
    Private Sub LV_Folder_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LV_Folder.SelectedIndexChanged
        Try
            Dim BlnCanUpChk As Boolean = True
            Dim BlnCanDownChk As Boolean = True
            Dim BlnCanDeleteChk As Boolean = True

            Dim LV As ListView = CType(sender, ListView)
            If Not LV.SelectedItems Is Nothing AndAlso
                LV.SelectedItems.Count > 0 Then
                For i_loop As Integer = 0 To LV.SelectedItems.Count - 1
                    Dim IntIndex As Integer = LV.SelectedItems(i_loop).Index
                    If IntIndex = 0 Then
                        BlnCanUpChk = False
                    End If
                    If IntIndex = LV.Items.Count - 1 Then
                        '項目の数-1が選択されている場合
                        '一番下の項目は下に下げられない
                        BlnCanDownChk = False
                    End If
                Next
            Else
                BlnCanDeleteChk = False
            End If
            LV = Nothing

            Btn_Up.Enabled = BlnCanUpChk
            Btn_Down.Enabled = BlnCanDownChk
            Btn_Delete.Enabled = BlnCanDeleteChk
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Btn_Add_Click(sender As Object, e As EventArgs) Handles Btn_Add.Click
        Try
            Dim StrPath As String = Txt_Folder.Text
            ' TrimEnd is used only in this check, so whitespace-only input is rejected while a
            ' stored path keeps its trailing spaces.
            If String.IsNullOrEmpty(StrPath.TrimEnd()) Then
                CYRIBEXMsgBox("フォルダーを入力してください。")
                Exit Sub
            End If

            Using CNSDFile As New CYRIBEXFile
                ' A folder that does not exist can still be added once the user answers Yes.
                If CNSDFile.IsFolder(StrPath) = False Then
                    If CYRIBEXMsgBox("入力したフォルダーが存在しません。" & vbNewLine &
                                 "追加しますか？",
                                 MessageBoxButtons.YesNo,
                                 , MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                        Exit Sub
                    End If
                End If
            End Using

            With LV_Folder
                If .Items.Count > 0 Then
                    For i_loop As Integer = 0 To .Items.Count - 1
                        ' The comparison ignores case, so "C:\Data" and "c:\data" count as
                        ' duplicates, but "C:\Data\" with a trailing separator does not.
                        If .Items(i_loop).Text.ToUpper = StrPath.ToUpper Then
                            CYRIBEXMsgBox("既に同じフォルダが指定されています。")
                            Exit Sub
                        End If
                    Next
                End If
                .Items.Add(StrPath)
            End With

        Catch

        End Try
    End Sub

    Private Sub Btn_Delete_Click(sender As Object, e As EventArgs) Handles Btn_Delete.Click
        Try
            With LV_Folder
                If .SelectedItems.Count > 0 Then
                    Dim StrMsg As String = Nothing
                    If .SelectedItems.Count = 1 Then
                        StrMsg = "「" & .SelectedItems(0).Text & "」を、"
                    Else
                        StrMsg = "選択した" & .SelectedItems.Count.ToString & "個のフォルダーを、"
                    End If
                    StrMsg &= vbNewLine & "リストから削除します。" & vbNewLine & vbNewLine & "よろしいですか？"

                    If CYRIBEXMsgBox(StrMsg,
                                 MessageBoxButtons.YesNo,
                                 ,
                                 MessageBoxIcon.Question) = DialogResult.Yes Then
                        ' The indexes are captured first and then removed walking from the last
                        ' captured to the first, so removing one item does not shift the positions
                        ' still to be removed.
                        Dim IntAryRmcnt(.SelectedItems.Count - 1) As Integer
                        For i_loop As Integer = 0 To .SelectedItems.Count - 1
                            IntAryRmcnt(i_loop) = .SelectedItems(i_loop).Index
                        Next
                        For i_loop As Integer = IntAryRmcnt.Length - 1 To 0 Step -1
                            .Items.RemoveAt(IntAryRmcnt(i_loop))
                        Next
                    End If
                Else
                    CYRIBEXMsgBox("フォルダが選択されていません。",
                              MessageBoxButtons.OK, ,
                                  MessageBoxIcon.Error,
                                  MessageBoxDefaultButton.Button1)
                End If
            End With

        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Moves each selected item down by swapping texts with its lower neighbour, working from the
    ''' last captured index back. With indexes 1 and 2 selected out of four items, 2 swaps with 3
    ''' first, then 1 swaps with 2, so the block lands on 2 and 3. The selection handler disables
    ''' Down when the last item is selected, because index + 1 would then be out of range.
    ''' </summary>
    Private Sub Btn_Down_Click(sender As Object, e As EventArgs) Handles Btn_Down.Click
        Try
            With LV_Folder
                Dim IntAryIndex(.SelectedItems.Count - 1) As Integer
                For i_loop As Integer = 0 To .SelectedItems.Count - 1
                    IntAryIndex(i_loop) = .SelectedItems(i_loop).Index
                Next

                For i_loop As Integer = IntAryIndex.Length - 1 To 0 Step -1
                    Dim LVI1 As ListViewItem = .Items(IntAryIndex(i_loop))
                    Dim LVI2 As ListViewItem = .Items(IntAryIndex(i_loop) + 1)
                    ' Both texts are read before either is assigned, so the swap does not lose a
                    ' value.
                    Dim StrVal1 As String = LVI1.Text.Clone
                    Dim StrVal2 As String = LVI2.Text.Clone
                    LVI1.Text = StrVal2
                    LVI2.Text = StrVal1

                    ' Changing the selection raises SelectedIndexChanged, which re-evaluates the
                    ' buttons; the loop uses the captured indexes, not SelectedItems.
                    .Items(IntAryIndex(i_loop)).Selected = False
                    .Items(IntAryIndex(i_loop) + 1).Selected = True

                Next
            End With

        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Mirrors Btn_Down_Click, working in ascending order. With indexes 1 and 2 selected, 1 swaps
    ''' with 0 and then 2 swaps with 1, so the selection ends on 0 and 1. Up is disabled while index
    ''' 0 is selected, because index - 1 would then be out of range.
    ''' </summary>
    Private Sub Btn_Up_Click(sender As Object, e As EventArgs) Handles Btn_Up.Click
        Try
            With LV_Folder
                Dim IntAryIndex(.SelectedItems.Count - 1) As Integer
                For i_loop As Integer = 0 To .SelectedItems.Count - 1
                    IntAryIndex(i_loop) = .SelectedItems(i_loop).Index
                Next

                For i_loop As Integer = 0 To IntAryIndex.Length - 1
                    Dim LVI1 As ListViewItem = .Items(IntAryIndex(i_loop))
                    Dim LVI2 As ListViewItem = .Items(IntAryIndex(i_loop) - 1)
                    Dim StrVal1 As String = LVI1.Text.Clone
                    Dim StrVal2 As String = LVI2.Text.Clone
                    LVI1.Text = StrVal2
                    LVI2.Text = StrVal1

                    .Items(IntAryIndex(i_loop)).Selected = False
                    .Items(IntAryIndex(i_loop) - 1).Selected = True

                Next
            End With


        Catch

        End Try
    End Sub

    ''' <summary>
    ''' A small item holder whose ToString returns Str_Name, so a list control that displays objects
    ''' by ToString shows the name; the parameterless constructor leaves the name as Nothing.
    ''' </summary>
    Public Class CYRIBEX_LV_ITEM

        Public Str_Name As String = Nothing


        Public Sub New()

        End Sub

        Public Sub New(ByVal StrVal_Name As String)
            Try
                Str_Name = StrVal_Name

            Catch ex As Exception

            End Try
        End Sub

        Public Overrides Function ToString() As String
            Return Str_Name
        End Function

    End Class
End Class
