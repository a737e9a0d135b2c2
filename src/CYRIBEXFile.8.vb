' Detects the encoding of raw text bytes, looks for byte order marks, and appends text to a
' StreamWriter line by line; it also loads and saves objects as XML, and reads or creates Windows
' shortcut files. In the text class, AppendSW_Line takes its separator from GetNewLineCode, and
' GetTextEncoding takes the byte order mark bytes it compares against from GetBOMCode. The XML
' class wraps XmlSerializer over a FileStream inside a retry loop, with the attempt count and
' pause set by RetryCount and RetryTime. The shortcut class keeps late-bound COM objects in fields
' between calls, and its Dispose releases them. Most methods catch every exception and report
' failure only through their return value: Nothing, False or a partial count.
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.Strings
Imports System.Security.Permissions
Imports System.Runtime.InteropServices

Partial Public Class CYRIBEXFile
    Implements System.IDisposable

#Region "■ POINT OPEN && WRITE"

#Region "□ CLASS TEXTFILE"

    Partial Public Class CYRIBEXTextFile
        Implements IDisposable

        ''' <summary>
        ''' Writer that AppendSW_Line writes to; its NewLine and Encoding decide both how input text
        ''' is split and which stray line-end characters are trimmed.
        ''' </summary>
        Private Cls_Sw As StreamWriter


#Region ""

        ''' <summary>
        ''' Writes each line of the text as its own WriteLine call and returns how many lines were
        ''' written. Example with NewLine CRLF and input "a" CRLF "b" CRLF: the split gives "a",
        ''' "b", "" and the trailing empty piece is dropped, so two lines are written and 2 is
        ''' returned. With BlnVal_LastNullAdd True, the empty piece is kept and 3 is returned. Null
        ''' or empty input writes nothing and returns 0.
        ''' </summary>
        Public Function AppendSW_Line(ByVal StrVal_TextData As String, _
                        Optional ByVal BlnVal_LastNullAdd As Boolean = False) As Long
            Dim LngRtn_StringCount As Long = 0
            Try
                If String.IsNullOrEmpty(StrVal_TextData) = False Then

                    Dim Byte_BomData() As Byte = Nothing
                    ' The separator is the writer's NewLine, round-tripped through the writer's
                    ' encoding; the BOM bytes output is not used here.
                    Dim Str_NewLines() As String = Me.GetNewLineCode(Cls_Sw.NewLine, Cls_Sw.Encoding, Byte_BomData)

                    ' StringSplitOptions.None keeps empty pieces, so blank lines in the middle of
                    ' the text are written as blank lines.
                    Dim Str_Data() As String = StrVal_TextData.Split(Str_NewLines, StringSplitOptions.None)
                    If BlnVal_LastNullAdd = False Then
                        ' An empty last element means the text ended with the separator, so
                        ' writing it would add one extra blank line at the end.
                        If String.IsNullOrEmpty(Str_Data(Str_Data.Length - 1)) = True Then
                            If Str_Data.Length = 1 Then
                                Exit Try
                            End If
                            ' Shrinks the array by one and keeps the other elements, which drops
                            ' only the trailing empty piece.
                            ReDim Preserve Str_Data(0 To Str_Data.Length - 2)
                        End If
                    End If

                    ' An exception during writing ends the loop early, and the count returned then
                    ' holds only the lines written before the failure.
                    Try
                        For lngCount As Long = 0 To Str_Data.Length - 1
                            ' 改行を削除(Environmentから取得された場合,そのままだと二重改行になる)
                            Dim Str_Line As String = Str_Data(CInt(lngCount))
                            ' When the separator is a single LF or CR, text that used the other
                            ' character of a CRLF pair keeps it at the end of each piece, so that
                            ' character is removed before WriteLine adds the writer's own line
                            ' end.
                            Select Case Cls_Sw.NewLine
                                Case ControlChars.Lf
                                    If Str_Line.EndsWith(ControlChars.Cr) = True Then
                                        Str_Line = Str_Line.Substring(0, Str_Line.Length - 1)
                                    End If
                                Case ControlChars.Cr
                                    If Str_Line.EndsWith(ControlChars.Lf) = True Then
                                        Str_Line = Str_Line.Substring(0, Str_Line.Length - 1)
                                    End If
                            End Select

                            ' WriteLine appends Cls_Sw.NewLine, so each piece ends up with exactly
                            ' the writer's separator.
                            Cls_Sw.WriteLine(Str_Line)
                            LngRtn_StringCount += 1
                        Next
                    Catch ex As Exception
                    End Try
                End If
            Catch ex As Exception
            End Try
            Return LngRtn_StringCount
        End Function


#End Region


#Region ""


        ''' <summary>
        ''' Guesses an encoding in four stages, each run only if the stages before it found nothing:
        ''' a leading byte order mark, zero bytes that suggest UTF-16, ISO-2022-JP escape sequences,
        ''' and finally a score for Shift_JIS, EUC-JP and UTF-8 byte patterns. Returns Nothing for
        ''' null input, for a tie in the last stage, or when the zero-byte stage flags the data but
        ''' cannot choose a byte order.
        ''' </summary>
        Public Function GetTextEncoding(ByVal ByteVal_Data() As Byte) As Encoding
            Dim Rtn_Encoding As Encoding = Nothing
            Try
                If ByteVal_Data Is Nothing = False Then
                    Dim Check_FindFlag As Boolean = False
                    Dim Int_Count As Integer = 0

                    ' BOM
                    For Int_Count = 0 To 4
                        Call setCodePagesEncodingProvider()
                        Dim Check_Encoding As Encoding = Nothing
                        ' Candidates are checked in this order: UTF-32 LE, UTF-32 BE, UTF-8,
                        ' UTF-16 LE, UTF-16 BE. UTF-32 LE comes before UTF-16 LE because FF FE 00
                        ' 00 starts with the UTF-16 LE mark FF FE. If the order were reversed,
                        ' UTF-32 LE data would be reported as UTF-16 LE.
                        Select Case Int_Count
                            Case 0
                                Check_Encoding = Encoding.GetEncoding(12000)
                            Case 1
                                Check_Encoding = Encoding.GetEncoding(12001)
                            Case 2
                                Check_Encoding = Encoding.GetEncoding(65001)
                            Case 3
                                Check_Encoding = Encoding.GetEncoding(1200)
                            Case 4
                                Check_Encoding = Encoding.GetEncoding(1201)
                            Case Else
                                Exit For
                        End Select
                        Dim Bom_Data() As Byte = Nothing
                        ' GetBOMCode fills Bom_Data with the mark bytes for the candidate and
                        ' returns their count, which is 2, 3 or 4 for these code pages.
                        Dim IntBom_Count As Integer = GetBOMCode(Check_Encoding, Bom_Data)
                        ' Data shorter than a mark cannot carry it; an empty array matches no
                        ' candidate and falls through to the later stages.
                        If ByteVal_Data.Length >= IntBom_Count Then
                            Dim BlnBomCheck_Flag As Boolean = True
                            For lngCount As Integer = 0 To IntBom_Count - 1
                                If ByteVal_Data(lngCount) <> Bom_Data(lngCount) Then
                                    BlnBomCheck_Flag = False
                                    Exit For
                                End If
                            Next
                            If BlnBomCheck_Flag = True Then
                                Check_FindFlag = True
                                Rtn_Encoding = Check_Encoding
                                Exit For
                            End If
                        End If
                    Next
                    If Check_FindFlag = False Then
                        ' ASCII
                        For Int_Count = 0 To ByteVal_Data.Length - 1
                            Dim BVal As Byte = ByteVal_Data(Int_Count)

                            Select Case BVal
                                ' A byte from 0 to 7, or 255, marks the data as not plain text,
                                ' and this sets the found flag even if no UTF-16 byte order is
                                ' chosen below. In that case the later stages are skipped and
                                ' Nothing is returned.
                                Case 0, 1, 2, 3, 4, 5, 6, 7, 255
                                    Check_FindFlag = True
                                    ' Bytes at the first or last index are never tested for a byte
                                    ' order, and scanning continues past them. With a one-byte
                                    ' array, Case 0 matches first.
                                    Select Case Int_Count
                                        Case 0
                                            ' 最初なら
                                        Case ByteVal_Data.Length - 1
                                            ' 最後なら
                                        Case Else
                                            ' Only a zero byte that follows a byte of 127 or less
                                            ' passes this test. A zero at an odd index means the
                                            ' low byte came first, which gives UTF-16 LE. For
                                            ' example, 65,0,66,0 has its first zero at index 1. A
                                            ' zero at an even index gives UTF-16 BE. For example,
                                            ' 0,65,0,66 skips index 0 and matches at index 2.
                                            If ByteVal_Data(Int_Count - 1) <= 127 AndAlso _
                                                ByteVal_Data(Int_Count) = 0 Then
                                                If Int_Count Mod 2 = 1 Then
                                                    ' 偶数にUTF16
                                                    Rtn_Encoding = System.Text.Encoding.Unicode
                                                    Exit For
                                                Else
                                                    Rtn_Encoding = Encoding.GetEncoding(1201)
                                                    Exit For
                                                End If
                                            End If
                                    End Select
                            End Select
                        Next
                    End If
                    If Check_FindFlag = False Then
                        ' JIS
                        For Int_Count = 0 To ByteVal_Data.Length - 2
                            ' Byte 27 starts every escape sequence tested below. The loop stops at
                            ' Length - 2 so that the byte after it is always in range.
                            If ByteVal_Data(Int_Count) = 27 Then
                                ' A byte of 128 or more right after byte 27 returns Encoding.ASCII
                                ' instead of iso-2022-jp.
                                If ByteVal_Data(Int_Count + 1) >= 128 Then
                                    Rtn_Encoding = Encoding.ASCII
                                    Check_FindFlag = True
                                    Exit For
                                ElseIf ByteVal_Data.Length - 2 > Int_Count Then
                                    ' The Length - 2 guard above keeps the third byte in range.
                                    ' Sequences 27,36,64 / 27,36,66 / 27,40,66 / 27,40,73 /
                                    ' 27,40,74 each select iso-2022-jp.
                                    Select Case ByteVal_Data(Int_Count + 1)
                                        Case 36
                                            Select Case ByteVal_Data(Int_Count + 2)
                                                Case 64
                                                    Rtn_Encoding = Encoding.GetEncoding("iso-2022-jp")
                                                    Check_FindFlag = True
                                                    Exit For
                                                Case 66
                                                    Rtn_Encoding = Encoding.GetEncoding("iso-2022-jp")
                                                    Check_FindFlag = True
                                                    Exit For
                                            End Select
                                        Case 40
                                            Select Case ByteVal_Data(Int_Count + 2)
                                                Case 66
                                                    Rtn_Encoding = Encoding.GetEncoding("iso-2022-jp")
                                                    Check_FindFlag = True
                                                    Exit For
                                                Case 73
                                                    Rtn_Encoding = Encoding.GetEncoding("iso-2022-jp")
                                                    Check_FindFlag = True
                                                    Exit For
                                                Case 74
                                                    Rtn_Encoding = Encoding.GetEncoding("iso-2022-jp")
                                                    Check_FindFlag = True
                                                    Exit For
                                            End Select
                                    End Select
                                End If
                                ' The four-byte form 27,36,40,68 is reached only when the
                                ' three-byte checks above did not exit, for example when the third
                                ' byte is 40.
                                If ByteVal_Data.Length - 3 > Int_Count AndAlso _
                                    ByteVal_Data(Int_Count + 1) = 36 AndAlso _
                                    ByteVal_Data(Int_Count + 2) = 40 AndAlso _
                                    ByteVal_Data(Int_Count + 3) = 68 Then
                                    Rtn_Encoding = Encoding.GetEncoding("iso-2022-jp")
                                    Check_FindFlag = True
                                    Exit For
                                End If
                                ' The six-byte form 27,38,64,27,36,66 is also accepted. The Length
                                ' - 5 guard keeps every index read in range.
                                If ByteVal_Data.Length - 5 > Int_Count AndAlso _
                                    ByteVal_Data(Int_Count + 1) = 38 AndAlso _
                                    ByteVal_Data(Int_Count + 2) = 64 AndAlso _
                                    ByteVal_Data(Int_Count + 3) = 27 AndAlso _
                                    ByteVal_Data(Int_Count + 4) = 36 AndAlso _
                                    ByteVal_Data(Int_Count + 5) = 66 Then
                                    Rtn_Encoding = Encoding.GetEncoding("iso-2022-jp")
                                    Check_FindFlag = True
                                    Exit For
                                End If
                            End If

                        Next
                    End If
                    ' Each of the three scans below adds the byte length of every lead/trail
                    ' pattern that fits its encoding, and the largest total wins. The loops end at
                    ' Length - 3, so a pattern can never start in the last two bytes, and data
                    ' shorter than three bytes scores zero everywhere and returns Nothing.
                    If Check_FindFlag = False Then
                        ' SHIFT_JIS / EUC_JP / UTF-8
                        Dim Int_ShiftJis As Integer = 0
                        Dim Int_EucJp As Integer = 0
                        Dim Int_Utf8 As Integer = 0
                        'Shift_JIS(CP932)
                        For Int_Count = 0 To ByteVal_Data.Length - 3
                            ' Lead byte 0x81-0x9F or 0xE0-0xFC followed by a trail byte 0x40-0x7E
                            ' or 0x80-0xFC scores 2.
                            If ((ByteVal_Data(Int_Count) >= &H81 AndAlso ByteVal_Data(Int_Count) <= 159) OrElse _
                                                  (ByteVal_Data(Int_Count) >= 224 AndAlso ByteVal_Data(Int_Count) <= 252)) Then
                                If ((ByteVal_Data(Int_Count + 1) >= 64 AndAlso ByteVal_Data(Int_Count + 1) <= 126) OrElse _
                                  (ByteVal_Data(Int_Count + 1) >= 128 AndAlso ByteVal_Data(Int_Count + 1) <= 252)) Then
                                    Int_ShiftJis += 2
                                    ' Changing the For variable inside the loop, plus the loop's
                                    ' own step, moves past the trail byte so that it cannot be
                                    ' counted as a new lead byte.
                                    Int_Count += 1
                                End If
                            End If
                        Next
                        'EUC-JP
                        For Int_Count = 0 To ByteVal_Data.Length - 3
                            ' Patterns scored here are 0x8E plus a byte from 0xA1-0xDF (2), 0x8F
                            ' plus two bytes from 0xA1-0xFE (3), and two bytes from 0xA1-0xFE (2).
                            ' Each match skips the bytes it used.
                            If (ByteVal_Data(Int_Count) = &H8E) Then
                                ' 半角カナ
                                If (ByteVal_Data(Int_Count + 1) >= 161 AndAlso ByteVal_Data(Int_Count + 1) <= 223) Then
                                    Int_EucJp += 2
                                    Int_Count += 1
                                End If
                            ElseIf (ByteVal_Data(Int_Count) = &H8F) Then
                                ' 外字の第１バイト
                                If (Int_Count < ByteVal_Data.Length - 2) Then
                                    ' 外字の第２バイト
                                    If (ByteVal_Data(Int_Count + 1) >= 161 AndAlso ByteVal_Data(Int_Count + 1) <= 254) Then
                                        ' 外字の第３バイト
                                        If (ByteVal_Data(Int_Count + 2) >= 161 AndAlso ByteVal_Data(Int_Count + 2) <= 254) Then
                                            Int_EucJp += 3
                                            Int_Count += 2
                                        End If
                                    End If
                                End If
                            ElseIf (ByteVal_Data(Int_Count) >= 161 AndAlso ByteVal_Data(Int_Count) <= 254) Then
                                ' 第１バイト
                                If (ByteVal_Data(Int_Count + 1) >= 161 AndAlso ByteVal_Data(Int_Count + 1) <= 254) Then
                                    ' 第２バイト
                                    Int_EucJp += 2
                                    Int_Count += 1
                                End If
                            End If
                        Next
                        'UTF-8
                        For Int_Count = 0 To ByteVal_Data.Length - 3
                            ' Patterns scored here are 0xC0-0xDF plus one byte from 0x80-0xBF (2)
                            ' and 0xE0-0xEF plus two bytes from 0x80-0xBF (3). Four-byte sequences
                            ' are not scored.
                            If ((ByteVal_Data(Int_Count) >= 192 AndAlso ByteVal_Data(Int_Count) <= 223)) Then
                                'UTF-8の2バイト文字らしき部分を発見
                                If ((ByteVal_Data(Int_Count + 1) >= 128 AndAlso ByteVal_Data(Int_Count + 1) <= 191)) Then
                                    'UTF-8である可能性が高い
                                    Int_Utf8 += 2
                                    Int_Count += 1
                                End If
                            ElseIf ((ByteVal_Data(Int_Count) >= 224 AndAlso ByteVal_Data(Int_Count) <= 239)) Then
                                'UTF-8の3バイト文字らしき部分を発見
                                If (Int_Count < ByteVal_Data.Length - 2 AndAlso (ByteVal_Data(Int_Count + 1) >= 128 AndAlso ByteVal_Data(Int_Count + 1) <= 191)) Then

                                    If ((ByteVal_Data(Int_Count + 2) >= 128 AndAlso ByteVal_Data(Int_Count + 2) <= 191)) Then
                                        'UTF-8である可能性が高い
                                        Int_Utf8 += 3
                                        Int_Count += 2
                                    End If

                                End If
                            End If
                        Next
                        ' The winner must beat both other scores strictly. Example for bytes E3 81
                        ' 82 0A: the Shift_JIS scan counts E3 81 as 2, the EUC-JP scan counts 0,
                        ' and the UTF-8 scan counts E3 81 82 as 3, so UTF-8 is returned. A tie at
                        ' the top returns Nothing.
                        If Int_EucJp > Int_ShiftJis AndAlso Int_EucJp > Int_Utf8 Then
                            Rtn_Encoding = System.Text.Encoding.GetEncoding("euc-jp")
                        ElseIf Int_ShiftJis > Int_EucJp AndAlso Int_ShiftJis > Int_Utf8 Then
                            Rtn_Encoding = System.Text.Encoding.GetEncoding("shift_jis")
                        ElseIf Int_Utf8 > Int_EucJp AndAlso Int_Utf8 > Int_ShiftJis Then
                            Rtn_Encoding = System.Text.Encoding.UTF8
                        End If
                    End If
                End If
            Catch ex As Exception
                ' Error
            End Try
            Return Rtn_Encoding
        End Function

        ''' <summary>
        ''' Chooses the separator in this order: the given newline string, then Environment.NewLine,
        ''' then CRLF. It encodes the chosen string with the given encoding, returns the bytes
        ''' through ByteRef_NewLine, and returns a one-element array with the bytes decoded back to
        ''' text, which is the form String.Split takes. Returns Nothing if any step throws, for
        ''' example when the encoding is Nothing.
        ''' </summary>
        Private Function GetNewLineCode(ByVal StrVal_NewLineCode As String, ByVal ClsVal_Encoding As Encoding, ByRef ByteRef_NewLine() As Byte) As String()
            Dim Str_CRLF() As String = Nothing
            Try
                If String.IsNullOrEmpty(StrVal_NewLineCode) = False Then
                    ByteRef_NewLine = ClsVal_Encoding.GetBytes(StrVal_NewLineCode)
                Else
                    If String.IsNullOrEmpty(System.Environment.NewLine) = False Then
                        ByteRef_NewLine = ClsVal_Encoding.GetBytes(System.Environment.NewLine)
                    Else
                        ByteRef_NewLine = ClsVal_Encoding.GetBytes(ControlChars.CrLf)
                    End If
                End If
                ReDim Str_CRLF(0)
                Str_CRLF(0) = ClsVal_Encoding.GetString(ByteRef_NewLine)
            Catch ex As Exception
            End Try
            Return Str_CRLF
        End Function


#End Region

#Region ""

#Region "CHECK BOM"

        ''' <summary>
        ''' Normalises a read buffer size. Any value of 4 or less becomes 4096, and an odd value is
        ''' raised by one. For example, 3 gives 4096, 7 gives 8 and 4096 stays 4096.
        ''' </summary>
        Private Function GetOneReadBuffSize(ByVal IntVal_OneReadBufferSize As Integer) As Integer
            Dim IntRtn_OneReadBufferSize As Integer = IntVal_OneReadBufferSize
            Try
                If IntRtn_OneReadBufferSize <= 4 Then
                    IntRtn_OneReadBufferSize = 4096
                End If
                If IntRtn_OneReadBufferSize Mod 2 = 1 Then
                    IntRtn_OneReadBufferSize += 1
                End If
            Catch ex As Exception
            End Try
            Return IntRtn_OneReadBufferSize
        End Function

        ''' <summary>
        ''' Reports whether the stream starts with the byte order mark of the given encoding, which
        ''' must be UTF-16 LE/BE, UTF-32 LE/BE or UTF-8. On a match it sets IntRef_BOMCount to the
        ''' mark length and returns True. Any other code page returns False with a null buffer.
        ''' </summary>
        Private Function IsBOM(ByRef Ref_FS As FileStream, ByVal ClsVal_Encoding As Encoding, ByRef IntRef_BOMCount As Integer, ByRef ByteRef_CheckBOM() As Byte) As Boolean
            Dim RtnBln_Bom As Boolean = False
            Try
                IntRef_BOMCount = 0
                ByteRef_CheckBOM = Nothing
                Select Case ClsVal_Encoding.CodePage
                    Case 1200, 1201
                        ReDim ByteRef_CheckBOM(0 To 1)
                    Case 12000, 12001
                        ReDim ByteRef_CheckBOM(0 To 3)
                    Case 65001
                        ReDim ByteRef_CheckBOM(0 To 2)
                    Case Else
                        Exit Try
                        ' BOM取得なし
                End Select
                ' Reads from the start whatever the current position is, then moves back to 0. The
                ' caller's stream is therefore always left at position 0 after a read, even when
                ' no mark is found.
                Ref_FS.Position = 0
                Dim LngRead_Count As Long = Ref_FS.Read(ByteRef_CheckBOM, 0, ByteRef_CheckBOM.Length)
                Ref_FS.Position = 0
                ' A file shorter than the mark for the encoding cannot contain it, so the result
                ' is False and the count is 0.
                If LngRead_Count <> ByteRef_CheckBOM.Length Then
                    Exit Try
                    ' BOMに必要なサイズのデータがない  ※ファイルが短いとこうなる
                End If
                Select Case ClsVal_Encoding.CodePage
                    Case 1200
                        If ByteRef_CheckBOM(0) <> &HFF OrElse ByteRef_CheckBOM(1) <> &HFE Then
                            Exit Try
                        End If
                        IntRef_BOMCount = 2
                        RtnBln_Bom = True
                    Case 1201
                        If ByteRef_CheckBOM(0) <> &HFE OrElse ByteRef_CheckBOM(1) <> &HFF Then
                            Exit Try
                        End If
                        IntRef_BOMCount = 2
                        RtnBln_Bom = True
                    Case 12000
                        If ByteRef_CheckBOM(0) <> &HFF OrElse ByteRef_CheckBOM(1) <> &HFE OrElse _
                            ByteRef_CheckBOM(2) <> 0 OrElse ByteRef_CheckBOM(3) <> 0 Then
                            Exit Try
                        End If
                        IntRef_BOMCount = 4
                        RtnBln_Bom = True
                    Case 12001
                        If ByteRef_CheckBOM(0) <> 0 OrElse ByteRef_CheckBOM(1) <> 0 OrElse _
                            ByteRef_CheckBOM(2) <> &HFE OrElse ByteRef_CheckBOM(3) <> &HFF Then
                            Exit Try
                        End If
                        IntRef_BOMCount = 4
                        RtnBln_Bom = True
                    Case 65001
                        If ByteRef_CheckBOM(0) <> &HEF OrElse ByteRef_CheckBOM(1) <> &HBB OrElse ByteRef_CheckBOM(2) <> &HBF Then
                            Exit Try
                        End If
                        IntRef_BOMCount = 3
                        RtnBln_Bom = True
                End Select
            Catch ex As Exception
                ' Error
            End Try
            Return RtnBln_Bom
        End Function

        ''' <summary>
        ''' Gives the byte order mark bytes for a code page and returns their count. Code pages
        ''' other than the five handled here return 0 with ByteRef_BOM set to Nothing.
        ''' </summary>
        Private Function GetBOMCode(ByVal ClsVal_Encoding As Encoding, ByRef ByteRef_BOM() As Byte) As Integer
            Dim IntRtn_BomCount As Integer = 0
            Try
                ByteRef_BOM = Nothing
                Select Case ClsVal_Encoding.CodePage
                    Case 1200
                        IntRtn_BomCount = 2
                        ReDim ByteRef_BOM(0 To IntRtn_BomCount - 1)
                        ByteRef_BOM(0) = &HFF
                        ByteRef_BOM(1) = &HFE
                    Case 1201
                        IntRtn_BomCount = 2
                        ReDim ByteRef_BOM(0 To IntRtn_BomCount - 1)
                        ByteRef_BOM(0) = &HFE
                        ByteRef_BOM(1) = &HFF
                    Case 12000
                        IntRtn_BomCount = 4
                        ReDim ByteRef_BOM(0 To IntRtn_BomCount - 1)
                        ByteRef_BOM(0) = &HFF
                        ByteRef_BOM(1) = &HFE
                        ByteRef_BOM(2) = 0
                        ByteRef_BOM(3) = 0
                    Case 12001
                        IntRtn_BomCount = 4
                        ReDim ByteRef_BOM(0 To IntRtn_BomCount - 1)
                        ByteRef_BOM(0) = 0
                        ByteRef_BOM(1) = 0
                        ByteRef_BOM(2) = &HFE
                        ByteRef_BOM(3) = &HFF
                    Case 65001
                        IntRtn_BomCount = 3
                        ReDim ByteRef_BOM(0 To IntRtn_BomCount - 1)
                        ByteRef_BOM(0) = &HEF
                        ByteRef_BOM(1) = &HBB
                        ByteRef_BOM(2) = &HBF
                    Case Else
                        ' BOM取得なし
                End Select
            Catch ex As Exception
            End Try

            Return IntRtn_BomCount
        End Function


#End Region


#End Region

    End Class

#End Region

#Region "□ CLASS XMLFILE"

    ''' <summary>
    ''' Loads and saves one object as an XML file through XmlSerializer for a given type. Each file
    ''' operation is retried after a pause when it throws, and the result is reported as True or
    ''' False.
    ''' </summary>
    Public Class CYRIBEXXmlFile
        Implements IDisposable

        ''' <summary>
        ''' Maximum number of attempts, counting the first one; a value of 1 or less allows a single
        ''' attempt.
        ''' </summary>
        Private IntCls_FileReadWriteRetryCount As Integer = 5
        ''' <summary>
        ''' Passed unchanged to Thread.Sleep between failed attempts.
        ''' </summary>
        Private IntCls_FileReadWriteRetryTime As Integer = 10                       ' Second

#Region "■ DISPOSE"

        ''' <summary>
        ''' Helper used to check that the file exists before reading and to create the target folder
        ''' before writing.
        ''' </summary>
        Private Cls_File As New CYRIBEXFile

        ''' <summary>
        ''' After Dispose, Cls_File is Nothing, so later reads and writes throw inside their Try
        ''' blocks and return False.
        ''' </summary>
        Public Overridable Sub Dispose() Implements System.IDisposable.Dispose
            Try
                If Cls_File Is Nothing = False Then
                    Cls_File.Dispose()
                    Cls_File = Nothing
                End If
            Catch ex As Exception
            End Try
        End Sub

#End Region

#Region ""

        ''' <summary>
        ''' Read at the time of each failure, so a change takes effect on the next retry decision.
        ''' </summary>
        Public Property RetryCount() As Integer
            Get
                Return IntCls_FileReadWriteRetryCount
            End Get
            Set(ByVal intVal_RetryCount As Integer)
                IntCls_FileReadWriteRetryCount = intVal_RetryCount
            End Set
        End Property

        Public Property RetryTime() As Integer
            Get
                Return IntCls_FileReadWriteRetryTime
            End Get
            Set(ByVal intVal_RetryTime As Integer)
                IntCls_FileReadWriteRetryTime = intVal_RetryTime
            End Set
        End Property

#End Region


#Region ""

        ''' <summary>
        ''' Deserialises the file into ClsRef_Info and returns True only when a non-empty file was
        ''' read without error. A missing file, an empty file, or failure on every attempt returns
        ''' False. An empty or missing file leaves ClsRef_Info unchanged, so callers should start
        ''' with a usable default.
        ''' </summary>
        Public Function ReadXmlFile(ByVal StrVal_FileName As String, _
                                    ByVal Val_Type As System.Type, _
                                    ByRef ClsRef_Info As Object) As Boolean

            Dim BlnRtn_ReadXml As Boolean = False
            Try
                ' A false result skips the retry loop entirely, so no file is opened.
                If Cls_File.IsFile(StrVal_FileName) = True Then
                    Dim Check_CatchExceptionRetry As Boolean = False
                    Dim Check_CatchException As Boolean = False
                    Dim IntException_Count As Integer = 0
                    ' With RetryCount 5, attempts run until the exception count reaches 5. The
                    ' fifth failure gives 5 < 5 as false and ends the loop, so there are at most
                    ' five attempts.
                    Do
                        Check_CatchExceptionRetry = False
                        Dim Ser As XmlSerializer = New XmlSerializer(Val_Type)
                        Try

                            Using Fs As FileStream = New FileStream(StrVal_FileName, FileMode.Open, FileAccess.Read)
                                ' A zero-length file is not passed to the serializer. No exception
                                ' is raised, the loop ends, and the result stays False.
                                If Fs.Length <> 0 Then
                                    ClsRef_Info = Ser.Deserialize(Fs)
                                    Check_CatchException = True
                                End If
                                Fs.Close()
                            End Using
                        Catch ex As Exception
                            IntException_Count += 1
                            If IntException_Count < IntCls_FileReadWriteRetryCount Then
                                Check_CatchExceptionRetry = True
                                Threading.Thread.Sleep(Me.IntCls_FileReadWriteRetryTime)
                            End If
                        End Try
                        Ser = Nothing
                    Loop While Check_CatchExceptionRetry = True

                    ' コレ受けてるクラスのコールのデフォルト値にしないとエラー
                    If Check_CatchException = True Then
                        ' Check_CatchException becomes True only after a successful Deserialize,
                        ' so its value decides the result.
                        BlnRtn_ReadXml = True
                    End If
                End If
            Catch ex As Exception
            End Try
            Return BlnRtn_ReadXml
        End Function

        ''' <summary>
        ''' Serialises ClsVal_Data as the given type to the file and returns True if one attempt
        ''' succeeds. It creates the folder first and retries under the same count and pause rules
        ''' as ReadXmlFile.
        ''' </summary>
        Public Function WriteXmlFile(ByVal StrVal_FileName As String, _
                                    ByVal Val_Type As System.Type, _
                                    ByVal ClsVal_Data As Object) As Boolean
            Dim BlnRtn_WriteXml As Boolean = False
            Try
                Cls_File.CreateFolderToFilePath(StrVal_FileName)
                Dim BlnCheck_Re As Boolean = False
                Dim IntCheck_ExceptionCount As Integer = 0
                Do
                    BlnCheck_Re = False

                    Dim Ser As System.Xml.Serialization.XmlSerializer = New XmlSerializer(Val_Type)

                    Try
                        ' FileMode.Create truncates an existing file or creates a new one, so each
                        ' retry rewrites the file from the start.
                        Using Fs As FileStream = New FileStream(StrVal_FileName, FileMode.Create)
                            Ser.Serialize(Fs, ClsVal_Data)
                            Fs.Close()
                        End Using
                        BlnRtn_WriteXml = True
                    Catch ex As Exception
                        BlnRtn_WriteXml = False
                        IntCheck_ExceptionCount += 1
                        ' The result was reset to False above, so running out of attempts returns
                        ' False.
                        If IntCheck_ExceptionCount < IntCls_FileReadWriteRetryCount Then
                            BlnCheck_Re = True
                            Threading.Thread.Sleep(Me.IntCls_FileReadWriteRetryTime)
                        End If
                    End Try
                    Ser = Nothing
                Loop While BlnCheck_Re = True
            Catch ex As Exception
            End Try
            Return BlnRtn_WriteXml
        End Function

#End Region

    End Class


#End Region

#Region "□ CLASS SHORTCUT"

    ''' <summary>
    ''' Reads properties of an existing shortcut and creates new shortcuts through the late-bound
    ''' WScript.Shell COM object. For shortcuts installed by Windows Installer, it asks msi.dll for
    ''' the path of the component behind the shortcut. The COM objects are kept in fields and
    ''' released in Dispose.
    ''' </summary>
    Public Class CYRIBEXShortCut
        Implements System.IDisposable

#Region "□ VISTA XP 2003 2012"

        ''' <summary>
        ''' Fills the product code, feature ID and component code for a shortcut file, and returns 0
        ''' on success.
        ''' </summary>
        <DllImport("msi.dll", EntryPoint:="MsiGetShortcutTarget", CharSet:=CharSet.Auto)> _
        Public Shared Function MsiGetShortcutTarget(ByVal targetFile As String, ByVal productCode As System.Text.StringBuilder, ByVal featureID As System.Text.StringBuilder, ByVal componentCode As System.Text.StringBuilder) As Integer
        End Function

        ''' <summary>
        ''' Writes the component's path into lpPathBuf and returns an install state as listed in
        ''' CYRIBEX_InstallStates. pcchBuf carries the buffer size in characters.
        ''' </summary>
        <DllImport("msi.dll", EntryPoint:="MsiGetComponentPath", CharSet:=CharSet.Auto)> _
        Public Shared Function MsiGetComponentPath(ByVal szProduct As String, ByVal szComponent As String, <Out()> ByVal lpPathBuf As System.Text.StringBuilder, ByRef pcchBuf As UInteger) As Integer
        End Function

        ''' <summary>
        ''' A product or component code as a braced GUID string is 38 characters, and the buffers
        ''' below add one for the terminating null.
        ''' </summary>
        Private Const IntCst_MaxFeatureLength As Integer = 38
        Private Const IntCst_MaxGuidLength As Integer = 38
        Private Const IntCst_MaxPathLength As Integer = 1024
        Private Enum CYRIBEX_InstallStates
            INSTALLSTATE_NOTUSED = -7                        '  component disabled
            INSTALLSTATE_BADCONFIG = -6                        '  configuration data corrupt
            INSTALLSTATE_INCOMPLETE = -5                        '  installation suspended or in progress
            INSTALLSTATE_SOURCEABSENT = -4                        '  run from source, source is unavailable
            INSTALLSTATE_MOREDATA = -3                        '  return buffer overflow
            INSTALLSTATE_INVALIDARG = -2                        '  invalid function argument
            INSTALLSTATE_UNKNOWN = -1                        '  unrecognized product or feature
            INSTALLSTATE_BROKEN = 0                        '  broken
            INSTALLSTATE_ADVERTISED = 1                        '  advertised feature
            INSTALLSTATE_ABSENT = 2                        '  component not installed
            INSTALLSTATE_LOCAL = 3                        '  installed on local drive
            INSTALLSTATE_SOURCE = 4                        '  run from source, CD or net
            INSTALLSTATE_DEFAULT = 5                        '  use default, local or source
        End Enum

#Region ""

        ''' <summary>
        ''' Fully releases a COM object, clears the caller's reference through ByRef, and optionally
        ''' forces a garbage collection. Non-COM objects are only set to Nothing.
        ''' </summary>
        Private Sub Dispose_Com(ByRef ObjRef_Obj As Object, ByVal BlnVal_GC_Run As Boolean)
            Try
                If ObjRef_Obj Is Nothing = False Then
                    If System.Runtime.InteropServices.Marshal.IsComObject(ObjRef_Obj) Then
                        System.Runtime.InteropServices.Marshal.FinalReleaseComObject(ObjRef_Obj)
                    End If
                    ObjRef_Obj = Nothing
                    If BlnVal_GC_Run = True Then
                        System.GC.Collect()
                    End If
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Releases the shell, the link and the last created shortcut in turn. Each call passes
        ''' True, so up to three collections are forced.
        ''' </summary>
        Public Overridable Sub Dispose() Implements System.IDisposable.Dispose
            Try
                Me.Dispose_Com(ObjCls_Shell, True)
                Me.Dispose_Com(ObjCls_Link, True)
                Me.Dispose_Com(ObjCls_ShortCut, True)
            Catch ex As Exception
            End Try
        End Sub

#End Region

#Region ""

        Private StrCls_File As String = Nothing

        ''' <summary>
        ''' Setting an existing file path creates a new shell and loads the shortcut from that file.
        ''' Setting a path that does not exist stores Nothing, and the shell and link objects from
        ''' any earlier assignment stay in place.
        ''' </summary>
        Public Property File() As String
            Get
                Return StrCls_File
            End Get
            Set(ByVal StrVal_File As String)
                StrCls_File = StrVal_File
                If System.IO.File.Exists(StrCls_File) = True Then
                    ObjCls_Shell = CreateObject("Wscript.Shell")
                    ObjCls_Link = ObjCls_Shell.CreateShortcut(StrCls_File)
                Else
                    StrCls_File = Nothing
                End If
            End Set
        End Property

#End Region

#Region ""

        ''' <summary>
        ''' Created by the File setter, or by CreateShortCut for the shell; both are released in
        ''' Dispose.
        ''' </summary>
        Private ObjCls_Shell As Object = Nothing
        Private ObjCls_Link As Object = Nothing

#End Region

#Region ""

        ''' <summary>
        ''' Returns the string form of the shell object, not anything read from the shortcut file,
        ''' or Nothing before a shell exists.
        ''' </summary>
        Public ReadOnly Property Name() As String
            Get
                Dim StrRtn_Name As String = Nothing
                Try
                    If ObjCls_Shell Is Nothing = False Then
                        StrRtn_Name = ObjCls_Shell.ToString
                    End If
                Catch ex As Exception
                End Try
                Return StrRtn_Name
            End Get
        End Property

        ''' <summary>
        ''' Returns the shortcut's TargetPath as stored in the file, or Nothing if no file has been
        ''' loaded.
        ''' </summary>
        Public ReadOnly Property FullPath() As String
            Get
                Dim StrRtn_Path As String = Nothing
                Try
                    If ObjCls_Link Is Nothing = False Then
                        StrRtn_Path = ObjCls_Link.TargetPath
                    End If
                Catch ex As Exception
                End Try
                Return StrRtn_Path
            End Get
        End Property

        ''' <summary>
        ''' Starts from the stored TargetPath and replaces it with the component path from msi.dll
        ''' only when the shortcut resolves to a Windows Installer component. Any failure in that
        ''' lookup keeps the stored TargetPath.
        ''' </summary>
        Public ReadOnly Property TargetFullPath() As String
            Get
                Dim StrRtn_Path As String = Nothing
                Try
                    If ObjCls_Link Is Nothing = False Then
                        StrRtn_Path = ObjCls_Link.TargetPath
                        Try
                            ' The three buffers share one capacity constant, 38 plus one for the
                            ' terminating null.
                            Dim ProductCode As System.Text.StringBuilder = New System.Text.StringBuilder(IntCst_MaxFeatureLength + 1)
                            Dim FeatureID As System.Text.StringBuilder = New System.Text.StringBuilder(IntCst_MaxFeatureLength + 1)
                            Dim Component As System.Text.StringBuilder = New System.Text.StringBuilder(IntCst_MaxFeatureLength + 1)

                            ' Determine the product, component and feature for the shortcut.

                            If MsiGetShortcutTarget(StrCls_File, ProductCode, FeatureID, Component) = 0 Then
                                ' (0 = ERROR_SUCCESS)

                                ' Determine the location of the component.

                                Dim size As UInteger = IntCst_MaxPathLength + 1
                                ' size is passed ByRef and holds the buffer capacity for
                                ' MsiGetComponentPath.
                                Dim PathBuffer As Text.StringBuilder = New Text.StringBuilder(CInt(size))

                                Dim res As Integer = MsiGetComponentPath(ProductCode.ToString, Component.ToString, PathBuffer, size)
                                ' Only install states 3 and above, which are local, source and
                                ' default, give a usable path. For example, a result of 1
                                ' (advertised) or -1 (unknown) keeps the stored TargetPath.
                                If CYRIBEX_InstallStates.INSTALLSTATE_LOCAL <= res Then
                                    StrRtn_Path = PathBuffer.ToString()
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                Catch ex As Exception
                End Try
                Return StrRtn_Path
            End Get
        End Property

        ''' <summary>
        ''' Returns the shortcut's IconLocation string exactly as stored in the file.
        ''' </summary>
        Public ReadOnly Property IconLocation() As String
            Get
                Dim StrRtn_Icon As String = Nothing
                Try
                    If ObjCls_Link Is Nothing = False Then
                        StrRtn_Icon = ObjCls_Link.IconLocation
                    End If
                Catch ex As Exception
                End Try
                Return StrRtn_Icon
            End Get
        End Property

#End Region

#Region ""

        ''' <summary>
        ''' Holds the shortcut created by CreateShortCut. Only the most recent one is released by
        ''' Dispose.
        ''' </summary>
        Private ObjCls_ShortCut As Object = Nothing
#End Region

#Region ""

        ''' <summary>
        ''' Creates a shortcut file at StrVal_Path with the given target and description, and
        ''' returns True once Save completes. Any COM error returns False.
        ''' </summary>
        Public Function CreateShortCut(ByVal StrVal_Path As String, _
                                       Optional ByVal StrVal_TargetPath As String = "", _
                                       Optional ByVal StrVal_Description As String = "") As Boolean
            Dim RtnBln_Create As Boolean = False
            Try
                ' Reuses the shell from an earlier File assignment or an earlier call; otherwise a
                ' new one is created.
                If ObjCls_Shell Is Nothing Then
                    ObjCls_Shell = CreateObject("Wscript.Shell")
                End If
                ' Replacing the previous shortcut object only drops this reference.
                ' Marshal.FinalReleaseComObject is called on it only through Dispose, and only
                ' while it is still the current object.
                If ObjCls_ShortCut Is Nothing = False Then
                    ObjCls_ShortCut = Nothing
                End If
                ' CreateShortcut works only in memory; nothing is written to disk until save runs.
                ObjCls_ShortCut = ObjCls_Shell.createShortcut(StrVal_Path)
                ObjCls_ShortCut.Description = StrVal_Description
                ObjCls_ShortCut.TargetPath = StrVal_TargetPath
                ObjCls_ShortCut.save()

                RtnBln_Create = True
            Catch ex As Exception
            End Try
            Return RtnBln_Create
        End Function


#End Region

#End Region

    End Class

#End Region

#End Region

End Class
