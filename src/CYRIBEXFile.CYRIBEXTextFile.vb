' Edits text files in place at the byte level: it removes a count of lines from the start or the
' end, appends lines after the existing text, and inserts lines before it. The two delete methods
' read raw bytes in chunks and look for the encoded line break that GetNewLineCode supplies. A
' break split across a chunk boundary is carried into the next chunk. They then rewrite or
' truncate the same file through a second FileStream. The start-of-file insert grows the file,
' shifts the existing bytes toward the end, and then writes the new text, with or without a byte
' order mark according to CYRIBEX_BOM_Style. Each public method catches every exception and
' reports failure as a zero count or False.
Option Strict Off
Option Explicit On

Imports DCopy9.Mdl_SystemFileCommon

Partial Public Class CYRIBEXFile

    Partial Public Class CYRIBEXTextFile
        Implements IDisposable


        ''' <summary>
        ''' テキストファイルのファイルの先頭から削除する行数分の処理を行う
        ''' </summary>
        ''' <param name="StrVal_FileName">ファイル名</param>
        ''' <param name="LngVal_CutLineCount">先頭から削除する行数</param>
        ''' <param name="ClsVal_Encoding">追記する文字列の文字コード</param>
        ''' <param name="StrVal_NewLineCode">読み込む文字列の改行コード</param>
        ''' <param name="IntVal_OneReadBufferSize">一度に行う読み込みサイズ(無効な値の場合、既定) [省略可]</param>
        ''' <returns>処理できた件数(行数)</returns>
        ''' <remarks></remarks>
        Public Function DeleteStartLineCount(ByVal StrVal_FileName As String, ByVal LngVal_CutLineCount As Long, ByVal ClsVal_Encoding As System.Text.Encoding, Optional ByVal StrVal_NewLineCode As String = Nothing, Optional ByVal IntVal_OneReadBufferSize As Integer = 4096) As Long

            ' Counts down the line breaks still to be removed; the chunk loop stops once it
            ' reaches zero.
            Dim LngLoop As Long             'カウンタ

            ' Any early exit or swallowed exception leaves the result at 0, so 0 covers both
            ' "nothing removed" and failure.
            DeleteStartLineCount = 0    '初期化
            Try

                ' A path that is not a file returns 0 before any stream is opened.
                If Cls_File.IsFile(StrVal_FileName) = False Then Exit Function

                LngLoop = LngVal_CutLineCount
                ' A zero or negative count does nothing and returns 0.
                If LngLoop <= 0 Then Exit Function

                Dim LngVal_WriteLineCount As Long = 0       '書き込めた件数
                Dim bytNewLine() As Byte = Nothing          '改行を表すバイト配列
                ' bytNewLine receives the line break encoded in ClsVal_Encoding; the scans below
                ' have branches for breaks of 1, 2 and 4 bytes.
                Call GetNewLineCode(StrVal_NewLineCode, ClsVal_Encoding, bytNewLine)

                Dim ClsValStreamReader_File As IO.FileStream = Nothing

                Call Cls_File.GetFileSize(StrVal_FileName)      'ファイルの存在チェック

                IntVal_OneReadBufferSize = GetOneReadBuffSize(IntVal_OneReadBufferSize)

                Dim IntVal_OneReadBuffer As Integer = IntVal_OneReadBufferSize
                ' Despite its name, this counts bytes, not lines: after the scan it holds the
                ' number of bytes passed up to and including the last removed break, and it
                ' becomes the reader position for the copy.
                Dim LngVal_CheckLineCount As Long = 0
                ' Number of line-break bytes cut from the end of the previous chunk; they are put
                ' back at the front of the next chunk, so a break split across two reads is still
                ' matched.
                Dim IntPtr_ReadStringOffet As Integer = 0


                Try
                    ' FileShare.ReadWrite lets the writer stream opened later on the same file
                    ' work alongside this reader.
                    ClsValStreamReader_File = New IO.FileStream(StrVal_FileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)

                    '文字コードがUnicodeの場合、BOM分有効になるのは、先頭分のみの為、最初の読み込み時にBOM情報を判別し、行数計算は、BOM終端以降行う
                    Dim IntVal_BOMCodeCount As Integer = 0      'BOMが存在した場合の文字数
                    Dim bytBOM() As Byte = Nothing              'BOMコード文字列
                    ' IsBOM reports the BOM length and bytes at the start of the file; they are
                    ' kept so the BOM can be written back in front of the remaining text.
                    IsBOM(ClsValStreamReader_File, ClsVal_Encoding, IntVal_BOMCodeCount, bytBOM)

                    Dim ClsValStreamWriter_File As IO.FileStream    '書込み用のファイルストリーム
                    Dim bytReadString() As Byte                     '読み込んだバイト配列
                    Dim IntVal_ReadCount As Integer                 '読み込めた複数件数

                    ' Each pass reads one chunk and scans it; the passes end when enough breaks
                    ' are found or a short read signals the end of the file.
                    Do  'ストリームの読み込みが不要になるまで複数回実行
                        ' A new array is built for every chunk, because its length depends on the
                        ' carry brought in.
                        bytReadString = Nothing

                        IntVal_OneReadBuffer = IntVal_OneReadBufferSize     '初期化

                        ' With an odd carry (1 or 3 bytes), one extra byte is requested, so that
                        ' chunk plus carry is the base size plus an even number: a base of 4096
                        ' with a carry of 1 gives an array of 4098.
                        If IntPtr_ReadStringOffet Mod 2 = 1 Then IntVal_OneReadBuffer += 1  '改行コードと重なる部分がある場合は1文字分増やす

                        ' Array length is the requested bytes plus the carried bytes; the carry
                        ' occupies indexes 0 to carry-1 and file data is read in after it.
                        Dim IntVal_AdjustOneReadSize As Integer = IntVal_OneReadBuffer + IntPtr_ReadStringOffet     '実際の読み込むサイズ
                        ReDim bytReadString(IntVal_AdjustOneReadSize - 1)
                        ' Read fills the array from index IntPtr_ReadStringOffet onward; a count
                        ' below the request means the end of the file was reached.
                        IntVal_ReadCount = ClsValStreamReader_File.Read(bytReadString, IntPtr_ReadStringOffet, IntVal_OneReadBuffer)  '読み込み

                        ' The cut-off tail of the previous chunk was always a prefix of the line
                        ' break, so copying the first carry bytes of bytNewLine reproduces exactly
                        ' the bytes that were cut.
                        Select Case IntPtr_ReadStringOffet
                            Case 1 : bytReadString(0) = bytNewLine(0)
                            Case 2 : bytReadString(0) = bytNewLine(0) : bytReadString(1) = bytNewLine(1)
                            Case 3 : bytReadString(0) = bytNewLine(0) : bytReadString(1) = bytNewLine(1) : bytReadString(2) = bytNewLine(2)
                            Case 4 : bytReadString(0) = bytNewLine(0) : bytReadString(1) = bytNewLine(1) : bytReadString(2) = bytNewLine(2) : bytReadString(3) = bytNewLine(3)
                            Case 0  '何もしない
                        End Select

                        ' A chunk shorter than the line break cannot contain one and is not
                        ' scanned; the short read also ends the outer loop.
                        If IntVal_ReadCount >= bytNewLine.Length Then
                            '2回目以降の改行コードオフセットは、必ず0
                            IntPtr_ReadStringOffet = 0   '初期化

                            ' Looks for a whole or partial break at the very end of the array.
                            ' With CR LF, a chunk ending in CR sets the carry to 1 and one ending
                            ' in CR LF sets it to 2. Those bytes are removed here and scanned
                            ' again at the start of the next chunk.
                            Select Case bytNewLine.Length
                                Case 1 'CR or LF
                                    ' A one-byte break at the last index is carried whole into the
                                    ' next chunk.
                                    If bytReadString(IntVal_AdjustOneReadSize - 1) = bytNewLine(0) Then IntPtr_ReadStringOffet = 1
                                Case 2 'CR LF
                                    If bytReadString(IntVal_AdjustOneReadSize - 2) = bytNewLine(0) AndAlso bytReadString(IntVal_AdjustOneReadSize - 1) = bytNewLine(1) Then
                                        IntPtr_ReadStringOffet = 2
                                    ElseIf bytReadString(IntVal_AdjustOneReadSize - 1) = bytNewLine(0) Then
                                        IntPtr_ReadStringOffet = 1
                                    End If

                                ' For 4-byte breaks the longest match wins: all four bytes first,
                                ' then the first three, then the first two.
                                Case 4  'UTF32
                                    If bytReadString(IntVal_AdjustOneReadSize - 4) = bytNewLine(0) AndAlso bytReadString(IntVal_AdjustOneReadSize - 3) = bytNewLine(1) AndAlso
                                 bytReadString(IntVal_AdjustOneReadSize - 2) = bytNewLine(2) AndAlso bytReadString(IntVal_AdjustOneReadSize - 1) = bytNewLine(3) Then
                                        IntPtr_ReadStringOffet = 4
                                    ElseIf bytReadString(IntVal_AdjustOneReadSize - 3) = bytNewLine(0) AndAlso bytReadString(IntVal_AdjustOneReadSize - 2) = bytNewLine(1) AndAlso
                                        bytReadString(IntVal_AdjustOneReadSize - 1) = bytNewLine(2) Then
                                        IntPtr_ReadStringOffet = 3
                                    ElseIf bytReadString(IntVal_AdjustOneReadSize - 2) = bytNewLine(0) AndAlso bytReadString(IntVal_AdjustOneReadSize - 1) = bytNewLine(1) Then
                                        IntPtr_ReadStringOffet = 2
                                    End If
                            End Select

                            If IntPtr_ReadStringOffet <> 0 Then '前回に読み込んだ改行コードの途中で切れた文字数分(後方)を減らす
                                ' Drops the carried tail so those bytes are counted only once, in
                                ' the next chunk.
                                ReDim Preserve bytReadString(IntVal_AdjustOneReadSize - IntPtr_ReadStringOffet - 1)
                            End If

                            If IntVal_ReadCount < IntVal_OneReadBuffer Then
                                ' On a short read the unused end of the array is trimmed to the
                                ' carry brought into this chunk plus the bytes actually read.
                                ReDim Preserve bytReadString((IntVal_ReadCount + (IntVal_AdjustOneReadSize - IntVal_OneReadBuffer)) - 1)
                            End If

                            ' IntLoop walks the array; LngVal_CheckLineCount advances by one for
                            ' each byte passed, so it always equals the bytes consumed since the
                            ' scan began.
                            Dim IntLoop As Integer = 0
                            Select Case bytNewLine.Length
                                Case 1 'CR or LF
                                    ' Single-byte break: each byte is compared. Example: for "ab",
                                    ' LF, "cd" with one line to remove, the counter is 2 on
                                    ' reaching index 2, and the match adds 1 to give 3, the offset
                                    ' of "c".
                                    Do Until IntLoop > bytReadString.Length - bytNewLine.Length
                                        If bytReadString(IntLoop) = bytNewLine(0) Then
                                            LngLoop -= 1
                                            LngVal_WriteLineCount += 1
                                            If LngLoop = 0 Then LngVal_CheckLineCount += bytNewLine.Length : Exit Do   '必要なバッファサイズを削除
                                        End If

                                        LngVal_CheckLineCount += 1
                                        IntLoop += 1    '次回確認バッファへ
                                    Loop
                                Case 2 'CR LF
                                    Do
                                        ' When fewer than two bytes remain, the leftovers are
                                        ' added to the byte count and the chunk ends; a break
                                        ' split at this point was already carried forward.
                                        If IntLoop > bytReadString.Length - bytNewLine.Length Then
                                            LngVal_CheckLineCount += bytReadString.Length - IntLoop
                                            Exit Do
                                        End If
                                        ' A match consumes two bytes (one step here, one after End
                                        ' If), so the second byte of a found pair is not tested
                                        ' again.
                                        If bytReadString(IntLoop) = bytNewLine(0) AndAlso bytReadString(IntLoop + 1) = bytNewLine(1) Then
                                            LngLoop -= 1
                                            LngVal_WriteLineCount += 1
                                            ' On the last required break, the count moves past
                                            ' both break bytes and the scan stops at the first
                                            ' byte of the text to keep.
                                            If LngLoop = 0 Then LngVal_CheckLineCount += bytNewLine.Length : Exit Do   '必要なバッファサイズを削除

                                            LngVal_CheckLineCount += 1
                                            IntLoop += 1    '次回確認バッファへ
                                        End If

                                        LngVal_CheckLineCount += 1
                                        IntLoop += 1    '次回確認バッファへ
                                    Loop
                                ' Same walk with a 4-byte window; a match advances four bytes in
                                ' total.
                                Case 4  'UTF32
                                    Do
                                        If IntLoop > bytReadString.Length - bytNewLine.Length Then
                                            LngVal_CheckLineCount += bytReadString.Length - IntLoop
                                            Exit Do
                                        End If
                                        If bytReadString(IntLoop) = bytNewLine(0) AndAlso bytReadString(IntLoop + 1) = bytNewLine(1) AndAlso
                                    bytReadString(IntLoop + 2) = bytNewLine(2) AndAlso bytReadString(IntLoop + 3) = bytNewLine(3) Then
                                            LngLoop -= 1
                                            LngVal_WriteLineCount += 1
                                            If LngLoop = 0 Then LngVal_CheckLineCount += bytNewLine.Length : Exit Do   '必要なバッファサイズを削除

                                            LngVal_CheckLineCount += 3
                                            IntLoop += 3    '次回確認バッファへ
                                        End If

                                        LngVal_CheckLineCount += 1
                                        IntLoop += 1    '次回確認バッファへ
                                    Loop
                            End Select

                        End If

                    Loop Until LngLoop = 0 OrElse IntVal_ReadCount < IntVal_OneReadBuffer

                    'オフセットチェックバッファの数が保存開始位置となる

                    'ファイルを切り詰める
                    ClsValStreamWriter_File = Nothing
                    ' A second stream with write access on the same file copies the bytes to keep
                    ' toward its start while the reader stays ahead.
                    Try
                        ClsValStreamWriter_File = New IO.FileStream(StrVal_FileName, IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.ReadWrite)

                        ' Copy chunks use the plain base size, without the carry adjustment.
                        IntVal_OneReadBuffer = IntVal_OneReadBufferSize     '初期化

                        Dim LngVal_WriteStreamPosition As Long = 0

                        ' A nonzero LngLoop means the file held fewer breaks than requested. The
                        ' text after the last break counts as one more removed line, and the write
                        ' position stays 0, so SetLength empties the file. Example: asking for 5
                        ' lines from a file with 2 breaks returns 3 and leaves the file empty.
                        If LngLoop Then
                            LngVal_WriteLineCount += 1
                        Else
                            ' Copying starts at the first byte after the removed lines; each chunk
                            ' lands LngVal_CheckLineCount minus the BOM length earlier than where
                            ' it was read.
                            ClsValStreamReader_File.Position = LngVal_CheckLineCount
                            Dim IntValue As Integer = 0
                            Dim BlnVal_FirstRead As Boolean = True
                            Do
                                Dim bytVal_ReadCheck() As Byte = Nothing 'IsBOM用読み込み
                                ReDim bytVal_ReadCheck(IntVal_OneReadBuffer - 1)
                                ' A zero-byte read on the first pass means nothing follows the
                                ' removed lines; the BOM is then not rewritten and the file ends
                                ' up empty.
                                IntValue = ClsValStreamReader_File.Read(bytVal_ReadCheck, 0, IntVal_OneReadBuffer)
                                If IntValue = 0 Then Exit Do
                                If IntValue < IntVal_OneReadBuffer Then ReDim Preserve bytVal_ReadCheck(IntValue - 1)
                                ' The BOM saved by IsBOM is written once, ahead of the first kept
                                ' bytes, so it stays at the front of the shortened file.
                                If BlnVal_FirstRead Then
                                    If IntVal_BOMCodeCount Then
                                        ClsValStreamWriter_File.Write(bytBOM, 0, bytBOM.Length)
                                        LngVal_WriteStreamPosition += bytBOM.Length
                                    End If
                                    BlnVal_FirstRead = False
                                End If
                                ClsValStreamWriter_File.Write(bytVal_ReadCheck, 0, bytVal_ReadCheck.Length)

                                ' LngVal_WriteStreamPosition is the count of bytes written so far
                                ' and becomes the new length, cutting off the old tail that now
                                ' duplicates moved bytes.
                                LngVal_WriteStreamPosition += bytVal_ReadCheck.Length
                            Loop Until IntValue <> IntVal_OneReadBuffer
                        End If

                        'ファイルストリームを切り詰める
                        ClsValStreamWriter_File.SetLength(LngVal_WriteStreamPosition)
                        ClsValStreamWriter_File.Flush()

                        ClsValStreamWriter_File.Close()

                        ' The result is set only after the writer has closed; an exception during
                        ' the copy returns 0 even if part of the file was already rewritten.
                        DeleteStartLineCount = LngVal_WriteLineCount


                    Catch ex As Exception
                    Finally
                        If ClsValStreamWriter_File Is Nothing = False Then ClsValStreamWriter_File.Dispose() : ClsValStreamWriter_File = Nothing
                    End Try


                    ' The reader is closed after the writer; the Finally blocks dispose whichever
                    ' stream is still open when an exception skips these calls.
                    ClsValStreamReader_File.Close()

                Catch ex As Exception
                Finally
                    If ClsValStreamReader_File Is Nothing = False Then ClsValStreamReader_File.Dispose() : ClsValStreamReader_File = Nothing
                End Try


            Catch ex As Exception

            End Try

        End Function

        ''' <summary>
        ''' テキストファイルのファイルの末端から削除する行数分の処理を行う
        ''' </summary>
        ''' <param name="StrVal_FileName">ファイル名</param>
        ''' <param name="LngVal_CutLineCount">末端から削除する行数</param>
        ''' <returns>処理できた件数(行数)</returns>
        ''' <remarks></remarks>
        Public Function DeleteEndLineCount(ByVal StrVal_FileName As String, ByVal LngVal_CutLineCount As Long) As Long
            ' Without an encoding argument, UTF-8 is looked up and passed on; any failure leaves
            ' 0.
            DeleteEndLineCount = 0    '初期化
            Try
                ' setCodePagesEncodingProvider runs before each GetEncoding call in these
                ' overloads.
                setCodePagesEncodingProvider()
                Dim textEncoding As Text.Encoding = Text.Encoding.GetEncoding("UTF-8")
                Return DeleteEndLineCount(StrVal_FileName, LngVal_CutLineCount, textEncoding)
            Catch ex As Exception

            End Try
        End Function
        ''' <summary>
        ''' Looks the encoding up by name; an unknown name makes GetEncoding throw, which is caught
        ''' and gives 0.
        ''' </summary>
        Public Function DeleteEndLineCount(ByVal StrVal_FileName As String, ByVal LngVal_CutLineCount As Long, ByVal StrVal_EncodeingName As String) As Long
            DeleteEndLineCount = 0    '初期化
            Try
                setCodePagesEncodingProvider()
                Dim textEncoding As Text.Encoding = Text.Encoding.GetEncoding(StrVal_EncodeingName)
                Return DeleteEndLineCount(StrVal_FileName, LngVal_CutLineCount, textEncoding)
            Catch ex As Exception

            End Try
        End Function
        ''' <summary>
        ''' Code-page variant; an unsupported code page likewise ends in 0.
        ''' </summary>
        Public Function DeleteEndLineCount(ByVal StrVal_FileName As String, ByVal LngVal_CutLineCount As Long, ByVal IntVal_EncodeCodePage As Integer) As Long
            DeleteEndLineCount = 0    '初期化
            Try
                setCodePagesEncodingProvider()
                Dim textEncoding As Text.Encoding = Text.Encoding.GetEncoding(IntVal_EncodeCodePage)
                Return DeleteEndLineCount(StrVal_FileName, LngVal_CutLineCount, textEncoding)
            Catch ex As Exception

            End Try
        End Function

        ''' <summary>
        ''' テキストファイルのファイルの末端から削除する行数分の処理を行う
        ''' </summary>
        ''' <param name="StrVal_FileName">ファイル名</param>
        ''' <param name="LngVal_CutLineCount">末端から削除する行数</param>
        ''' <param name="ClsVal_Encoding">追記する文字列の文字コード</param>
        ''' <param name="StrVal_NewLineCode">読み込む文字列の改行コード</param>
        ''' <param name="IntVal_OneReadBufferSize">一度に行う読み込みサイズ(無効な値の場合、既定) [省略可]</param>
        ''' <returns>処理できた件数(行数)</returns>
        ''' <remarks></remarks>
        Public Function DeleteEndLineCount(ByVal StrVal_FileName As String, ByVal LngVal_CutLineCount As Long, ByVal ClsVal_Encoding As System.Text.Encoding, Optional ByVal StrVal_NewLineCode As String = Nothing, Optional ByVal IntVal_OneReadBufferSize As Integer = 4096) As Long

            ' Counts down the line breaks still to find, scanning from the end of the file.
            Dim LngLoop As Long             'カウンタ

            DeleteEndLineCount = 0    '初期化
            Try

                If Cls_File.IsFile(StrVal_FileName) = False Then Exit Function

                LngLoop = LngVal_CutLineCount
                ' A zero or negative count does nothing and returns 0.
                If LngLoop <= 0 Then Exit Function

                Dim LngVal_WriteLineCount As Long = 0       '書き込めた件数
                Dim bytNewLine() As Byte = Nothing          '改行を表すバイト配列
                Call GetNewLineCode(StrVal_NewLineCode, ClsVal_Encoding, bytNewLine)

                Dim ClsValStreamReader_File As IO.FileStream = Nothing

                IntVal_OneReadBufferSize = GetOneReadBuffSize(IntVal_OneReadBufferSize)

                Dim IntVal_OneReadBuffer As Integer = IntVal_OneReadBufferSize
                ' Starts as the file length and drops to the truncation point each time a break is
                ' found; if no break is found the length is kept and nothing is cut.
                Dim LngVal_TotalFileSize As Long = Cls_File.GetFileSize(StrVal_FileName)
                ' File offset just past the byte being examined; it moves down by one for each
                ' byte scanned, including carried bytes when they reappear.
                Dim LngVal_ZeroFilePositoon As Long = LngVal_TotalFileSize
                ' Start of the next chunk to read, moving from the end of the file toward 0.
                Dim LngVal_ReadFilePositoon As Long = LngVal_TotalFileSize
                ' Here the carry is the tail of a line break found at the very start of the
                ' previous, later chunk; those bytes are appended to the end of the next, earlier
                ' chunk.
                Dim IntPtr_ReadStringOffet As Integer = 0


                Try
                    ClsValStreamReader_File = New IO.FileStream(StrVal_FileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)

                    Dim IntVal_ReadCount As Integer = 0

                    'テキストファイル末端から先頭に向い、改行がある度、default→1行分終端位置を移動する
                    Do
                        Dim bytVal_ReadBuffer() As Byte = Nothing

                        IntVal_OneReadBuffer = IntVal_OneReadBufferSize     '初期化

                        ' Same odd-carry adjustment as in DeleteStartLineCount.
                        If IntPtr_ReadStringOffet Mod 2 = 1 Then IntVal_OneReadBuffer += 1  '改行コードと重なる部分がある場合は1文字分増やす

                        Dim IntVal_ReadFileSize As Integer = 0

                        ' The last chunk, at the start of the file, is shorter; the Long position
                        ' fits the Integer size because it is below the buffer size.
                        If LngVal_ReadFilePositoon < IntVal_OneReadBuffer Then
                            IntVal_ReadFileSize = LngVal_ReadFilePositoon
                        Else
                            IntVal_ReadFileSize = IntVal_OneReadBuffer
                        End If

                        ' Array length is the bytes to read plus the carried bytes, which sit
                        ' after the read data at the end of the array.
                        Dim IntVal_AdjustOneReadSize As Integer = IntVal_ReadFileSize + IntPtr_ReadStringOffet     '実際の読み込むサイズ

                        ReDim bytVal_ReadBuffer(IntVal_AdjustOneReadSize - 1)   '配列定義


                        ' The position moves back before the read, so each chunk holds the bytes
                        ' just before the previous chunk.
                        LngVal_ReadFilePositoon -= IntVal_ReadFileSize  '現在の読み込み位置をシフト

                        ClsValStreamReader_File.Position = LngVal_ReadFilePositoon  '現在の読み込み位置に設定

                        ' When the position is already 0 the chunk size is 0, the read returns 0,
                        ' and the outer loop ends.
                        IntVal_ReadCount = ClsValStreamReader_File.Read(bytVal_ReadBuffer, 0, IntVal_ReadFileSize)  '読み込み

                        ' Restores the carry as the last bytes of bytNewLine; 3 is the largest
                        ' carry set below, because a whole 4-byte break at the front is scanned in
                        ' place.
                        Select Case IntPtr_ReadStringOffet
                            Case 1 : bytVal_ReadBuffer(bytVal_ReadBuffer.Length - 1) = bytNewLine(bytNewLine.Length - 1)
                            Case 2 : bytVal_ReadBuffer(bytVal_ReadBuffer.Length - 2) = bytNewLine(bytNewLine.Length - 2) : bytVal_ReadBuffer(bytVal_ReadBuffer.Length - 1) = bytNewLine(bytNewLine.Length - 1)
                            Case 3 : bytVal_ReadBuffer(bytVal_ReadBuffer.Length - 3) = bytNewLine(bytNewLine.Length - 3) : bytVal_ReadBuffer(bytVal_ReadBuffer.Length - 2) = bytNewLine(bytNewLine.Length - 2) : bytVal_ReadBuffer(bytVal_ReadBuffer.Length - 1) = bytNewLine(bytNewLine.Length - 1)
                            Case 0  '何もしない
                        End Select

                        If IntVal_ReadCount >= bytNewLine.Length Then
                            '2回目以降の改行コードオフセットは、必ず0
                            IntPtr_ReadStringOffet = 0   '初期化

                            ' Checks whether the chunk begins with the end of a break that starts
                            ' earlier in the file. With CR LF, a chunk starting with LF sets the
                            ' carry to 1, and that LF is appended to the next, earlier chunk so it
                            ' can pair with a CR there. Single-byte breaks never split, so they
                            ' set no carry.
                            Select Case bytNewLine.Length
                                Case 2 'CR LF
                                    If bytVal_ReadBuffer(0) = bytNewLine(1) Then IntPtr_ReadStringOffet = 1
                                Case 4  'UTF32
                                    If bytVal_ReadBuffer(0) = bytNewLine(1) AndAlso bytVal_ReadBuffer(1) = bytNewLine(2) AndAlso bytVal_ReadBuffer(2) = bytNewLine(3) Then
                                        IntPtr_ReadStringOffet = 3
                                    ElseIf bytVal_ReadBuffer(0) = bytNewLine(2) AndAlso bytVal_ReadBuffer(1) = bytNewLine(3) Then
                                        IntPtr_ReadStringOffet = 2
                                    ElseIf bytVal_ReadBuffer(0) = bytNewLine(3) Then
                                        IntPtr_ReadStringOffet = 1
                                    End If
                            End Select

                            Select Case bytNewLine.Length
                                Case 1 'CR or LF
                                    ' Walks from the last byte toward index 0.
                                    Dim IntLoop As Integer = bytVal_ReadBuffer.Length - 1
                                    Do While IntLoop >= 0
                                        ' Example: for "a", LF, "b", LF (4 bytes) and two lines,
                                        ' the match at index 3 sets the truncation point to 4 and
                                        ' the match at index 1 sets it to 2, leaving "a" and LF.
                                        ' With one line the point stays 4 and no bytes are cut.
                                        If bytVal_ReadBuffer(IntLoop) = bytNewLine(0) Then
                                            LngLoop -= 1
                                            LngVal_WriteLineCount += 1
                                            ' The truncation point is the offset just past this
                                            ' break, so the break stays in the file and only the
                                            ' text after it is removed.
                                            LngVal_TotalFileSize = LngVal_ZeroFilePositoon
                                            If LngLoop = 0 Then Exit Do '必要なバッファサイズは削除
                                        End If
                                        LngVal_ZeroFilePositoon -= 1    '得手的バッファを除去したことにする
                                        IntLoop -= 1    '以降の1バイト先を処理
                                    Loop
                                Case 2 'CR LF
                                    ' 2-byte breaks are tested as the pair at IntLoop-1 and
                                    ' IntLoop.
                                    Dim IntLoop As Integer = bytVal_ReadBuffer.Length - 1
                                    Do
                                        ' Stops when the window would reach the leading bytes just
                                        ' marked as carry, or pass index 0. Only the bytes not
                                        ' carried are subtracted; the carried ones are counted
                                        ' when they reappear at the end of the next chunk.
                                        If IntLoop < 1 + IntPtr_ReadStringOffet Then
                                            If IntLoop < 0 Then Exit Do
                                            If IntPtr_ReadStringOffet Then
                                                LngVal_ZeroFilePositoon -= IntLoop + 1 - IntPtr_ReadStringOffet
                                            Else
                                                LngVal_ZeroFilePositoon -= IntLoop + 1
                                            End If
                                            Exit Do
                                        Else
                                            ' A match consumes two bytes: one step inside this
                                            ' branch and one after End If.
                                            If bytVal_ReadBuffer(IntLoop - 1) = bytNewLine(0) AndAlso bytVal_ReadBuffer(IntLoop) = bytNewLine(1) Then
                                                LngLoop -= 1
                                                LngVal_WriteLineCount += 1
                                                LngVal_TotalFileSize = LngVal_ZeroFilePositoon
                                                If LngLoop = 0 Then Exit Do '必要なバッファサイズは削除
                                                LngVal_ZeroFilePositoon -= 1    '得手的バッファを除去したことにする
                                                IntLoop -= 1    '以降の1バイト先を処理
                                            End If
                                            LngVal_ZeroFilePositoon -= 1    '得手的バッファを除去したことにする
                                        End If
                                        IntLoop -= 1    '以降の1バイト先を処理
                                    Loop
                                Case 4  'UTF32
                                    Dim IntLoop As Integer = bytVal_ReadBuffer.Length - 1
                                    Do
                                        ' 4-byte window: stops when fewer than four bytes plus the
                                        ' carry remain at the front.
                                        If IntLoop < 3 + IntPtr_ReadStringOffet Then
                                            If IntLoop < 0 Then Exit Do
                                            If IntPtr_ReadStringOffet Then
                                                LngVal_ZeroFilePositoon -= IntLoop + 1 - IntPtr_ReadStringOffet
                                            Else
                                                LngVal_ZeroFilePositoon -= IntLoop + 1
                                            End If
                                            Exit Do
                                        Else
                                            If bytVal_ReadBuffer(IntLoop - 3) = bytNewLine(0) AndAlso bytVal_ReadBuffer(IntLoop - 2) = bytNewLine(1) AndAlso
                                         bytVal_ReadBuffer(IntLoop - 1) = bytNewLine(2) AndAlso bytVal_ReadBuffer(IntLoop) = bytNewLine(3) Then
                                                LngLoop -= 1
                                                LngVal_WriteLineCount += 1
                                                LngVal_TotalFileSize = LngVal_ZeroFilePositoon
                                                If LngLoop = 0 Then Exit Do '必要なバッファサイズは削除
                                                ' Together with the steps below End If, a match
                                                ' moves back four bytes.
                                                LngVal_ZeroFilePositoon -= 3    '得手的バッファを除去したことにする
                                                IntLoop -= 3    '以降の1バイト先を処理
                                            End If
                                            LngVal_ZeroFilePositoon -= 1    '得手的バッファを除去したことにする
                                        End If
                                        IntLoop -= 1    '以降の1バイト先を処理
                                    Loop
                            End Select

                        End If

                    Loop Until LngLoop = 0 OrElse IntVal_ReadCount < IntVal_OneReadBuffer


                    'ファイルを切り詰める
                    Dim ClsValStreamWriter_File As IO.FileStream = Nothing
                    Try
                        ClsValStreamWriter_File = New IO.FileStream(StrVal_FileName, IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.ReadWrite)

                        ' Holds the truncation point found by the scan, clamped at 0.
                        Dim LngVal_WriteStreamPosition As Long = LngVal_TotalFileSize
                        If LngVal_WriteStreamPosition < 0 Then LngVal_WriteStreamPosition = 0

                        ' SetLength cuts everything after the kept lines; no bytes are moved.
                        ClsValStreamWriter_File.SetLength(LngVal_WriteStreamPosition)
                        ClsValStreamWriter_File.Flush()

                        ClsValStreamWriter_File.Close()

                        ' Number of breaks found, which can be below the request; in that case the
                        ' file is cut just after the found break nearest the start.
                        DeleteEndLineCount = LngVal_WriteLineCount

                    Catch ex As Exception
                    Finally
                        If ClsValStreamWriter_File Is Nothing = False Then ClsValStreamWriter_File.Dispose() : ClsValStreamWriter_File = Nothing
                    End Try

                    ClsValStreamReader_File.Close()

                Catch ex As Exception
                Finally
                    If ClsValStreamReader_File Is Nothing = False Then ClsValStreamReader_File.Dispose() : ClsValStreamReader_File = Nothing
                End Try

            Catch ex As Exception

            End Try

        End Function

#Region "テキストファイルの末端に一行、先頭に一行追記する機能"
        ''' <summary>
        ''' テキストファイルの末端の改行後に一行を追記します。
        ''' </summary>
        ''' <param name="StrVal_FileName">追記するファイル名</param>
        ''' <param name="StrVal_TextData">一行の文字列</param>
        ''' <param name="ClsVal_Encoding">追記する文字列の文字コード</param>
        ''' <param name="StrVal_NewLineCode">追記する文字列の改行コード</param>
        ''' <returns>True:正常追記 , False:失敗</returns>
        ''' <remarks></remarks>
        Public Function AppendOneLine(ByVal StrVal_FileName As String, ByVal StrVal_TextData As String, ByVal ClsVal_Encoding As System.Text.Encoding, ByVal StrVal_NewLineCode As String) As Boolean
            AppendOneLine = False  '初期化
            Try
                ' Null or empty text writes nothing and returns False.
                If String.IsNullOrEmpty(StrVal_TextData) Then Exit Function

                Dim ClsValStreamWriter_File As IO.StreamWriter = Nothing
                Try
                    ' StreamWriter in append mode creates the file if it is missing; WriteLine
                    ' ends the text with StrVal_NewLineCode through the NewLine property. Breaks
                    ' inside the text are written unchanged.
                    ClsValStreamWriter_File = New IO.StreamWriter(StrVal_FileName, True, ClsVal_Encoding) With {.NewLine = StrVal_NewLineCode}
                    ClsValStreamWriter_File.WriteLine(StrVal_TextData)
                    ClsValStreamWriter_File.Close()
                    ' True is set only after Close, which flushes the written data.
                    AppendOneLine = True
                Catch ex As Exception
                Finally
                    If ClsValStreamWriter_File Is Nothing = False Then ClsValStreamWriter_File.Dispose() : ClsValStreamWriter_File = Nothing
                End Try

            Catch ex As Exception

            End Try
        End Function

        ''' <summary>
        ''' テキストファイルの先頭に一行を追記します。
        ''' </summary>
        ''' <param name="StrVal_FileName">追記するファイル名</param>
        ''' <param name="StrVal_TextData">一行の文字列</param>
        ''' <param name="ClsVal_Encoding">追記する文字列の文字コード</param>
        ''' <param name="StrVal_NewLineCode">追記する文字列の改行コード</param>
        ''' <param name="IntVal_BOMStyle">BOM文字を新規に追記する場合の不具合確認チェック方法 [省略可]</param>
        ''' <returns>True:正常追記 , False:失敗</returns>
        ''' <remarks>BOM文字を新規に追記する場合の不具合確認チェックについては、CYRIBEX_BOM_Styleを参照ください。</remarks>
        Public Function AppendStartOneLine(ByVal StrVal_FileName As String, ByVal StrVal_TextData As String, ByVal ClsVal_Encoding As System.Text.Encoding, ByVal StrVal_NewLineCode As String, Optional ByVal IntVal_BOMStyle As CYRIBEX_BOM_Style = CYRIBEX_BOM_Style.CheckAndSet_BOM) As Boolean
            AppendStartOneLine = False  '初期化
            Try
                If String.IsNullOrEmpty(StrVal_TextData) Then Exit Function

                ' CChar keeps only the first character of the line-break string, so with CR LF the
                ' text is split at CR. Only the part before the first such character is inserted:
                ' "abc", CR LF, "def" inserts "abc".
                Dim strs() As String = StrVal_TextData.Split(CChar(StrVal_NewLineCode))
                ' AppendStartNLine returns the number of lines written, and exactly 1 means
                ' success. Text that begins with the break gives an empty first part, which
                ' returns 0 there and False here.
                If AppendStartNLine(StrVal_FileName, strs(0), ClsVal_Encoding, StrVal_NewLineCode, IntVal_BOMStyle) = 1 Then AppendStartOneLine = True


            Catch ex As Exception

            End Try
        End Function

        ''' <summary>
        ''' テキストファイルの末端の改行後にNLIneの文字列を追記します。
        ''' </summary>
        ''' <param name="StrVal_FileName">追記するファイル名</param>
        ''' <param name="StrVal_TextData">追記する文字列(改行コードあり)</param>
        ''' <param name="ClsVal_Encoding">追記する文字列の文字コード</param>
        ''' <param name="StrVal_NewLineCode">追記する文字列の改行コード</param>
        ''' <returns>書き込めた改行数</returns>
        ''' <param name="BlnVal_LastNullAdd">最後の追記文字列が空文字の場合の扱い方 [省略可]
        ''' [デフォルト:False]
        ''' True：そのまま追記する / False：追記直前の改行を末尾とする仕様に変更し、本来追加される改行を追記しない
        ''' </param>
        ''' <remarks>最後の追記文字列(改行コードを除く)が空文字の場合は追加しないため、実際に追加された改行数が返る</remarks>
        Public Function AppendNLine(ByVal StrVal_FileName As String, ByVal StrVal_TextData As String, ByVal ClsVal_Encoding As System.Text.Encoding, ByVal StrVal_NewLineCode As String, Optional ByVal BlnVal_LastNullAdd As Boolean = False) As Long
            AppendNLine = 0  '初期化
            Try
                If String.IsNullOrEmpty(StrVal_TextData) Then Exit Function

                Dim bytChangeNewLineCode() As Byte = Nothing
                ' GetNewLineCode also returns the break strings used for splitting; the byte array
                ' it fills is not used in this method.
                Dim strNewLineCodes() As String = GetNewLineCode(StrVal_NewLineCode, ClsVal_Encoding, bytChangeNewLineCode)
                ' StringSplitOptions.None keeps empty pieces, so text that ends with a break
                ' yields an empty last element.
                Dim strTextDatas() As String = StrVal_TextData.Split(strNewLineCodes, System.StringSplitOptions.None)

                ' Example: "a", CR LF, "b", CR LF splits into "a", "b" and ""; the empty tail is
                ' dropped and two lines are written, with no trailing blank line added.
                If Not BlnVal_LastNullAdd AndAlso
                        String.IsNullOrEmpty(strTextDatas(strTextDatas.Length - 1)) Then
                    If strTextDatas.Length = 1 Then Exit Function
                    ReDim Preserve strTextDatas(strTextDatas.Length - 2)
                End If

                Dim ClsValStreamWriter_File As IO.StreamWriter = Nothing
                Try
                    ClsValStreamWriter_File = New IO.StreamWriter(StrVal_FileName, True, ClsVal_Encoding) With {.NewLine = StrVal_NewLineCode}
                    For lngLoop As Long = 0 To strTextDatas.Length - 1
                        Dim strWriteLine As String = strTextDatas(lngLoop)
                        ' When writing with LF alone, a CR left at the end of a piece by the split
                        ' is removed; with CR alone, a trailing LF is removed. This keeps
                        ' StrVal_NewLineCode as the only break after each line.
                        Select Case StrVal_NewLineCode
                            Case vbLf
                                If strWriteLine.EndsWith(vbCr) Then
                                    strWriteLine = strWriteLine.Substring(0, strWriteLine.Length - 1)
                                End If
                            Case vbCr
                                If strWriteLine.EndsWith(vbLf) Then
                                    strWriteLine = strWriteLine.Substring(0, strWriteLine.Length - 1)
                                End If
                        End Select

                        ClsValStreamWriter_File.WriteLine(strWriteLine)
                        ' The return value rises with each WriteLine, so after an exception it
                        ' holds the number of lines passed to the writer up to that point.
                        AppendNLine += 1
                    Next
                    ClsValStreamWriter_File.Close()
                Catch ex As Exception
                Finally
                    If ClsValStreamWriter_File Is Nothing = False Then ClsValStreamWriter_File.Dispose() : ClsValStreamWriter_File = Nothing
                End Try

            Catch ex As Exception

            End Try
        End Function

        ''' <summary>
        ''' テキストファイルの先頭にNLineの文字列を追記します。
        ''' </summary>
        ''' <param name="StrVal_FileName">追記するファイル名</param>
        ''' <param name="StrVal_TextData">追記する文字列(改行コードあり)</param>
        ''' <param name="ClsVal_Encoding">追記する文字列の文字コード</param>
        ''' <param name="StrVal_NewLineCode">追記する文字列の改行コード</param>
        ''' <param name="IntVal_BOMStyle">BOM文字を新規に追記する場合の不具合確認チェック方法 [省略可]</param>
        ''' <param name="BlnVal_LastNullAdd">最後の追記文字列が空文字の場合の扱い方 [省略可]
        ''' [デフォルト:False]
        ''' True：そのまま追記する / False：追記直前の改行を末尾とする仕様に変更し、本来追加される改行を追記しない
        ''' </param>
        ''' <param name="IntVal_OneReadBufferSize">一度に行う既存ファイルの読み込みサイズ(無効な値の場合、既定) [省略可]</param>
        ''' <returns>書き込めた改行数</returns>
        ''' <remarks>最後の追記文字列(改行コードを除く)が空文字の場合は追加しないため、実際に追加された改行数が返る / BOM文字を新規に追記する場合の不具合確認チェックについては、CYRIBEX_BOM_Styleを参照ください。</remarks>
        Public Function AppendStartNLine(ByVal StrVal_FileName As String, ByVal StrVal_TextData As String, ByVal ClsVal_Encoding As System.Text.Encoding, ByVal StrVal_NewLineCode As String, Optional ByVal IntVal_BOMStyle As CYRIBEX_BOM_Style = CYRIBEX_BOM_Style.CheckAndSet_BOM, Optional ByVal BlnVal_LastNullAdd As Boolean = False, Optional ByVal IntVal_OneReadBufferSize As Integer = 4096) As Long
            AppendStartNLine = 0  '初期化
            Try
                If String.IsNullOrEmpty(StrVal_TextData) Then Exit Function

                Dim bytChangeNewLineCode() As Byte = Nothing
                ' Same splitting as AppendNLine; the byte array is not used here.
                Dim strNewLineCodes() As String = GetNewLineCode(StrVal_NewLineCode, ClsVal_Encoding, bytChangeNewLineCode)
                Dim strTextDatas() As String = StrVal_TextData.Split(strNewLineCodes, System.StringSplitOptions.None)

                ' Same rule as AppendNLine for an empty last piece.
                If Not BlnVal_LastNullAdd AndAlso
                        String.IsNullOrEmpty(strTextDatas(strTextDatas.Length - 1)) Then
                    If strTextDatas.Length = 1 Then Exit Function
                    ReDim Preserve strTextDatas(strTextDatas.Length - 2)
                End If

                ' Captured after the optional drop; this is the value returned on success.
                Dim lngLineCount As Long = strTextDatas.Length
                Dim strAppendLines As String = Nothing
                For lngLoop As Long = 0 To strTextDatas.Length - 1
                    Dim strWriteLine As String = strTextDatas(lngLoop)
                    Select Case StrVal_NewLineCode
                        Case vbLf
                            If strWriteLine.EndsWith(vbCr) Then
                                strWriteLine = strWriteLine.Substring(0, strWriteLine.Length - 1)
                            End If
                        Case vbCr
                            If strWriteLine.EndsWith(vbLf) Then
                                strWriteLine = strWriteLine.Substring(0, strWriteLine.Length - 1)
                            End If
                    End Select
                    ' Each line is followed by StrVal_NewLineCode, so the inserted block ends with
                    ' a break and the old first line keeps its own line.
                    strAppendLines += strWriteLine + StrVal_NewLineCode
                Next
                ' Encoding.GetBytes emits no preamble, so when a BOM is wanted it is written
                ' separately.
                Dim bytAppendLinesBytes() As Byte = ClsVal_Encoding.GetBytes(strAppendLines)

                Dim ClsValStreamWriter_File As IO.FileStream = Nothing
                Try
                    ' New file: the block is written directly, preceded by the encoding's BOM only
                    ' for Set_BOM and CheckAndNewSet_BOM.
                    If Not Cls_File.IsFile(StrVal_FileName) Then
                        'ファイルが存在しない場合
                        Try
                            ClsValStreamWriter_File = New IO.FileStream(StrVal_FileName, IO.FileMode.CreateNew,
                                                                        IO.FileAccess.ReadWrite, IO.FileShare.ReadWrite)

                            Select Case IntVal_BOMStyle
                                Case CYRIBEX_BOM_Style.Set_BOM, CYRIBEX_BOM_Style.CheckAndNewSet_BOM
                                    Dim BytVal_BOMCodes() As Byte = Nothing
                                    ' GetBOMCode returns the BOM length; a zero length skips the
                                    ' BOM write.
                                    If GetBOMCode(ClsVal_Encoding, BytVal_BOMCodes) <> 0 Then
                                        ClsValStreamWriter_File.Write(BytVal_BOMCodes, 0, BytVal_BOMCodes.Length)
                                    End If
                            End Select
                            ClsValStreamWriter_File.Write(bytAppendLinesBytes, 0, bytAppendLinesBytes.Length)

                            ClsValStreamWriter_File.Close()
                            AppendStartNLine = lngLineCount

                        Catch ex As Exception
                        End Try

                        ' Exit Function still runs the outer Finally, which disposes the stream; a
                        ' failure in this branch returns 0.
                        Exit Function   'この関数はここで終端
                    End If

                    ' For an existing file, lngTotalFileSize is the old length, lngNotBomFileSize
                    ' becomes the new length, and the read and write positions step through the
                    ' move.
                    Dim lngTotalFileSize As Long = Cls_File.GetFileSize(StrVal_FileName)
                    Dim lngNotBomFileSize As Long = 0
                    Dim lngWritePosition As Long = 0
                    Dim lngReadPosition As Long = 0

                    Try
                        Dim lngReadBufferSize As Integer = 0

                        ClsValStreamWriter_File = New IO.FileStream(StrVal_FileName, IO.FileMode.Open,
                                                                    IO.FileAccess.ReadWrite, IO.FileShare.ReadWrite)
                        Dim blnSave As Boolean = False
                        Dim bytBomTotalCode() As Byte = Nothing
                        ' intBomTotalLength is the BOM length of ClsVal_Encoding; blnIsBom tells
                        ' whether the file already starts with a BOM.
                        Dim intBomTotalLength As Integer = GetBOMCode(ClsVal_Encoding, bytBomTotalCode)
                        Dim intBomCodeCount As Integer = 0
                        Dim bytBomCode() As Byte = Nothing
                        Dim blnIsBom As Boolean = IsBOM(ClsValStreamWriter_File, ClsVal_Encoding, intBomCodeCount, bytBomCode)

                        ' Special case: NotSet_BOM, a file with a BOM, and new bytes shorter than
                        ' that BOM. The new bytes overwrite the BOM at offset 0 and the old text
                        ' moves toward the start, so the copy runs front to back.
                        If intBomTotalLength Then
                            If blnIsBom AndAlso bytAppendLinesBytes.Length < intBomTotalLength Then
                                '今回追記する文字がBOM文字より短い場合、何も書き込みを行わない場合
                                Select Case IntVal_BOMStyle
                                    Case CYRIBEX_BOM_Style.NotSet_BOM
                                        'BOM文字が存在するので、解除する場合と、混在してしまう為、変更しない

                                        ClsValStreamWriter_File.Position = 0
                                        ' Example: with a 3-byte BOM and 2 new bytes, the new
                                        ' bytes go to offsets 0 and 1, the old text from offset 3
                                        ' is copied to offset 2, and the length becomes 2 plus the
                                        ' old length minus 3.
                                        ClsValStreamWriter_File.Write(bytAppendLinesBytes, 0, bytAppendLinesBytes.Length)
                                        lngNotBomFileSize += bytAppendLinesBytes.Length
                                        lngReadBufferSize = IntVal_OneReadBufferSize
                                        ' The chunk is capped at the text length after the BOM; a
                                        ' file holding only the BOM gives 0, and the loop below
                                        ' does not run.
                                        If lngReadBufferSize > lngTotalFileSize - intBomTotalLength Then
                                            lngReadBufferSize = lngTotalFileSize - intBomTotalLength
                                        End If
                                        lngReadPosition = intBomTotalLength
                                        lngWritePosition = bytAppendLinesBytes.Length
                                        ' The read position stays ahead of the write position by
                                        ' the BOM length minus the new length, so no unread byte
                                        ' is overwritten.
                                        While lngReadPosition <= lngTotalFileSize - 1
                                            ClsValStreamWriter_File.Position = lngReadPosition
                                            Dim bytOneReadData() As Byte = Nothing
                                            ReDim bytOneReadData(lngReadBufferSize - 1)
                                            Dim lngOneReadCount As Long = ClsValStreamWriter_File.Read(bytOneReadData, 0, bytOneReadData.Length)
                                            If lngOneReadCount Then
                                                If Not (lngOneReadCount = bytOneReadData.Length) Then
                                                    ReDim Preserve bytOneReadData(lngOneReadCount - 1)
                                                End If

                                                ' 後半にOneReadDataを書き込んで、開始位置だけずらす
                                                ClsValStreamWriter_File.Position = lngWritePosition
                                                ClsValStreamWriter_File.Write(bytOneReadData, 0, bytOneReadData.Length)
                                                lngNotBomFileSize += bytOneReadData.Length
                                            End If
                                            ' Both positions step by the full chunk size; after
                                            ' the last, shorter read the read position reaches or
                                            ' passes the end and the loop ends.
                                            lngReadPosition += lngReadBufferSize
                                            lngWritePosition += lngReadBufferSize
                                        End While
                                        ' lngNotBomFileSize added up the new bytes and every
                                        ' copied chunk, so it equals the new length.
                                        ClsValStreamWriter_File.SetLength(lngNotBomFileSize)
                                        ClsValStreamWriter_File.Flush()
                                        blnSave = True
                                End Select
                            End If
                        End If

                        ' General case: the file is first extended, then the old text is moved
                        ' toward the end starting with its last chunk, and finally the front is
                        ' rewritten.
                        If Not blnSave Then
                            Select Case IntVal_BOMStyle
                                ' New length per style: Set_BOM always ends with one BOM, adding
                                ' its length when the file had none; NotSet_BOM subtracts an
                                ' existing BOM; the Check styles keep the file's current BOM
                                ' state.
                                Case CYRIBEX_BOM_Style.Set_BOM
                                    If blnIsBom Then
                                        '既にBOMが存在する場合、一度も書き込まれていないことが前提の為
                                        lngNotBomFileSize = lngTotalFileSize + bytAppendLinesBytes.Length
                                    Else
                                        lngNotBomFileSize = lngTotalFileSize + bytAppendLinesBytes.Length + intBomTotalLength
                                    End If

                                ' New bytes shorter than an existing BOM were handled above, so
                                ' this length never falls below the old text's shifted position.
                                Case CYRIBEX_BOM_Style.NotSet_BOM
                                    If blnIsBom Then
                                        lngNotBomFileSize = lngTotalFileSize + bytAppendLinesBytes.Length - intBomTotalLength
                                    Else
                                        lngNotBomFileSize = lngTotalFileSize + bytAppendLinesBytes.Length
                                    End If
                                Case CYRIBEX_BOM_Style.CheckAndSet_BOM, CYRIBEX_BOM_Style.CheckAndNewSet_BOM
                                    lngNotBomFileSize = lngTotalFileSize + bytAppendLinesBytes.Length
                            End Select

                            ' Extending the file first gives room for the shifted text.
                            ClsValStreamWriter_File.SetLength(lngNotBomFileSize)
                            ClsValStreamWriter_File.Flush()

                            lngReadBufferSize = IntVal_OneReadBufferSize
                            ' The chunk is capped at the old text length, not counting a BOM.
                            If lngReadBufferSize > lngTotalFileSize - If(blnIsBom, intBomTotalLength, 0) Then
                                lngReadBufferSize = lngTotalFileSize - If(blnIsBom, intBomTotalLength, 0)
                            End If
                            ' The last chunk of old text is read first and written at the same
                            ' distance from the new end. The shift (new length minus old length)
                            ' is never negative here, so moving back to front never overwrites
                            ' unread bytes.
                            lngReadPosition = lngTotalFileSize - lngReadBufferSize
                            lngWritePosition = lngNotBomFileSize - lngReadBufferSize
                            Dim bytReadData() As Byte
                            Do
                                ' The old BOM bytes themselves are not moved; the front is
                                ' rewritten afterwards.
                                If blnIsBom Then
                                    '先頭にBOMが存在した場合、それ以降の処理を行わない
                                    If lngReadPosition >= intBomTotalLength Then
                                    Else
                                        Exit Do
                                    End If
                                Else
                                    '先頭にBOMが存在しない場合、0以前の処理を行わない
                                    If lngReadPosition < 0 Then
                                        Exit Do
                                    End If
                                End If
                                ClsValStreamWriter_File.Position = lngReadPosition
                                bytReadData = Nothing
                                ReDim bytReadData(lngReadBufferSize - 1)
                                ' The whole chunk is read before it is written, so overlapping
                                ' source and target ranges move correctly.
                                ClsValStreamWriter_File.Read(bytReadData, 0, bytReadData.Length)

                                ClsValStreamWriter_File.Position = lngWritePosition
                                ClsValStreamWriter_File.Write(bytReadData, 0, bytReadData.Length)

                                ' Stops after the chunk that starts at the text start (0, or the
                                ' end of the BOM). Otherwise the next chunk is shortened when less
                                ' than a full chunk remains. Example: buffer 4096, no BOM, old
                                ' length 5000: chunks start at 904, then at 0 with a size of 904.
                                If lngReadPosition = 0 OrElse
                                  (blnIsBom AndAlso lngReadPosition = intBomTotalLength) Then
                                    Exit Do
                                ElseIf lngReadPosition - lngReadBufferSize < If(blnIsBom, intBomTotalLength, 0) Then
                                    lngReadBufferSize = lngReadPosition - If(blnIsBom, intBomTotalLength, 0)
                                    lngReadPosition = If(blnIsBom, intBomTotalLength, 0)
                                    lngWritePosition -= lngReadBufferSize
                                Else
                                    lngReadPosition -= lngReadBufferSize
                                    lngWritePosition -= lngReadBufferSize
                                End If
                            Loop

                            ' The front now has free space equal to the new block's size plus any
                            ' BOM to be written.
                            ClsValStreamWriter_File.Position = 0   '一番先頭へ
                            ' Set_BOM always writes the BOM; the Check styles write it only when
                            ' the file already had one; NotSet_BOM writes none.
                            Select Case IntVal_BOMStyle
                                Case CYRIBEX_BOM_Style.Set_BOM
                                    ClsValStreamWriter_File.Write(bytBomTotalCode, 0, bytBomTotalCode.Length)
                                Case CYRIBEX_BOM_Style.CheckAndSet_BOM, CYRIBEX_BOM_Style.CheckAndNewSet_BOM
                                    If blnIsBom Then
                                        ClsValStreamWriter_File.Write(bytBomTotalCode, 0, bytBomTotalCode.Length)
                                    End If
                            End Select

                            ' The new block follows the BOM, or starts at offset 0 when no BOM was
                            ' written.
                            ClsValStreamWriter_File.Write(bytAppendLinesBytes, 0, bytAppendLinesBytes.Length)
                        End If
                        ClsValStreamWriter_File.Close()
                        ' The line count is returned only when every step succeeded; otherwise the
                        ' result stays 0.
                        AppendStartNLine = lngLineCount
                    Catch ex As Exception
                    End Try

                Catch ex As Exception
                Finally
                    If ClsValStreamWriter_File Is Nothing = False Then ClsValStreamWriter_File.Dispose() : ClsValStreamWriter_File = Nothing
                End Try

            Catch ex As Exception

            End Try
        End Function

#End Region


    End Class


End Class
