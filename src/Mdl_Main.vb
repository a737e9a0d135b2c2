' Keeps the program's settings in an XML file and holds the module-wide flags and constants that
' the copy logic shares. ReadProgramIni deserializes the file into a Cls_Main.CYRIBEXPgInfo,
' retrying on failure. It then decrypts every stored folder path using the values read from the
' same file, rebuilds the encoding objects from their saved code page numbers, and fills defaults
' for missing names. WriteProgramIni does the reverse: it encrypts the same folder paths under a
' newly drawn value, turns the encodings back into code page numbers, and serializes with retries.
' Both methods must handle the same fields in the same way, or a saved path will not come back
' intact on the next read.
Imports System
Imports System.IO
Imports System.Text
Imports System.Threading
Imports System.Xml.Serialization

Module Mdl_Main

    'システム環境設定データファイル 拡張名
    '暗号化を行わないファイル形式
    Public Const CstPubStr_SettingFile_ExName As String = "DCIF"

    'ミラーリング情報ファイル
    '暗号化処理を行うファイル
    '管理データ及び情報データ
    Public Const CstPubStr_MirrorInfo As String = "FMIF"

    'ミラーリング　管理データファイルバージョン
    Public Const CstPubStr_MirrorManagementFileVersion_01 As String = "* EvreRel Corp. * DCopy7 Management Data Version 1.0 *"

    'ミラーリング　情報データファイルバージョン
    Public Const CstPubStr_MirrorInfoFileVersion_01 As String = "* EvreRel Corp. * DCopy7 Info Data Version 1.0 *"

    'PG情報
    Public ClsPub_PgInfo As Cls_Main.CYRIBEXPgInfo = New Cls_Main.CYRIBEXPgInfo()

    'PG情報ファイル名
    '起動引数指定がない場合は、プログラムディレクトリに生成
    Public StrPub_PgInfoFileName As String = Nothing

    'コピー実行開始 情報
    'コピー処理イベント 簡易ロック
    Public BlnPub_CopyStart As Boolean = False

    'コピー実行停止確認 情報
    Public BlnPub_CopyStopCheck As Boolean = False

    'コピー停止フラグ 情報
    'コピー停止確認でOKを選択した場合に有効
    Public BlnPub_CopyStopFlag As Boolean = False

    'Cls_Mainに配置したリスト再構築処理でリスト再構築中か
    '当モジュールを使用するCls_Mainでのみ使用するため、Pubを付加せず
    Public BlnCls_RestStarting As Boolean = False

    ''' <summary>
    ''' PG情報ファイルを読む
    ''' </summary>
    ''' <param name="StrVal_PgInfoFileName"></param>
    ''' <param name="ClsRef_PgInfo"></param>
    Public Sub ReadProgramIni(ByVal StrVal_PgInfoFileName As String, _
                              ByRef ClsRef_PgInfo As Cls_Main.CYRIBEXPgInfo)

        ' Any exception that the inner Try does not handle, such as an unsupported code page or a
        ' failing GetCompoundData call, ends the method silently. Every section after the failing
        ' step is then left exactly as it was deserialized.
        Try

            ' A null or empty file name, or a file that does not exist, skips all work, so
            ' ClsRef_PgInfo keeps the object that the caller passed in.
            If (Not (String.IsNullOrEmpty(StrVal_PgInfoFileName))) AndAlso _
               (System.IO.File.Exists(StrVal_PgInfoFileName) = True) Then
                ' Retry state: each failed open or deserialize adds one to IntRetryCount and
                ' sleeps IntPub_FileReadWriteRetryTime before the next pass, up to
                ' IntPub_FileReadWriteRetryCount attempts in all. With a count of 3, the first and
                ' second failures retry, and on the third failure 3 < 3 is false, so the loop
                ' stops without raising an error.
                Dim BlnRetryFlg As Boolean = False
                Dim IntRetryCount As Integer = 0
                Do
                    BlnRetryFlg = False
                    'PG情報構造をxml形式で読み込む
                    Dim Xml_Serializer As New XmlSerializer(GetType(Cls_Main.CYRIBEXPgInfo))
                    ' The inner Try wraps only the file and XML work, so a file that is locked or
                    ' cannot be parsed is retried rather than ending the whole read.
                    Try
                        'ファイルを開く
                        Using HikouFileStream As New FileStream(StrVal_PgInfoFileName, FileMode.Open, FileAccess.Read)
                            ' A zero-length file is not treated as a failure: nothing is
                            ' deserialized, no retry happens, and ClsRef_PgInfo keeps the object
                            ' passed in. The decryption below still runs on that object.
                            If (HikouFileStream.Length <> 0) Then
                                '読み込みデシリアライズする
                                ClsRef_PgInfo = CType(Xml_Serializer.Deserialize(HikouFileStream), Cls_Main.CYRIBEXPgInfo)
                            End If
                            '閉じる
                            HikouFileStream.Close()
                        End Using
                    Catch ex As Exception
                        IntRetryCount += 1
                        If (IntRetryCount < IntPub_FileReadWriteRetryCount) Then
                            BlnRetryFlg = True
                            System.Threading.Thread.Sleep(IntPub_FileReadWriteRetryTime)
                        End If
                    End Try

                    Xml_Serializer = Nothing

                Loop While (BlnRetryFlg)

                ' After loading, each stored folder path is decrypted in place and replaces its
                ' encrypted text. Null or empty entries are skipped, matching WriteProgramIni,
                ' which also never encrypts them, so empty values round-trip unchanged.
                Using HikouCYRIBEXCryptCode As New CYRIBEXCryptCode()
                    With ClsRef_PgInfo
                        ' SetCode receives the .No and .No2 values that were just read from the
                        ' file. These are the same values WriteProgramIni passed to SetCode and
                        ' GetCryptoData when it encrypted these paths, so the two must be read and
                        ' written together.
                        HikouCYRIBEXCryptCode.SetCode(CYRIBEXCryptCode.CYRIBEX_Crypt_Style.Style_DCrypt, .No, .No2)
                        With .Cls_DIFF
                            'コピー元フォルダ１
                            If (Not (String.IsNullOrEmpty(.Str_Account_SourceFolder1))) Then _
                                .Str_Account_SourceFolder1 = HikouCYRIBEXCryptCode.GetCompoundData(.Str_Account_SourceFolder1)
                            'コピー元フォルダー２
                            If (.Cls_SourceFolders IsNot Nothing) AndAlso _
                               (.Cls_SourceFolders.Str_Account_Folders IsNot Nothing) Then
                                ' Each array slot is rewritten by index, so the array keeps its
                                ' length and order, and null or empty slots stay as they are.
                                For ForI As Integer = 0 To .Cls_SourceFolders.Str_Account_Folders.Length - 1
                                    If (Not (String.IsNullOrEmpty(.Cls_SourceFolders.Str_Account_Folders(ForI)))) Then
                                        .Cls_SourceFolders.Str_Account_Folders(ForI) = HikouCYRIBEXCryptCode.GetCompoundData(.Cls_SourceFolders.Str_Account_Folders(ForI))
                                    End If
                                Next
                            End If
                            'コピー先フォルダー
                            If (Not (String.IsNullOrEmpty(.Str_Account_DestinationFolder))) Then _
                                .Str_Account_DestinationFolder = HikouCYRIBEXCryptCode.GetCompoundData(.Str_Account_DestinationFolder)
                            'コピー除外フォルダー１
                            If (Not (String.IsNullOrEmpty(.Str_Account_CopyFolder1))) Then _
                                .Str_Account_CopyFolder1 = HikouCYRIBEXCryptCode.GetCompoundData(.Str_Account_CopyFolder1)
                            'コピー除外フォルダー２
                            If (.Cls_CopySourceFolders IsNot Nothing) AndAlso _
                               (.Cls_CopySourceFolders.Str_Account_Folders IsNot Nothing) Then
                                For ForI As Integer = 0 To .Cls_CopySourceFolders.Str_Account_Folders.Length - 1
                                    If (Not (String.IsNullOrEmpty(.Cls_CopySourceFolders.Str_Account_Folders(ForI)))) Then
                                        .Cls_CopySourceFolders.Str_Account_Folders(ForI) = HikouCYRIBEXCryptCode.GetCompoundData(.Cls_CopySourceFolders.Str_Account_Folders(ForI))
                                    End If
                                Next
                            End If
                            '型分割コピー除外フォルダー１
                            If (Not (String.IsNullOrEmpty(.Str_Account_DevideCopyFolder1))) Then _
                                .Str_Account_DevideCopyFolder1 = HikouCYRIBEXCryptCode.GetCompoundData(.Str_Account_DevideCopyFolder1)
                            '型分割コピー除外フォルダー２
                            If (Not (String.IsNullOrEmpty(.Str_Account_DevideCopyFolder2))) Then _
                                .Str_Account_DevideCopyFolder2 = HikouCYRIBEXCryptCode.GetCompoundData(.Str_Account_DevideCopyFolder2)
                            'ログ出力時エンコーディング
                            .Enc_LogEncodeing = Encoding.GetEncoding(.Int_LogEncodeing)

                        End With

                        ' The copy section gets the same in-place decryption. Its list encoding is
                        ' rebuilt from the saved Int_ListEncodeing code page, which is the number
                        ' WriteProgramIni stores.
                        With .Cls_Copy

                            'コピー元フォルダ
                            If (Not (String.IsNullOrEmpty(.Str_Account_CopySourceFolder1))) Then _
                                .Str_Account_CopySourceFolder1 = HikouCYRIBEXCryptCode.GetCompoundData(.Str_Account_CopySourceFolder1)

                            'コピー元フォルダ２(１コピー元複数コピー先)
                            If (.Cls_CopySourceOne_DestinationFolders IsNot Nothing) AndAlso _
                               (.Cls_CopySourceOne_DestinationFolders.Str_Account_Folders IsNot Nothing) Then
                                For ForI As Integer = 0 To .Cls_CopySourceOne_DestinationFolders.Str_Account_Folders.Length - 1
                                    If (Not (String.IsNullOrEmpty(.Cls_CopySourceOne_DestinationFolders.Str_Account_Folders(ForI)))) Then
                                        .Cls_CopySourceOne_DestinationFolders.Str_Account_Folders(ForI) = HikouCYRIBEXCryptCode.GetCompoundData(.Cls_CopySourceOne_DestinationFolders.Str_Account_Folders(ForI))
                                    End If
                                Next
                            End If

                            'コピー元フォルダ３(全コピー)
                            If (.Cls_CopySourceFolders IsNot Nothing) AndAlso _
                               (.Cls_CopySourceFolders.Str_Account_Folders IsNot Nothing) Then
                                For ForI As Integer = 0 To .Cls_CopySourceFolders.Str_Account_Folders.Length - 1
                                    If (Not (String.IsNullOrEmpty(.Cls_CopySourceFolders.Str_Account_Folders(ForI)))) Then
                                        .Cls_CopySourceFolders.Str_Account_Folders(ForI) = HikouCYRIBEXCryptCode.GetCompoundData(.Cls_CopySourceFolders.Str_Account_Folders(ForI))
                                    End If
                                Next
                            End If

                            'コピー先フォルダ
                            If (Not (String.IsNullOrEmpty(.Str_Account_CopySourceAny_DestinationFolder))) Then _
                                .Str_Account_CopySourceAny_DestinationFolder = HikouCYRIBEXCryptCode.GetCompoundData(.Str_Account_CopySourceAny_DestinationFolder)

                            'リストエンコーディング
                            .Enc_ListEncodeing = Encoding.GetEncoding(.Int_ListEncodeing)

                        End With

                        ' Only the two mirror paths are decrypted. The management and info file
                        ' names below are stored as plain text and only receive fixed defaults
                        ' when they are missing.
                        With .Cls_Mirror
                            'コピー元フォルダー
                            If (Not (String.IsNullOrEmpty(.Str_Account_SourceFolder))) Then _
                                .Str_Account_SourceFolder = HikouCYRIBEXCryptCode.GetCompoundData(.Str_Account_SourceFolder)

                            'コピー先フォルダー
                            If (Not (String.IsNullOrEmpty(.Str_Account_DestinationFolder))) Then _
                                .Str_Account_DestinationFolder = HikouCYRIBEXCryptCode.GetCompoundData(.Str_Account_DestinationFolder)

                            ' Defaults are applied only when reading. A file that lacks these
                            ' names still yields usable values, and the next save writes those
                            ' defaults out.
                            If (String.IsNullOrEmpty(.Str_KanriFileName) = True) Then _
                                .Str_KanriFileName = "MFICF"

                            If (String.IsNullOrEmpty(.Str_InfoFileName) = True) Then _
                                .Str_InfoFileName = "DCopyMirrorFolderInfo"

                        End With

                        With .Cls_Option
                            ' With no saved error log path, the user's Personal folder is used
                            ' with DCopyErrorLog.log appended, and a separator is added only if
                            ' the folder path lacks a trailing one. For example, D:\Docs becomes
                            ' D:\Docs\DCopyErrorLog.log.
                            If (String.IsNullOrEmpty(.Str_ErrorMsgFileName) = True) Then
                                .Str_ErrorMsgFileName = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
                                If (.Str_ErrorMsgFileName.EndsWith(System.IO.Path.DirectorySeparatorChar) = False) Then _
                                    .Str_ErrorMsgFileName &= System.IO.Path.DirectorySeparatorChar
                                .Str_ErrorMsgFileName &= "DCopyErrorLog.log"
                            End If
                            ' Encoding.GetEncoding throws for a code page the platform does not
                            ' support, and that exception lands in the outer Catch. Because this
                            ' is the last step, no other field is skipped by it.
                            .Enc_ErrLogEncodeing = Encoding.GetEncoding(.Int_ErrLogEncodeing)

                        End With

                    End With

                End Using

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' PG情報をXML形式で書き込む
    ''' </summary>
    ''' <param name="ClsVal_PgInfo"></param>
    ''' <param name="StrVal_PgInfoFileName"></param>
    Public Sub WriteProgramIni(ByVal ClsVal_PgInfo As Cls_Main.CYRIBEXPgInfo, _
                               Optional ByVal StrVal_PgInfoFileName As String = Nothing)
        ' Failures outside the retry loop end the method without writing anything. Examples are a
        ' Nothing file name (LastIndexOf on Nothing throws), a folder that cannot be created, or a
        ' null Enc_ field.
        Try

            Dim StrLoc_PgInfoFileName As String = StrVal_PgInfoFileName
            Dim StrLoc_PgInfoFolder As String = StrLoc_PgInfoFileName

            ' The folder is everything before the last separator; for example, C:\App\Cfg\p.DCIF
            ' gives C:\App\Cfg. A bare file name has no separator (-1), so no folder is created
            ' and the file is opened relative to the current directory.
            Dim IntLoc_LastIndex As Integer = StrLoc_PgInfoFolder.LastIndexOf(System.IO.Path.DirectorySeparatorChar)

            If (IntLoc_LastIndex <> -1) Then _
                StrLoc_PgInfoFolder = StrLoc_PgInfoFolder.Substring(0, IntLoc_LastIndex)

            'フォルダーが存在しない場合には作成する
            If (IntLoc_LastIndex <> -1) AndAlso (Not (System.IO.Directory.Exists(StrLoc_PgInfoFolder))) Then _
                System.IO.Directory.CreateDirectory(StrLoc_PgInfoFolder)

            'PG情報構造をXML形式で書き込む
            Dim Xml_Serializer As XmlSerializer = Nothing

            ' Paths are encrypted directly in the fields of ClsVal_PgInfo before serializing, so
            ' the XML holds the encrypted text, and ReadProgramIni must decrypt those same fields.
            Using HikouCYRIBEXCryptCode As New CYRIBEXCryptCode()

                With ClsVal_PgInfo
                    ' A fresh GetRandNo value is drawn on every save and stored in .No before
                    ' SetCode uses it. ReadProgramIni depends on reading that .No back from the
                    ' file to call SetCode with the same pair.
                    .No = HikouCYRIBEXCryptCode.GetRandNo()
                    HikouCYRIBEXCryptCode.SetCode(CYRIBEXCryptCode.CYRIBEX_Crypt_Style.Style_Crypt, .No, .No2)

                    ' Only non-empty strings are encrypted, which mirrors the non-empty checks on
                    ' read. Each Enc_ object is reduced to its CodePage number, which
                    ' ReadProgramIni later passes to Encoding.GetEncoding.
                    With .Cls_DIFF
                        'コピー元フォルダ１
                        If (Not (String.IsNullOrEmpty(.Str_Account_SourceFolder1))) Then _
                            .Str_Account_SourceFolder1 = HikouCYRIBEXCryptCode.GetCryptoData(ClsVal_PgInfo.No, .Str_Account_SourceFolder1)

                        'コピー元フォルダー２
                        If (.Cls_SourceFolders IsNot Nothing) AndAlso _
                           (.Cls_SourceFolders.Str_Account_Folders IsNot Nothing) Then
                            For ForI As Integer = 0 To .Cls_SourceFolders.Str_Account_Folders.Length - 1
                                If (Not (String.IsNullOrEmpty(.Cls_SourceFolders.Str_Account_Folders(ForI)))) Then
                                    .Cls_SourceFolders.Str_Account_Folders(ForI) = HikouCYRIBEXCryptCode.GetCryptoData(ClsVal_PgInfo.No, .Cls_SourceFolders.Str_Account_Folders(ForI))
                                End If
                            Next
                        End If

                        'コピー先フォルダー
                        If (Not (String.IsNullOrEmpty(.Str_Account_DestinationFolder))) Then _
                            .Str_Account_DestinationFolder = HikouCYRIBEXCryptCode.GetCryptoData(ClsVal_PgInfo.No, .Str_Account_DestinationFolder)

                        'コピー除外フォルダー１
                        If (Not (String.IsNullOrEmpty(.Str_Account_CopyFolder1))) Then _
                            .Str_Account_CopyFolder1 = HikouCYRIBEXCryptCode.GetCryptoData(ClsVal_PgInfo.No, .Str_Account_CopyFolder1)

                        'コピー除外フォルダー２
                        If (.Cls_CopySourceFolders IsNot Nothing) AndAlso _
                           (.Cls_CopySourceFolders.Str_Account_Folders IsNot Nothing) Then
                            For ForI As Integer = 0 To .Cls_CopySourceFolders.Str_Account_Folders.Length - 1
                                If (Not (String.IsNullOrEmpty(.Cls_CopySourceFolders.Str_Account_Folders(ForI)))) Then
                                    .Cls_CopySourceFolders.Str_Account_Folders(ForI) = HikouCYRIBEXCryptCode.GetCryptoData(ClsVal_PgInfo.No, .Cls_CopySourceFolders.Str_Account_Folders(ForI))
                                End If
                            Next
                        End If

                        '型分割コピー除外フォルダー１
                        If (Not (String.IsNullOrEmpty(.Str_Account_DevideCopyFolder1))) Then _
                            .Str_Account_DevideCopyFolder1 = HikouCYRIBEXCryptCode.GetCryptoData(ClsVal_PgInfo.No, .Str_Account_DevideCopyFolder1)

                        '型分割コピー除外フォルダー２
                        If (Not (String.IsNullOrEmpty(.Str_Account_DevideCopyFolder2))) Then _
                            .Str_Account_DevideCopyFolder2 = HikouCYRIBEXCryptCode.GetCryptoData(ClsVal_PgInfo.No, .Str_Account_DevideCopyFolder2)

                        'ログ出力時エンコーディング
                        .Int_LogEncodeing = .Enc_LogEncodeing.CodePage

                    End With

                    ' The copy section uses the same per-field encryption, and the list encoding
                    ' is stored as its code page number in Int_ListEncodeing.
                    With .Cls_Copy

                        'コピー元フォルダ
                        If (Not (String.IsNullOrEmpty(.Str_Account_CopySourceFolder1))) Then _
                            .Str_Account_CopySourceFolder1 = HikouCYRIBEXCryptCode.GetCryptoData(ClsVal_PgInfo.No, .Str_Account_CopySourceFolder1)

                        'コピー元フォルダ２(１コピー元複数コピー先)
                        If (.Cls_CopySourceOne_DestinationFolders IsNot Nothing) AndAlso _
                           (.Cls_CopySourceOne_DestinationFolders.Str_Account_Folders IsNot Nothing) Then
                            For ForI As Integer = 0 To .Cls_CopySourceOne_DestinationFolders.Str_Account_Folders.Length - 1
                                If (Not (String.IsNullOrEmpty(.Cls_CopySourceOne_DestinationFolders.Str_Account_Folders(ForI)))) Then
                                    .Cls_CopySourceOne_DestinationFolders.Str_Account_Folders(ForI) = HikouCYRIBEXCryptCode.GetCryptoData(ClsVal_PgInfo.No, .Cls_CopySourceOne_DestinationFolders.Str_Account_Folders(ForI))
                                End If
                            Next
                        End If

                        'コピー元フォルダ３(全コピー)
                        If (.Cls_CopySourceFolders IsNot Nothing) AndAlso _
                           (.Cls_CopySourceFolders.Str_Account_Folders IsNot Nothing) Then
                            For ForI As Integer = 0 To .Cls_CopySourceFolders.Str_Account_Folders.Length - 1
                                If (Not (String.IsNullOrEmpty(.Cls_CopySourceFolders.Str_Account_Folders(ForI)))) Then
                                    .Cls_CopySourceFolders.Str_Account_Folders(ForI) = HikouCYRIBEXCryptCode.GetCryptoData(ClsVal_PgInfo.No, .Cls_CopySourceFolders.Str_Account_Folders(ForI))
                                End If
                            Next
                        End If

                        'コピー先フォルダ
                        If (Not (String.IsNullOrEmpty(.Str_Account_CopySourceAny_DestinationFolder))) Then _
                            .Str_Account_CopySourceAny_DestinationFolder = HikouCYRIBEXCryptCode.GetCryptoData(ClsVal_PgInfo.No, .Str_Account_CopySourceAny_DestinationFolder)

                        'リストエンコーディング
                        .Int_ListEncodeing = .Enc_ListEncodeing.CodePage

                    End With

                    ' Only the two mirror paths are encrypted; the management and info file names
                    ' are written unchanged.
                    With .Cls_Mirror
                        'コピー元フォルダー
                        If (Not (String.IsNullOrEmpty(.Str_Account_SourceFolder))) Then _
                            .Str_Account_SourceFolder = HikouCYRIBEXCryptCode.GetCryptoData(ClsVal_PgInfo.No, .Str_Account_SourceFolder)

                        'コピー先フォルダー
                        If (Not (String.IsNullOrEmpty(.Str_Account_DestinationFolder))) Then _
                            .Str_Account_DestinationFolder = HikouCYRIBEXCryptCode.GetCryptoData(ClsVal_PgInfo.No, .Str_Account_DestinationFolder)

                    End With

                    ' The error log path is saved without encryption; only its encoding is
                    ' converted to a code page number.
                    With .Cls_Option
                        .Int_ErrLogEncodeing = .Enc_ErrLogEncodeing.CodePage
                    End With

                End With
            End Using

            ' Uses the same retry scheme as ReadProgramIni: at most IntPub_FileReadWriteRetryCount
            ' attempts with IntPub_FileReadWriteRetryTime between them. After the last attempt the
            ' method returns without reporting anything.
            Dim BlnRetryFlg As Boolean = False
            Dim IntRetryCount As Integer = 0
            Do
                BlnRetryFlg = False

                'PG情報構造をxml形式で書き込む
                Xml_Serializer = New XmlSerializer(GetType(Cls_Main.CYRIBEXPgInfo))

                ' FileMode.Create truncates any existing file, so each attempt rewrites the whole
                ' file from the start instead of appending to an earlier partial write.
                Try
                    '書き込むファイルが既に存在している場合は、上書きする
                    Using HikouFileStream As New FileStream(StrLoc_PgInfoFileName, _
                                                            FileMode.Create)
                        'シリアル化し、XMLファイルに保存する
                        Xml_Serializer.Serialize(HikouFileStream, ClsVal_PgInfo)
                        '閉じる
                        HikouFileStream.Close()
                    End Using
                Catch ex As Exception
                    IntRetryCount += 1
                    If (IntRetryCount < IntPub_FileReadWriteRetryCount) Then
                        BlnRetryFlg = True
                        System.Threading.Thread.Sleep(IntPub_FileReadWriteRetryTime)
                    End If
                End Try

                Xml_Serializer = Nothing

            Loop While (BlnRetryFlg)

        Catch ex As Exception

        End Try

    End Sub

End Module
