Imports System.IO

''' <summary>
''' File and folder helpers on System.IO: existence checks, the program's folder and name, a
''' file's folder and extension, and the file-name character check.
''' </summary>
Module Mdl_FileFolder

    ''' <summary>
    ''' ファイルが存在するか
    ''' </summary>
    Public Function IsFile(ByVal StrVal_FileName As String) As Boolean
        Dim BlnRtn As Boolean = False
        Try
            ' File.Exists returns False for Nothing, an empty string, an invalid path or a folder,
            ' rather than throwing.
            BlnRtn = File.Exists(StrVal_FileName)
        Catch ex As Exception
        End Try
        Return BlnRtn
    End Function

    ''' <summary>
    ''' フォルダーが存在するか
    ''' </summary>
    Public Function IsFolder(ByVal StrVal_Folder As String) As Boolean
        Dim BlnRtn As Boolean = False
        Try
            ' Directory.Exists likewise returns False for Nothing, an invalid path or a file.
            BlnRtn = Directory.Exists(StrVal_Folder)
        Catch ex As Exception
        End Try
        Return BlnRtn
    End Function

    ''' <summary>
    ''' 文字列の最後が指定の文字でない場合は追加する（例: "C:\Work" と "\" → "C:\Work\"）
    ''' </summary>
    Public Function CheckAndSetLastMark(ByVal StrVal_Value As String, ByVal StrVal_Mark As String) As String
        Dim StrRtn As String = StrVal_Value
        Try
            ' An empty or Nothing mark returns the value unchanged.
            If (String.IsNullOrEmpty(StrVal_Mark) = False) Then
                ' VB's & treats Nothing as "", so Nothing with "\" gives "\". The check is ordinal
                ' and case-sensitive.
                If (StrRtn Is Nothing) OrElse (StrRtn.EndsWith(StrVal_Mark, StringComparison.Ordinal) = False) Then
                    StrRtn = StrRtn & StrVal_Mark
                End If
            End If
        Catch ex As Exception
        End Try
        Return StrRtn
    End Function

    ''' <summary>
    ''' プログラムの格納フォルダー（最後の区切り文字なし）
    ''' </summary>
    Public Function GetAppPath() As String
        Dim StrRtn As String = Nothing
        Try
            ' The result comes from the running assembly's file location. For example,
            ' "C:\Tools\app.exe" gives "C:\Tools".
            StrRtn = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        Catch ex As Exception
        End Try
        Return StrRtn
    End Function

    ''' <summary>
    ''' プログラム名（拡張子なし、例: "DCopy9"）
    ''' </summary>
    Public Function GetAppName() As String
        Dim StrRtn As String = Nothing
        Try
            ' The name comes from the same location. For example, "C:\Tools\app.exe" gives "app".
            StrRtn = Path.GetFileNameWithoutExtension(System.Reflection.Assembly.GetExecutingAssembly.Location)
        Catch ex As Exception
        End Try
        Return StrRtn
    End Function

    ''' <summary>
    ''' ファイルのフルパスからフォルダーを返す（例: "C:\Work\a.DCIF" → "C:\Work"）
    ''' </summary>
    Public Function GetFullPathFolder(ByVal StrVal_FileName As String) As String
        Dim StrRtn As String = Nothing
        Try
            ' A relative name is resolved against the current directory first. For Nothing or an
            ' invalid path, the caught exception leaves Nothing.
            StrRtn = Path.GetDirectoryName(Path.GetFullPath(StrVal_FileName))
        Catch ex As Exception
        End Try
        Return StrRtn
    End Function

    ''' <summary>
    ''' 拡張子を「.」なしで返す（例: "a.txt" → "txt"、拡張子なし → ""）
    ''' </summary>
    Public Function GetExtension(ByVal StrVal_FileName As String) As String
        Dim StrRtn As String = ""
        Try
            ' Only the last extension counts, so "a.tar.gz" gives ".gz" and then "gz".
            ' Path.GetExtension returns Nothing for a Nothing input, so that input returns
            ' Nothing, not "".
            StrRtn = Path.GetExtension(StrVal_FileName)
            If (String.IsNullOrEmpty(StrRtn) = False) AndAlso (StrRtn.StartsWith(".") = True) Then
                StrRtn = StrRtn.Substring(1)
            End If
        Catch ex As Exception
        End Try
        Return StrRtn
    End Function

    ''' <summary>
    ''' ファイル名に使用できる文字だけか（Windows のファイル名に使えない \ / : * ? " < > | を含まない）
    ''' </summary>
    Public Function IsOkFileNameString(ByVal StrVal_Value As String) As Boolean
        Dim BlnRtn As Boolean = False
        Try
            If (StrVal_Value IsNot Nothing) Then
                ' Nothing returns False, while "" returns True because it contains no rejected
                ' character. Dots and commas pass here, unlike in Dialog_AddExName.
                BlnRtn = (StrVal_Value.IndexOfAny("\/:*?""<>|".ToCharArray()) = -1)
            End If
        Catch ex As Exception
        End Try
        Return BlnRtn
    End Function

End Module
