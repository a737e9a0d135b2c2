Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' 設定ファイルに保存するアカウント文字列の暗号化・復号。
''' 鍵は鍵番号 No / No2 (PG情報に保存)とこのクラスの定数だけから作るため、別のマシン・別の
''' プロセスでも復号できる(設定ファイルの中身を読みにくくするだけで、秘密の保護ではない)。
''' 暗号文 = CstStr_Mark & Base64( No(4) & No2(4) & IV(16) & AES-256-CBC(UTF-8 平文) )
''' 暗号文は自分の鍵番号を持つため、復号は暗号文だけで行える。WriteProgramIni は実行中の
''' PG情報を暗号化したまま残すので、既に暗号文の値は再暗号化せずそのまま返す(二重暗号化しない)。
''' </summary>
Public Class CYRIBEXCryptCode
    Implements IDisposable

    ''' <summary>
    ''' Neither value is read inside this class. SetCode accepts a Style but stores only No2, so
    ''' passing either value gives the same result.
    ''' </summary>
    Public Enum CYRIBEX_Crypt_Style As Integer
        Style_Crypt = 0     '暗号化
        Style_DCrypt = 1    '復号
    End Enum

    '暗号文の見出し(Base64 には現れない文字 ":" を含む)
    Private Const CstStr_Mark As String = "CYC1:"
    '鍵の生成に加える定数
    Private Const CstStr_KeySalt As String = "DCopy9.CYRIBEXCryptCode.Setting"
    ''' <summary>
    ''' The header is 24 bytes. No sits at offset 0 and No2 at offset 4, each as 4 bytes from
    ''' BitConverter, and the IV sits at offset 8. The AES output starts at offset 24.
    ''' </summary>
    Private Const CstInt_HeadLength As Integer = 4 + 4 + 16

    '乱数(GetRandNo)。インスタンスを続けて作っても同じ値にならないよう共有する
    Private Shared ReadOnly ClsShared_Rng As New RNGCryptoServiceProvider()

    Private IntCls_No2 As Integer = 0

    Public Sub New()
    End Sub

    ''' <summary>
    ''' 鍵番号を設定する。暗号化では No2 を使い(No は GetCryptoData の引数)、復号は暗号文の中の
    ''' 鍵番号を使うため、どちらの Style でも同じ番号を渡せばよい。
    ''' </summary>
    Public Sub SetCode(ByVal Style As CYRIBEX_Crypt_Style, ByVal No As Integer, ByVal No2 As Integer)
        ' Only No2 is stored. GetCryptoData combines it with the No passed to that call, and
        ' Decrypt ignores both because it reads the key numbers from the ciphertext.
        IntCls_No2 = No2
    End Sub

    ''' <summary>
    ''' 暗号化する。Nothing / 空はそのまま。既にこのクラスの暗号文であればそのまま返す。
    ''' </summary>
    Public Function GetCryptoData(ByVal No As Integer, ByVal Data As String) As String
        If String.IsNullOrEmpty(Data) Then Return Data
        ' A value that already decrypts is returned unchanged. Encrypting the same setting twice
        ' therefore still leaves a single layer that GetCompoundData can undo.
        If Decrypt(Data) IsNot Nothing Then Return Data

        Dim BytArr_Plain As Byte() = Encoding.UTF8.GetBytes(Data)
        Using Cls_Aes As Aes = Aes.Create()
            Cls_Aes.Key = CreateKey(No, IntCls_No2)
            ' A new random IV is made on every call, so two encryptions of the same text differ.
            ' The IV travels in the header so that Decrypt can reuse it.
            Cls_Aes.GenerateIV()
            Using Cls_Enc As ICryptoTransform = Cls_Aes.CreateEncryptor()
                Dim BytArr_Cipher As Byte() = Cls_Enc.TransformFinalBlock(BytArr_Plain, 0, BytArr_Plain.Length)
                ' VB sizes arrays by upper bound, hence the -1. Example: 5 UTF-8 bytes pad to one
                ' 16-byte block, so the array is 24 + 16 = 40 bytes, and its Base64 text is 56
                ' characters after the mark.
                Dim BytArr_All(CstInt_HeadLength + BytArr_Cipher.Length - 1) As Byte
                BitConverter.GetBytes(No).CopyTo(BytArr_All, 0)
                ' Writing both key numbers into the output lets Decrypt rebuild the key without
                ' any call to SetCode.
                BitConverter.GetBytes(IntCls_No2).CopyTo(BytArr_All, 4)
                Cls_Aes.IV.CopyTo(BytArr_All, 8)
                BytArr_Cipher.CopyTo(BytArr_All, CstInt_HeadLength)
                Return CstStr_Mark & Convert.ToBase64String(BytArr_All)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' 復号する。このクラスの暗号文でない、または復号できない文字列は、そのまま返す(例外にしない)。
    ''' </summary>
    Public Function GetCompoundData(ByVal Data As String) As String
        Dim StrRet As String = Decrypt(Data)
        If StrRet Is Nothing Then Return Data
        Return StrRet
    End Function

    ''' <summary>
    ''' 0 以上の乱数を返す(呼ぶたびに新しい値)。
    ''' </summary>
    Public Function GetRandNo() As Integer
        Dim BytArr(3) As Byte
        ' One provider is shared by every instance, so calls into it are serialized.
        SyncLock ClsShared_Rng
            ClsShared_Rng.GetBytes(BytArr)
        End SyncLock
        ' The mask clears the sign bit, so the result lies in 0 to 2147483647. Bytes that read as
        ' -1 come out as 2147483647.
        Return BitConverter.ToInt32(BytArr, 0) And Integer.MaxValue
    End Function

    ''' <summary>
    ''' 暗号文を復号する。暗号文でない、または復号できない場合は Nothing。
    ''' </summary>
    Private Function Decrypt(ByVal Data As String) As String
        Try
            ' Text without the exact, case-sensitive mark is rejected here, before any Base64 or
            ' AES work.
            If String.IsNullOrEmpty(Data) OrElse Not Data.StartsWith(CstStr_Mark, StringComparison.Ordinal) Then Return Nothing

            Dim BytArr_All As Byte() = Convert.FromBase64String(Data.Substring(CstStr_Mark.Length))
            ' Twenty-four bytes or fewer leaves no cipher block, so the value cannot be this
            ' class's output.
            If BytArr_All.Length <= CstInt_HeadLength Then Return Nothing

            Dim BytArr_IV(15) As Byte
            Array.Copy(BytArr_All, 8, BytArr_IV, 0, 16)
            Using Cls_Aes As Aes = Aes.Create()
                ' The key is rebuilt from the two numbers stored in the header, not from this
                ' instance's No2.
                Cls_Aes.Key = CreateKey(BitConverter.ToInt32(BytArr_All, 0), BitConverter.ToInt32(BytArr_All, 4))
                Cls_Aes.IV = BytArr_IV
                Using Cls_Dec As ICryptoTransform = Cls_Aes.CreateDecryptor()
                    Dim BytArr_Plain As Byte() = Cls_Dec.TransformFinalBlock(BytArr_All, CstInt_HeadLength, BytArr_All.Length - CstInt_HeadLength)
                    ' With throwOnInvalidBytes set to True, output that is not valid UTF-8 throws
                    ' and ends as Nothing instead of returning garbled text.
                    Return New UTF8Encoding(False, True).GetString(BytArr_Plain)
                End Using
            End Using
        Catch ex As Exception
            ' Bad Base64, a padding error and invalid UTF-8 all become Nothing here.
            ' GetCompoundData and GetCryptoData both read Nothing as "not this class's
            ' ciphertext".
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' 鍵番号と定数から 256 ビットの鍵を作る。
    ''' </summary>
    Private Shared Function CreateKey(ByVal No As Integer, ByVal No2 As Integer) As Byte()
        Using Cls_Sha As SHA256 = SHA256.Create()
            ' SHA-256 yields exactly the 32 bytes that AES-256 needs. For example, No 12 and No2
            ' 5237 hash the constant followed by ":12:5237".
            Return Cls_Sha.ComputeHash(Encoding.UTF8.GetBytes(CstStr_KeySalt & ":" & No.ToString() & ":" & No2.ToString()))
        End Using
    End Function

    ''' <summary>
    ''' 鍵番号を消す(鍵そのものは呼び出しごとに作り、保持しない)。
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only No2 is cleared. An instance that has been disposed and is then used again encrypts
        ' with No2 = 0.
        IntCls_No2 = 0
    End Sub

End Class
