Imports System.IO

Public Class Dialog_OverWrite

    'ダイアログの結果列挙体
    Public Enum CYRIBEX_OVERWRITE_RESULT
        ''' <summary>
        ''' RESULT_CHECK is never set inside this form. It can only come from a caller through the
        ''' Result property.
        ''' </summary>
        RESULT_CHECK = -1  '未チェック
        ''' <summary>
        ''' RESULT_YES is fixed at 0, so the following values are 1, 2 and 3 in declaration order.
        ''' Reordering them changes the stored numbers.
        ''' </summary>
        RESULT_YES = 0     'はい
        RESULT_NO          'いいえ
        RESULT_ALLYES      'すべてはい
        RESULT_ALLNO       'すべていいえ
    End Enum

    Private Cls_OldFile As FileInfo = Nothing
    Private Cls_NewFile As FileInfo = Nothing
    Private Cls_OldFileInfo As CYRIBEXFile.CYRIBEXFileInfo = Nothing    '旧ファイル情報
    Private Cls_NewFileInfo As CYRIBEXFile.CYRIBEXFileInfo = Nothing    '新ファイル情報
    ''' <summary>
    ''' RESULT_YES is the default. The result stays RESULT_YES if the form closes without one of the
    ''' four buttons being pressed and the caller did not set Result beforehand.
    ''' </summary>
    Private IntCls_Result As CYRIBEX_OVERWRITE_RESULT = CYRIBEX_OVERWRITE_RESULT.RESULT_YES   'ダイアログの結果

    '========================================================================================
    ' メッソド  : Private Sub Yes_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Yes_Button.Click
    ' 機能      : はいボタンを押された時の処理
    ' 返り値    : 
    ' 機能説明  : 
    ' 備考      : 
    '========================================================================================
    Private Sub Yes_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Yes_Button.Click
        Try
            ' The result must be stored before Close, because the caller reads Result after
            ' ShowDialog returns.
            IntCls_Result = CYRIBEX_OVERWRITE_RESULT.RESULT_YES
            ' ShowDialog returns Cancel for every button here, so the choice is available only
            ' through Result.
            Me.Close()
        Catch ex As Exception
            'エラーを無視
        End Try
    End Sub

    '========================================================================================
    ' メッソド  : Private Sub AllYes_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllYes_Button.Click
    ' 機能      : すべてはいボタンを押された時の処理
    ' 返り値    : 
    ' 機能説明  : 
    ' 備考      : 
    '========================================================================================
    Private Sub AllYes_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllYes_Button.Click
        Try
            IntCls_Result = CYRIBEX_OVERWRITE_RESULT.RESULT_ALLYES
            Me.Close()
        Catch ex As Exception
            'エラーを無視
        End Try
    End Sub

    '========================================================================================
    ' メッソド  : Private Sub No_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles No_Button.Click
    ' 機能      : いいえボタンを押された時の処理
    ' 返り値    : 
    ' 機能説明  : 
    ' 備考      : 
    '========================================================================================
    Private Sub No_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles No_Button.Click
        Try
            IntCls_Result = CYRIBEX_OVERWRITE_RESULT.RESULT_NO
            Me.Close()
        Catch ex As Exception
            'エラーを無視
        End Try
    End Sub

    '========================================================================================
    ' メッソド  : Private Sub AllNo_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllNo_Button.Click
    ' 機能      : すべていいえボタンを押された時の処理
    ' 返り値    : 
    ' 機能説明  : 
    ' 備考      : 
    '========================================================================================
    Private Sub AllNo_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllNo_Button.Click
        Try
            IntCls_Result = CYRIBEX_OVERWRITE_RESULT.RESULT_ALLNO
            Me.Close()
        Catch ex As Exception
            'エラーを無視
        End Try
    End Sub

    '========================================================================================
    ' メッソド  : Public Property OldFile() As FileInfo
    ' 機能      : 
    ' 返り値    : 
    ' 機能説明  : 
    ' 備考      : 
    '========================================================================================
    Public Property OldFile() As FileInfo
        Get
            OldFile = Cls_OldFile
        End Get
        Set(ByVal Value As FileInfo)
            Cls_OldFile = Value
        End Set
    End Property

    '========================================================================================
    ' メッソド  : Public Property NewFile() As FileInfo
    ' 機能      : 
    ' 返り値    : 
    ' 機能説明  : 
    ' 備考      : 
    '========================================================================================
    Public Property NewFile() As FileInfo
        Get
            NewFile = Cls_NewFile
        End Get
        Set(ByVal Value As FileInfo)
            Cls_NewFile = Value
        End Set
    End Property

    '========================================================================================
    ' メッソド  : Public Property OldFileInfo() As NSDFileInfo
    ' 機能      : 
    ' 返り値    : 
    ' 機能説明  : 
    ' 備考      : 
    '========================================================================================
    Public Property OldFileInfo() As CYRIBEXFile.CYRIBEXFileInfo
        Get
            OldFileInfo = Cls_OldFileInfo
        End Get
        Set(ByVal Value As CYRIBEXFile.CYRIBEXFileInfo)
            Cls_OldFileInfo = Value
        End Set
    End Property

    '========================================================================================
    ' メッソド  : Public Property NewFileInfo() As NSDFileInfo
    ' 機能      : 
    ' 返り値    : 
    ' 機能説明  : 
    ' 備考      : 
    '========================================================================================
    Public Property NewFileInfo() As CYRIBEXFile.CYRIBEXFileInfo
        Get
            NewFileInfo = Cls_NewFileInfo
        End Get
        Set(ByVal Value As CYRIBEXFile.CYRIBEXFileInfo)
            Cls_NewFileInfo = Value
        End Set
    End Property

    '========================================================================================
    ' メッソド  : Public Property Result() As NSD_OVERWRITE_RESULT
    ' 機能      : 
    ' 返り値    : 
    ' 機能説明  : 
    ' 備考      : 
    '========================================================================================
    Public Property Result() As CYRIBEX_OVERWRITE_RESULT
        Get
            ' Read this after ShowDialog returns, since it holds the button choice.
            Result = IntCls_Result
        End Get
        Set(ByVal Value As CYRIBEX_OVERWRITE_RESULT)
            IntCls_Result = Value
        End Set
    End Property

    '========================================================================================
    ' メッソド  : Private Sub Dialog_OverWrite_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' 機能      : Load
    ' 返り値    : 
    ' 機能説明  : 
    ' 備考      : 
    '========================================================================================
    Private Sub Dialog_OverWrite_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' A FileInfo takes precedence over the NSDFileInfo. One of the two must be set before
            ' the dialog is shown. If both are Nothing, the exception is swallowed and the rest of
            ' the labels keep their designer text.
            If Cls_OldFile Is Nothing = False Then
                'ファイルの情報
                Lbl_Old_Size.Text = GetFileSizeString(Cls_OldFile)
                With Cls_OldFile.LastWriteTime
                    ' The long date and time formats follow the current culture.
                    Lbl_Old_Date.Text = .ToLongDateString & " " & .ToLongTimeString
                End With
                ' The folder shown comes from the file being replaced, and the file name comes
                ' from the new file.
                Lbl_FolderName.Text = Cls_OldFile.Directory.FullName
            Else
                '上書きされるファイルの情報
                Lbl_Old_Size.Text = GetFileSizeString(Nothing, Cls_OldFileInfo.Length)
                With Cls_OldFileInfo.LastWriteTime
                    Lbl_Old_Date.Text = .ToLongDateString & " " & .ToLongTimeString
                End With
                Lbl_FolderName.Text = Cls_OldFileInfo.FolderPath
            End If

            '上書きする元のファイル情報
            If Cls_NewFile Is Nothing = False Then
                Lbl_New_Size.Text = GetFileSizeString(Cls_NewFile)
                With Cls_NewFile.LastWriteTime
                    Lbl_New_Date.Text = .ToLongDateString & " " & .ToLongTimeString
                End With
                Lbl_FileName.Text = Cls_NewFile.Name
            Else
                'NSDファイル用
                Lbl_New_Size.Text = GetFileSizeString(Nothing, Cls_NewFileInfo.Length)
                With Cls_NewFileInfo.LastWriteTime
                    Lbl_New_Date.Text = .ToLongDateString & " " & .ToLongTimeString
                End With
                Lbl_FileName.Text = Cls_NewFileInfo.Name
            End If

        Catch ex As Exception
            'エラーを無視
        End Try
    End Sub

    '========================================================================================
    ' メッソド  : Private Function GetFileSizeString(ByVal ClsVal_FileInfo As FileInfo, Optional ByVal LngVal_Size As Long = 0) As String
    ' 機能      : 
    ' 返り値    : 
    ' 機能説明  : 
    ' 備考      : 
    '========================================================================================
    Private Function GetFileSizeString(ByVal ClsVal_FileInfo As FileInfo, Optional ByVal LngVal_Size As Long = 0) As String
        ' If an exception occurs, the function returns Nothing and the label is left blank.
        GetFileSizeString = Nothing
        Try
            Dim LngTmp_Size As Long = 0
            ' A FileInfo argument takes precedence, and LngVal_Size is then ignored. Callers
            ' without a FileInfo pass Nothing and give the length separately.
            If ClsVal_FileInfo Is Nothing = False Then
                LngTmp_Size = ClsVal_FileInfo.Length
            Else
                LngTmp_Size = LngVal_Size
            End If

            'ファイルの総バイト数を保持
            Dim LngTmp_TotalSize As Long = LngTmp_Size
            '遞減商・剰余・除数
            Dim IntTmp_Quotient As Integer = 0   '商[小数第1位]
            Dim IntTmp_Count As Integer = 0  '除数[1024,1024*2(MB),1024*3(GB),1024*4(TB)...]
            ' Each pass divides by 1024 and moves up one unit. Only the last pass's first decimal
            ' is kept, and it is cut off rather than rounded. For example, 1,536,000 bytes gives
            ' 1500 and then 1 with a remainder of 476, so 476/1024*10 = 4.6 becomes 4 and the
            ' result is "1.4 MB".
            Do Until LngTmp_Size < 1024
                '除数の計算
                IntTmp_Quotient = CInt(Fix(((LngTmp_Size - (LngTmp_Size \ 1024) * 1024) / 1024) * 10))
                'ファイルサイズ計算
                LngTmp_Size = LngTmp_Size \ 1024
                'カウントアップ
                IntTmp_Count = IntTmp_Count + 1
                ' The loop stops after three divisions, so GB is the largest unit produced. For
                ' example, 5 TB shows as "5,120 GB".
                If IntTmp_Count >= 3 Then Exit Do
            Loop
            ' Below 1024 bytes no division happened, so the size is shown as whole bytes with no
            ' second total, e.g. "512 バイト".
            If IntTmp_Count = 0 Then
                'Bの場合

                'ファイルサイズは1024未満の為、小数部分は存在しない
                GetFileSizeString = LngTmp_Size.ToString("#,0") & " バイト"
            Else
                If IntTmp_Quotient = 0 Then
                    'KB以上で小数第一位が0の場合
                    GetFileSizeString = LngTmp_Size.ToString("#,0")
                Else
                    'KB以上で小数第一位が0でない場合
                    GetFileSizeString = LngTmp_Size.ToString("#,0") & "." & IntTmp_Quotient.ToString
                End If
                '単位付与
                Select Case IntTmp_Count
                    Case 1  'KB
                        GetFileSizeString = GetFileSizeString & " KB"
                    Case 2  'MB
                        GetFileSizeString = GetFileSizeString & " MB"
                    Case 3  'GB
                        GetFileSizeString = GetFileSizeString & " GB"
                    Case 4  'TB
                        GetFileSizeString = GetFileSizeString & " TB"
                End Select
                ' Sizes of 1024 bytes or more also show the exact byte count. For example, "1.4 MB
                ' (1,536,000 バイト)".
                GetFileSizeString = GetFileSizeString & " (" & LngTmp_TotalSize.ToString("#,0") & " バイト)"
            End If
        Catch ex As Exception
            'エラーを無視
        Finally

        End Try

    End Function

    '========================================================================================
    ' メッソド  : Private Sub Dialog_OverWrite_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
    ' 機能      : 閉じた時の処理
    ' 返り値    : 
    ' 機能説明  : 
    ' 備考      : 
    '========================================================================================
    Private Sub Dialog_OverWrite_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            ' The file references are released when the form closes. After that, the four file
            ' properties return Nothing, but Result keeps its value.
            Cls_OldFile = Nothing
            Cls_NewFile = Nothing
            Cls_OldFileInfo = Nothing
            Cls_NewFileInfo = Nothing
        Catch ex As Exception
            'エラー無視
        End Try
    End Sub

End Class
