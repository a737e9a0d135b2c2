Imports System

Module Mdl_CYRIBEXSystemCommon

    'Windowsシステムで使用する、データフォルダーにおけるアプリケーションデータフォルダー名(NSD内部使用名称)
    Friend CstClsStr_SystemName As String = "差分ファイルコピーツール9"

    '使用するシステム内部にマイデータフォルダーを使用する
    '使用しない場合には、プログラム格納フォルダーに作成する
    Friend BlnCls_SystemServerDataFolderMyData As Boolean = True

    Friend BlnCls_DataFolder_SelectDirect As Boolean = True

    ''' <summary>
    ''' 使用するシステムが指定している、使用するデータフォルダー名+追加フォルダーを返す
    ''' </summary>
    ''' <param name="StrVal_AddFolder"></param>
    ''' <returns></returns>
    Friend Function Get_MyDataFolder(Optional ByVal StrVal_AddFolder As String = Nothing) As String

        Dim StrRtn_MyDataFolder As String = Nothing

        Try

            '共通のデータフォルダーを使用する
            StrRtn_MyDataFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData)
            ' The result is ApplicationData\ZENVAVEX\<CstClsStr_SystemName>\<StrVal_AddFolder>\
            ' and always ends in a single separator. For example, "Log" gives
            ' "...\差分ファイルコピーツール9\Log\". This function does not create the folder.
            StrRtn_MyDataFolder &= System.IO.Path.DirectorySeparatorChar
            StrRtn_MyDataFolder &= "ZENVAVEX"
            StrRtn_MyDataFolder &= System.IO.Path.DirectorySeparatorChar
            StrRtn_MyDataFolder &= CstClsStr_SystemName
            StrRtn_MyDataFolder &= System.IO.Path.DirectorySeparatorChar
            StrRtn_MyDataFolder &= StrVal_AddFolder
            If (StrRtn_MyDataFolder.EndsWith(System.IO.Path.DirectorySeparatorChar) = False) Then _
                StrRtn_MyDataFolder &= System.IO.Path.DirectorySeparatorChar

        Catch ex As Exception
        End Try

        Return StrRtn_MyDataFolder

    End Function

End Module
