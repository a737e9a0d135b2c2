' Builds and narrows the list of files for a difference copy between source and destination
' folders, and checks the output folder settings before copying. CheckSoruceDestinationList
' collapses duplicate source names, merges the source and destination lists into Cls_SDFileList,
' sorts it, and filters it with the four BlnCls_ flags set from the compare style.
' ComparerAndGetCopyList then walks neighbouring entries that share SortName2 and calls
' DifferenceComparer to pick the side to keep. It drops equal pairs and lone files that
' IsCopyOkFile rejects, so it needs the list built by the first method. Progress goes through
' IntCls_ProgressMsgCount, shared by the two later methods, and Option Strict Off lets Object
' results such as Clone() be assigned to String.
Option Strict Off
Option Explicit On

Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    '-------------------------------------------------------------------------------
    '   機能            : コピー元・コピー先一覧を元に両方一致するデータを省く
    '   返り値          : 成功[true] / 失敗 [false]
    '   機能説明        :
    '   備考            :
    '-------------------------------------------------------------------------------
    Private Function CheckSoruceDestinationList() As Boolean
        ' Works in three passes over shared lists and reports progress only through IsStop checks.
        ' IntLoopCnt has no initializer, so it starts at 0, which the first pass relies on; the
        ' later passes set it again.
        Dim IntLoopCnt As Integer

        ' The False result survives only when an exception reaches the empty Catch. Stopping
        ' through IsStop still returns True, with the lists only partly processed.
        CheckSoruceDestinationList = False

        Try
            Dim TmpCnt As Integer

            ' コピー元・先一覧チェック処理
            If Cls_SourceFileList.Count > 0 Then
                ' 一覧要素数処理
                TmpCnt = Cls_SourceFileList.Count - 1

                ' 一覧の差分元でないものは削除する
                Do While IsStop() = False
                    ' TmpCnt holds the last valid index of Cls_SourceFileList and drops with each
                    ' removal, so the pass ends once no neighbour pair is left. Example with
                    ' SortName2 values a,a,b: indexes 0 and 1 match, index 0 is removed and TmpCnt
                    ' goes 2→1. Then a and b differ, so IntLoopCnt becomes 1, and 1+1>1 exits,
                    ' leaving a,b.
                    If IntLoopCnt + 1 > TmpCnt Then
                        Exit Do
                    End If

                    Dim Cls_NSD_FFTmp1 As CYRIBEX_FileFolder_Item = CType(CType(Cls_SourceFileList.Item(IntLoopCnt), CYRIBEXSort.Item_StringSort).Data, Form1.CYRIBEX_FileFolder_Item)
                    Dim Cls_NSD_FFTmp2 As CYRIBEX_FileFolder_Item = CType(CType(Cls_SourceFileList.Item(IntLoopCnt + 1), CYRIBEXSort.Item_StringSort).Data, Form1.CYRIBEX_FileFolder_Item)
                    If Cls_NSD_FFTmp1.SortName2 = Cls_NSD_FFTmp2.SortName2 Then
                        ' The earlier entry is removed without advancing, so the survivor is
                        ' compared with its new neighbour. A run of three or more equal names
                        ' therefore shrinks to its last entry.
                        Cls_SourceFileList.RemoveAt(IntLoopCnt)
                        TmpCnt -= 1
                    Else
                        IntLoopCnt += 1
                    End If
                Loop
            End If

            'ファイル一覧を変数に入れる
            If Cls_SDFileList Is Nothing Then
                ' Cls_SDFileList is created on first use and cleared on every call, so entries
                ' from an earlier run never remain.
                Cls_SDFileList = New ArrayList
            End If
            Cls_SDFileList.Clear()
            If Cls_SourceFileList.Count > 0 Then
                For IntLoopCnt = 0 To Cls_SourceFileList.Count - 1
                    If IsStop() = True Then
                        Exit For
                    End If
                    ' Source entries are added first and destination entries after them. Only the
                    ' sort below brings entries with the same name next to each other for the pair
                    ' checks.
                    Cls_SDFileList.Add(Cls_SourceFileList.Item(IntLoopCnt))
                Next
            End If
            If Cls_DestinationFileList.Count > 0 Then
                For IntLoopCnt = 0 To Cls_DestinationFileList.Count - 1 Step 1
                    If IsStop() = True Then
                        Exit For
                    End If
                    Cls_SDFileList.Add(Cls_DestinationFileList.Item(IntLoopCnt))
                Next
            End If
            If Cls_SDFileList.Count > 0 Then
                ' An empty list is not sorted. The Using block disposes the sorter as soon as
                ' ShellSort_ItemStringSort returns.
                Using CYRIBEXArrayListDataSort As CYRIBEXSort.CYRIBEXArrayListDataSort = New CYRIBEXSort.CYRIBEXArrayListDataSort
                    CYRIBEXArrayListDataSort.List = Cls_SDFileList
                    CYRIBEXArrayListDataSort.ShellSort_ItemStringSort()
                End Using
            End If

            ' 差分設定チェック処理
            BlnCls_AllCheck = False
            ' The flags are reset on each call so an earlier compare style cannot carry over. In
            ' the third pass BothCheck keeps matched source/destination pairs, SourceOnlyCheck
            ' keeps source entries without a partner, and DestinationOnlyCheck keeps destination
            ' entries without one. A flag left False means that category is removed.
            BlnCls_BothCheck = False
            BlnCls_SourceOnlyCheck = False
            BlnCls_DestinationOnlyCheck = False
            ' The two combined styles each set two flags. STYLE_DIFFER with any Int_CompareStyle2
            ' other than the two listed sets none, so the third pass then removes every category.
            Select Case Mdl_Main.ClsPub_PgInfo.Cls_DIFF.Int_CompareStyle
                Case Cls_Main.CYRIBEX_DIFFERENCE_COMPARE_STYLE.STYLE_DIFFER
                    Select Case Mdl_Main.ClsPub_PgInfo.Cls_DIFF.Int_CompareStyle2
                        Case Cls_Main.CYRIBEX_DIFFERENCE_COMPARE_STYLE2.STYLE_DIFFER_AL_LFILE   ' 全てを差分元[true]
                            ' With ALL_FILE the function returns True at once and skips the third
                            ' pass. Every merged and sorted entry from both lists therefore stays
                            ' in Cls_SDFileList.
                            BlnCls_AllCheck = True
                            CheckSoruceDestinationList = True
                            Exit Function
                        Case Cls_Main.CYRIBEX_DIFFERENCE_COMPARE_STYLE2.STYLE_DIFFER_BOTH_FILE  ' 両方を差分元[true]
                            BlnCls_BothCheck = True
                    End Select
                Case Cls_Main.CYRIBEX_DIFFERENCE_COMPARE_STYLE.STYLE_SOURCE_FOUND_ONLY          ' コピー元のみ
                    BlnCls_SourceOnlyCheck = True
                Case Cls_Main.CYRIBEX_DIFFERENCE_COMPARE_STYLE.STYLE_DESTINATION_FOUND_ONLY     ' コピー先のみ
                    BlnCls_DestinationOnlyCheck = True
                Case Cls_Main.CYRIBEX_DIFFERENCE_COMPARE_STYLE.STYLE_SOURCE_FOUND_AND_BOTH      ' コピー元と両方
                    BlnCls_BothCheck = True
                    BlnCls_SourceOnlyCheck = True
                Case Cls_Main.CYRIBEX_DIFFERENCE_COMPARE_STYLE.STYLE_DESTINATION_FOUND_AND_BOTH ' コピー先と両方
                    BlnCls_BothCheck = True
                    BlnCls_DestinationOnlyCheck = True
            End Select

            ' コピー元・先一覧チェック処理
            IntLoopCnt = 0
            ' The third pass pairs the entry at IntLoopCnt with the next one. IntTmp then sets the
            ' step: 0 after a removal, because the following entry has moved into the current
            ' index; 1 to keep a single entry; 2 to keep a matched pair.
            TmpCnt = 0
            If Cls_SDFileList.Count > 0 Then
                '一覧の差分元でないものは削除する
                TmpCnt = Cls_SDFileList.Count - 1
                Do While IsStop() = False
                    Dim Cls_NSD_FFTmp1      As CYRIBEX_FileFolder_Item = Nothing
                    Dim Cls_Item_NSDTmp1    As CYRIBEXSort.Item_StringSort = Nothing
                    Dim Cls_NSD_FFTmp2      As CYRIBEX_FileFolder_Item = Nothing
                    ' Reached when the entry at IntLoopCnt has no following neighbour, or when the
                    ' index has already moved past the end.
                    If IntLoopCnt + 1 > TmpCnt Then
                        ' A last pair, kept (IntLoopCnt steps by 2) or removed, leaves no entry.
                        If IntLoopCnt > TmpCnt Then
                            Exit Do
                        End If
                        Cls_NSD_FFTmp1 = CType(CType(Cls_SDFileList.Item(IntLoopCnt), CYRIBEXSort.Item_StringSort).Data, Form1.CYRIBEX_FileFolder_Item)
                        ' A final entry with the same SortName2 as the entry before it is kept
                        ' without the style check, because the loop has already judged that name.
                        If IntLoopCnt - 1 >= 0 Then
                            Cls_Item_NSDTmp1 = CType(Cls_SDFileList.Item(IntLoopCnt - 1), CYRIBEXSort.Item_StringSort)
                            Cls_NSD_FFTmp2 = CType(Cls_Item_NSDTmp1.Data, Form1.CYRIBEX_FileFolder_Item)
                        End If
                        Dim BlnTmp1 As Boolean = True
                        If Not Cls_Item_NSDTmp1 Is Nothing Then
                            If Cls_NSD_FFTmp1.SortName2 = Cls_NSD_FFTmp2.SortName2 Then
                                BlnTmp1 = False
                            End If
                        End If
                        If BlnTmp1 = True Then
                            ' A lone final entry follows the same rules as the loop. Under
                            ' STYLE_DIFFER with BOTH_FILE it has no partner and is removed. The
                            ' source-only and source-and-both styles remove it only if it is a
                            ' destination entry, and the two destination styles only if it is a
                            ' source entry.
                            Select Case Mdl_Main.ClsPub_PgInfo.Cls_DIFF.Int_CompareStyle
                                Case Cls_Main.CYRIBEX_DIFFERENCE_COMPARE_STYLE.STYLE_DIFFER
                                    Select Case Mdl_Main.ClsPub_PgInfo.Cls_DIFF.Int_CompareStyle2
                                        Case Cls_Main.CYRIBEX_DIFFERENCE_COMPARE_STYLE2.STYLE_DIFFER_AL_LFILE   ' 全てを差分元[true]
                                        Case Cls_Main.CYRIBEX_DIFFERENCE_COMPARE_STYLE2.STYLE_DIFFER_BOTH_FILE  ' 両方を差分元[true]
                                            Cls_SDFileList.RemoveAt(IntLoopCnt)
                                    End Select
                                Case Cls_Main.CYRIBEX_DIFFERENCE_COMPARE_STYLE.STYLE_SOURCE_FOUND_ONLY          ' コピー元のみ
                                    Select Case Cls_NSD_FFTmp1.Int_SourceStyle
                                        Case CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE       ' コピー元
                                        Case CYRIBEX_PG_SOURCE_STYLE.STYLE_DESTINATION  ' コピー先
                                            Cls_SDFileList.RemoveAt(IntLoopCnt)
                                    End Select
                                Case Cls_Main.CYRIBEX_DIFFERENCE_COMPARE_STYLE.STYLE_DESTINATION_FOUND_ONLY     ' コピー先のみ
                                    Select Case Cls_NSD_FFTmp1.Int_SourceStyle
                                        Case CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE       ' コピー元
                                            Cls_SDFileList.RemoveAt(IntLoopCnt)
                                        Case CYRIBEX_PG_SOURCE_STYLE.STYLE_DESTINATION  ' コピー先
                                    End Select
                                Case Cls_Main.CYRIBEX_DIFFERENCE_COMPARE_STYLE.STYLE_SOURCE_FOUND_AND_BOTH      ' コピー元と両方
                                    Select Case Cls_NSD_FFTmp1.Int_SourceStyle
                                        Case CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE       ' コピー元
                                        Case CYRIBEX_PG_SOURCE_STYLE.STYLE_DESTINATION  ' コピー先
                                            Cls_SDFileList.RemoveAt(IntLoopCnt)
                                    End Select
                                Case Cls_Main.CYRIBEX_DIFFERENCE_COMPARE_STYLE.STYLE_DESTINATION_FOUND_AND_BOTH ' コピー先と両方
                                    Select Case Cls_NSD_FFTmp1.Int_SourceStyle
                                        Case CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE       ' コピー元
                                            Cls_SDFileList.RemoveAt(IntLoopCnt)
                                        Case CYRIBEX_PG_SOURCE_STYLE.STYLE_DESTINATION  ' コピー先
                                    End Select
                            End Select
                        End If
                        ' The tail is always the last step, so the pass ends here whether or not
                        ' the final entry was removed.
                        Exit Do
                    End If

                    ' Here IntLoopCnt + 1 is still within TmpCnt, so both neighbours exist and can
                    ' be read without range checks.
                    Cls_NSD_FFTmp1 = CType(CType(Cls_SDFileList.Item(IntLoopCnt), CYRIBEXSort.Item_StringSort).Data, Form1.CYRIBEX_FileFolder_Item)
                    Cls_Item_NSDTmp1 = CType(Cls_SDFileList.Item(IntLoopCnt + 1), CYRIBEXSort.Item_StringSort)
                    Cls_NSD_FFTmp2 = CType(Cls_Item_NSDTmp1.Data, Form1.CYRIBEX_FileFolder_Item)

                    Dim IntTmp As Integer = 0
                    Select Case Cls_NSD_FFTmp1.Int_SourceStyle
                        Case CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE       ' コピー元

                            ' コピー元・先の順に並んでいる前提なのでファイルが同じフォルダパスならソート名２は同じになる
                            ' ソート名２が同じでない場合は同じフォルダ内のデータでない
                            Select Case Cls_NSD_FFTmp2.Int_SourceStyle
                                ' Two neighbouring source entries are judged without comparing
                                ' SortName2. The first is removed unless source-only entries are
                                ' kept, and in that case only one step is taken so the second
                                ' entry is checked next against its own neighbour.
                                Case CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE       ' コピー元
                                    ' 同じファイルが複数コピー元にあると両方のコピー元を比較するのでチェックする
                                    If BlnCls_SourceOnlyCheck = False Then  ' コピー元のみを拾う
                                        Cls_SDFileList.RemoveAt(IntLoopCnt)
                                        TmpCnt -= 1
                                    Else
                                        ' 人の作業なので複数のコピー元にある同じファイルは現バージョンでは隣り合っているので次のファイルをスキップする
                                        IntTmp = 1
                                    End If
                                Case CYRIBEX_PG_SOURCE_STYLE.STYLE_DESTINATION  ' コピー先
                                    ' 前のコピー元と後のコピー先がソート名２が同じならコピー元をそこそのコピー先を差分元にする
                                    If Cls_NSD_FFTmp1.SortName2 = Cls_NSD_FFTmp2.SortName2 Then
                                        If BlnCls_BothCheck = False Then        ' 両方を拾う
                                            ' 人の作業なので１つのコピー元が２つのコピー先にあることは現状は有り得ない
                                            Cls_SDFileList.RemoveAt(IntLoopCnt + 1)
                                            Cls_SDFileList.RemoveAt(IntLoopCnt)
                                            TmpCnt -= 2
                                        Else
                                            ' 人の作業なので１つのコピー元が２つのコピー先にあることは現状は有り得ない
                                            IntTmp = 2
                                        End If
                                    Else
                                        If BlnCls_SourceOnlyCheck = False Then  ' コピー元のみを拾う
                                            Cls_SDFileList.RemoveAt(IntLoopCnt)
                                            TmpCnt -= 1
                                        Else
                                            IntTmp = 1
                                        End If
                                    End If
                            End Select
                        ' This branch mirrors the source-first case, using DestinationOnlyCheck
                        ' where that case uses SourceOnlyCheck.
                        Case CYRIBEX_PG_SOURCE_STYLE.STYLE_DESTINATION  ' コピー先

                            Select Case Cls_NSD_FFTmp2.Int_SourceStyle
                                Case CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE       ' コピー元
                                    ' 前のコピー先と後のコピー元がソート名２が同じならコピー先をそこそのコピー元を差分元にする
                                    If Cls_NSD_FFTmp1.SortName2 = Cls_NSD_FFTmp2.SortName2 Then
                                        If BlnCls_BothCheck = False Then        ' 両方を拾う場合
                                            Cls_SDFileList.RemoveAt(IntLoopCnt + 1)
                                            Cls_SDFileList.RemoveAt(IntLoopCnt)
                                            TmpCnt -= 2
                                        Else
                                            IntTmp = 2
                                        End If
                                    Else    ' ソート名２が違う場合はコピー先でコピー元を拾わない場合の処理
                                        ' フルパスがコピー先への同じ人の作業なので１つのコピー先が２つのコピー元にあるはずなので
                                        If BlnCls_DestinationOnlyCheck = False Then        ' コピー先のみを拾う
                                            Cls_SDFileList.RemoveAt(IntLoopCnt)
                                            TmpCnt -= 1
                                        Else
                                            IntTmp = 1
                                        End If
                                    End If
                                Case CYRIBEX_PG_SOURCE_STYLE.STYLE_DESTINATION  ' コピー先
                                    ' コピー先は１つのソート名２にコピー元先２つがあるはずない
                                    ' 人の作業なので１つのコピー先が２つのコピー先にあることは現状は有り得ない
                                    If BlnCls_DestinationOnlyCheck = False Then    ' コピー先のみを拾う場合
                                        Cls_SDFileList.RemoveAt(IntLoopCnt)
                                        TmpCnt -= 1
                                    Else
                                        IntTmp = 1
                                    End If
                            End Select
                    End Select
                    ' With IntTmp at 0 the same index is read again, now holding the entry that
                    ' followed the removed one or ones.
                    IntLoopCnt += IntTmp
                Loop
            End If

            CheckSoruceDestinationList = True

        Catch ex As Exception

        End Try

    End Function

    '-------------------------------------------------------------------------------
    '   機能            : 比較して差分元を取得
    '   返り値          : 成功[true] / 失敗 [false]
    '   機能説明        :
    '   備考            :
    '-------------------------------------------------------------------------------
    Private Function ComparerAndGetCopyList() As Boolean
        ' Decides for each name in Cls_SDFileList which copy to keep. A compared pair leaves one
        ' entry or none, and an unmatched entry stays only if IsCopyOkFile accepts it. It returns
        ' True when the walk ends or is stopped. It returns False only through the empty Catch,
        ' which also covers Cls_SDFileList being Nothing.
        ComparerAndGetCopyList = False

        Try
            Dim IntLoopCnt As Integer = 0
            Dim TmpCnt As Integer = 0

            Dim ForLoopCnt As Integer = 0

            ' The progress counter starts from zero here. Each loop pass adds one, and
            ' DifferenceComparer adds one more for each binary comparison.
            IntCls_ProgressMsgCount = 0

            ' コピー元・先一覧チェック処理
            If Cls_SDFileList.Count > 0 Then
                '一覧の差分を取得する
                TmpCnt = Cls_SDFileList.Count - 1
                Do
                    ForLoopCnt += 1
                    ' ForLoopCnt is only a display counter. It wraps to 0 on reaching
                    ' Integer.MaxValue so the next += 1 cannot overflow.
                    If ForLoopCnt >= Integer.MaxValue Then
                        ForLoopCnt = 0
                    End If
                    SetFormMsg(ForLoopCnt.ToString(), CYRIBEX_PG_FromMsg_Style.FileCount)

                    IntCls_ProgressMsgCount += 1
                    Cls_FromMsg.ProgressCount = IntCls_ProgressMsgCount

                    ' The stop check follows the progress update, so the count shown includes the
                    ' pass that stops.
                    If IsStop() = True Then
                        Exit Do
                    End If

                    Dim Cls_NSD_FFTmp1      As CYRIBEX_FileFolder_Item = Nothing
                    Dim Cls_Item_NSDTmp1    As CYRIBEXSort.Item_StringSort = Nothing
                    Dim Cls_NSD_FFTmp2      As CYRIBEX_FileFolder_Item = Nothing

                    ' The loop counts on TmpCnt matching Count - 1 after each removal. Once no
                    ' following entry exists, the last entry is handled here and the loop ends.
                    If IntLoopCnt + 1 > TmpCnt Then
                        If Cls_SDFileList.Count = 0 Then
                            Exit Do
                        End If

                        ' After a pair near the end is removed together, IntLoopCnt can point past
                        ' the list. Example: Count 3, TmpCnt 2 and IntLoopCnt 1 with that pair
                        ' removed give Count 1 and TmpCnt 0 while IntLoopCnt stays 1. It is
                        ' clamped to 0, so the remaining entry is checked here even if it was
                        ' already visited.
                        If IntLoopCnt > Cls_SDFileList.Count - 1 Then
                            IntLoopCnt = Cls_SDFileList.Count - 1
                        End If
                        Cls_NSD_FFTmp1 = CType(CType(Cls_SDFileList.Item(IntLoopCnt), CYRIBEXSort.Item_StringSort).Data, Form1.CYRIBEX_FileFolder_Item)
                        If IntLoopCnt - 1 >= 0 Then
                            Cls_Item_NSDTmp1 = CType(Cls_SDFileList.Item(IntLoopCnt - 1), CYRIBEXSort.Item_StringSort)
                            Cls_NSD_FFTmp2 = CType(Cls_Item_NSDTmp1.Data, Form1.CYRIBEX_FileFolder_Item)
                        End If
                        Dim BlnTmp1 As Boolean = True
                        If Not Cls_Item_NSDTmp1 Is Nothing Then
                            ' An entry whose predecessor has the same SortName2 is kept as it is.
                            ' Any other final entry is removed when IsCopyOkFile rejects its
                            ' FullPath.
                            If Cls_NSD_FFTmp1.SortName2 = Cls_NSD_FFTmp2.SortName2 Then
                                BlnTmp1 = False
                            End If
                        End If

                        If BlnTmp1 = True Then
                            If IsCopyOkFile(Cls_NSD_FFTmp1.FullPath) = False Then
                                Cls_SDFileList.RemoveAt(IntLoopCnt)
                            End If
                        End If
                        Exit Do
                    End If

                    Cls_NSD_FFTmp1 = CType(CType(Cls_SDFileList.Item(IntLoopCnt), CYRIBEXSort.Item_StringSort).Data, Form1.CYRIBEX_FileFolder_Item)
                    Cls_Item_NSDTmp1 = CType(Cls_SDFileList.Item(IntLoopCnt + 1), CYRIBEXSort.Item_StringSort)
                    Cls_NSD_FFTmp2 = CType(Cls_Item_NSDTmp1.Data, Form1.CYRIBEX_FileFolder_Item)

                    ' コピー元・先の順に並んでいる前提なのでファイルが同じフォルダパスならソート名２は同じになる
                    ' ソート名２が同じでない場合は同じフォルダ内のデータでない
                    If Cls_NSD_FFTmp1.SortName2 = Cls_NSD_FFTmp2.SortName2 Then
                        ' Each entry of a matched pair stores the other's FullPath as its
                        ' DestinationPath, so the entry that survives holds the path of its
                        ' counterpart.
                        Cls_NSD_FFTmp1.DestinationPath = Cls_NSD_FFTmp2.FullPath.Clone()
                        Cls_NSD_FFTmp2.DestinationPath = Cls_NSD_FFTmp1.FullPath.Clone()

                        Dim BlnEqualFile As Boolean = False
                        ' The result names the side to keep: the entry with that Int_SourceStyle
                        ' stays and the other is removed. TmpCnt drops by one and IntLoopCnt steps
                        ' past the survivor. Any other result removes both, including
                        ' STYLE_UNKNOWN for equal files, for a pair IsCopyOkFile rejects on both
                        ' sides, or after an exception inside DifferenceComparer.
                        Select Case DifferenceComparer(Cls_NSD_FFTmp1, Cls_NSD_FFTmp2, BlnEqualFile)
                            Case CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE            ' コピー元
                                ' Example: S:x at 0 and D:x at 1 with result STYLE_SOURCE remove
                                ' index 1. S:x stays at 0, IntLoopCnt becomes 1, and the next pair
                                ' starts with what was index 2.
                                If Cls_NSD_FFTmp1.Int_SourceStyle = CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE Then
                                    Cls_SDFileList.RemoveAt(IntLoopCnt + 1)
                                Else
                                    Cls_SDFileList.RemoveAt(IntLoopCnt)
                                End If
                                TmpCnt -= 1
                                IntLoopCnt += 1
                            Case CYRIBEX_PG_SOURCE_STYLE.STYLE_DESTINATION       ' コピー先
                                If Cls_NSD_FFTmp2.Int_SourceStyle = CYRIBEX_PG_SOURCE_STYLE.STYLE_DESTINATION Then
                                    Cls_SDFileList.RemoveAt(IntLoopCnt)
                                Else
                                    Cls_SDFileList.RemoveAt(IntLoopCnt + 1)
                                End If
                                TmpCnt -= 1
                                IntLoopCnt += 1
                            Case Else
                                ' ２ファイルの中身が一致している場合など
                                Cls_SDFileList.RemoveAt(IntLoopCnt + 1)
                                Cls_SDFileList.RemoveAt(IntLoopCnt)
                                TmpCnt -= 2
                        End Select
                    Else
                        ' An entry whose neighbour has a different name has no counterpart. It is
                        ' kept only if its own file can be copied.
                        If IsCopyOkFile(Cls_NSD_FFTmp1.FullPath) = False Then
                            Cls_SDFileList.RemoveAt(IntLoopCnt)
                            TmpCnt -= 1
                        Else
                            IntLoopCnt += 1
                        End If
                    End If
                Loop
            End If

            ComparerAndGetCopyList = True

        Catch ex As Exception

        End Try

    End Function

    '-------------------------------------------------------------------------------
    '   機能            : 差分を比較して差分元を返す
    '   返り値          : 差分元 [コピー元 / コピー先 / 不明]
    '   機能説明        :
    '   備考            :
    '-------------------------------------------------------------------------------
    Private Function DifferenceComparer(ByVal ClsVal_FolderInfo1 As CYRIBEX_FileFolder_Item, ByVal ClsVal_FolderInfo2 As CYRIBEX_FileFolder_Item, ByRef BlnRef_EqualFile As Boolean) As CYRIBEX_PG_SOURCE_STYLE
        ' Compares the files of two entries using the checks the settings enable. It returns the
        ' side to copy from, or STYLE_UNKNOWN when the files count as equal, when IsCopyOkFile
        ' rejects both, when Int_GetWay matches no case, or when an exception occurs.
        ' BlnRef_EqualFile is True only when every enabled check matched.
        Dim Cls_FileInfo1  As CYRIBEXFile.CYRIBEXFileInfo
        Dim Cls_FileInfo2  As CYRIBEXFile.CYRIBEXFileInfo
        Dim Cls_NSDDateDiff As CYRIBEXDate.CYRIBEXDateDiff
        Dim StrTmp1 As String
        Dim StrTmp2 As String

        DifferenceComparer = CYRIBEX_PG_SOURCE_STYLE.STYLE_UNKNOWN

        Try
            StrTmp1 = Cls_CYRIBEXFile.GetRunOkFileName(ClsVal_FolderInfo1.FullPath)
            StrTmp2 = Cls_CYRIBEXFile.GetRunOkFileName(ClsVal_FolderInfo2.FullPath)

            ' The paths are swapped when the destination entry comes first, so StrTmp1 and
            ' Cls_FileInfo1 always belong to the source. The sign of the time difference and the
            ' returned side depend on this order. Entries of the same style are not swapped and
            ' follow argument order.
            If ClsVal_FolderInfo1.Int_SourceStyle = CYRIBEX_PG_SOURCE_STYLE.STYLE_DESTINATION _
            AndAlso ClsVal_FolderInfo2.Int_SourceStyle = CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE Then
                Dim StrTemp As String
                StrTemp = StrTmp1.Clone()
                StrTmp1 = StrTmp2.Clone()
                StrTmp2 = StrTemp.Clone()
            End If

            ' ファイルのタイムスタンプ・サイズ・属性の読み込み
            Cls_FileInfo1 = Cls_CYRIBEXFile.GetFileDataInfo(StrTmp1, True)
            Cls_FileInfo2 = Cls_CYRIBEXFile.GetFileDataInfo(StrTmp2, True)

            Cls_NSDDateDiff = New CYRIBEXDate.CYRIBEXDateDiff

            ' 内容が同じ
            BlnRef_EqualFile = False

            ' 比較するかチェックの設定
            Dim BlnTimeStamp            As Boolean = False
            Dim BlnTimeStamp_Not2Second As Boolean = False
            Dim BlnFileSize             As Boolean = False
            Dim BlnFileAttributes       As Boolean = False
            Dim IntFa_CheckStyle        As Cls_Main.CYRIBEX_DIFFERENCE_FILE_ATTRIBUTES_CHECK_STYLE = Cls_Main.CYRIBEX_DIFFERENCE_FILE_ATTRIBUTES_CHECK_STYLE.CHECK_ALL
            ' ファイル属性チェック
            Dim Bln_FAReadOnly          As Boolean = False
            Dim Bln_FAHidden            As Boolean = False
            Dim Bln_FACompressed        As Boolean = False
            Dim Bln_FAArchive           As Boolean = False
            Dim Bln_BINARY              As Boolean = False

            ' The quick way takes every check from the saved settings. The perfection way turns
            ' all checks on, with exact timestamps. Any other Int_CompareWay leaves every flag
            ' False, so no check runs and the files count as equal.
            Select Case Mdl_Main.ClsPub_PgInfo.Cls_DIFF.Int_CompareWay
                Case Cls_Main.CYRIBEX_DIFFERENCE_COMPARE_WAY.COMP_QUICK ' 標準[簡易]
                    With Mdl_Main.ClsPub_PgInfo.Cls_DIFF
                        BlnTimeStamp = .Bln_CW_TimeStamp
                        BlnTimeStamp_Not2Second = .Bln_CW_TimeStamp_Not2Second
                        BlnFileSize = .Bln_CW_FileSize
                        BlnFileAttributes = .Bln_CW_FileAttributes
                        IntFa_CheckStyle = .Int_CW_FA_CheckStyle
                        Bln_FAReadOnly = .Bln_CW_FA_ReadOnly
                        Bln_FAHidden = .Bln_CW_FA_Hidden
                        Bln_FACompressed = .Bln_CW_FA_Compressed
                        Bln_FAArchive = .Bln_CW_FA_Archive
                        Bln_BINARY = .Bln_CW_BINARY
                    End With
                Case Cls_Main.CYRIBEX_DIFFERENCE_COMPARE_WAY.COMP_PERFECTION ' バイナリー
                    BlnTimeStamp = True
                    BlnTimeStamp_Not2Second = False
                    BlnFileSize = True
                    BlnFileAttributes = True
                    IntFa_CheckStyle = Cls_Main.CYRIBEX_DIFFERENCE_FILE_ATTRIBUTES_CHECK_STYLE.CHECK_ALL
                    Bln_FAReadOnly = True
                    Bln_FAHidden = True
                    Bln_FACompressed = True
                    Bln_FAArchive = True
                    Bln_BINARY = True
            End Select

            ' 全ての属性をチェックする場合は全てtrue
            If IntFa_CheckStyle = Cls_Main.CYRIBEX_DIFFERENCE_FILE_ATTRIBUTES_CHECK_STYLE.CHECK_ALL Then
                Bln_FAReadOnly = True
                Bln_FAHidden = True
                Bln_FACompressed = True
                Bln_FAArchive = True
            End If

            If BlnTimeStamp = True Then
                Dim DtTmp1 As DateTime = Cls_CYRIBEXFile.GetFileTime(CYRIBEXFile.CYRIBEX_FILE_TIME_KIND.KIND_LAST_WRITE, CYRIBEXFile.CYRIBEX_FILE_TIME_STYLE.STYLE_LOCAL, Cls_FileInfo1.Cls_FindData)
                Dim DtTmp2 As DateTime = Cls_CYRIBEXFile.GetFileTime(CYRIBEXFile.CYRIBEX_FILE_TIME_KIND.KIND_LAST_WRITE, CYRIBEXFile.CYRIBEX_FILE_TIME_STYLE.STYLE_LOCAL, Cls_FileInfo2.Cls_FindData)
                ' ValSecond is DtTmp2 minus DtTmp1 in whole seconds, which is destination minus
                ' source after the swap. A nonzero value means different unless the two-second
                ' tolerance is on and the value is within ±2. With tolerance, 2 still matches and
                ' 3 differs; without it, even 1 differs.
                Dim ValSecond As Long = Cls_NSDDateDiff.DateDiff(DateInterval.Second, DtTmp1, DtTmp2, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                If ValSecond <> 0 Then
                    If ValSecond > 2 OrElse ValSecond < -2 OrElse BlnTimeStamp_Not2Second = False Then
                        GoTo EqualFileFinish
                    End If
                End If
            End If
            If BlnFileSize = True Then
                ' The sizes come from the Length values read by GetFileDataInfo, not from reading
                ' the file contents.
                If Cls_FileInfo1.Length <> Cls_FileInfo2.Length Then
                    GoTo EqualFileFinish
                End If
            End If
            If BlnFileAttributes = True Then
                ' ファイル属性は内容[roHSAC]が一致しているか？
                Dim BlnCheck As Boolean = True

                ' 読み取り専用をチェックするか？  false[しない] / true[する]
                If Bln_FAReadOnly = True Then
                    ' Each attribute test compares only whether the bit is set in both files, for
                    ' read-only, hidden, compressed and archive in that order. The first mismatch
                    ' jumps to the label, so the later attribute and binary checks are skipped.
                    If ((Cls_FileInfo1.Cls_FindData.fileAttributes And &H1) <> 0) <> ((Cls_FileInfo2.Cls_FindData.fileAttributes And &H1) <> 0) Then
                        GoTo EqualFileFinish
                    End If
                End If
                ' 隠しファイルをチェックするか？  false[しない] / true[する]
                If BlnCheck = True AndAlso Bln_FAHidden = True Then
                    If ((Cls_FileInfo1.Cls_FindData.fileAttributes And &H2) <> 0) <> ((Cls_FileInfo2.Cls_FindData.fileAttributes And &H2) <> 0) Then
                        GoTo EqualFileFinish
                    End If
                End If
                ' 圧縮をチェックするか？  false[しない] / true[する]
                If BlnCheck = True AndAlso Bln_FACompressed = True Then
                    If ((Cls_FileInfo1.Cls_FindData.fileAttributes And &H800) <> 0) <> ((Cls_FileInfo2.Cls_FindData.fileAttributes And &H800) <> 0) Then
                        GoTo EqualFileFinish
                    End If
                End If
                ' アーカイブをチェックするか？  false[しない] / true[する]
                If BlnCheck = True AndAlso Bln_FAArchive = True Then
                    If ((Cls_FileInfo1.Cls_FindData.fileAttributes And &H20) <> 0) <> ((Cls_FileInfo2.Cls_FindData.fileAttributes And &H20) <> 0) Then
                        GoTo EqualFileFinish
                    End If
                End If
            End If
            ' バイナリ内容が一致しているか？  false[しない] / true[する]
            If Bln_BINARY = True Then
                ' A binary comparison reads both files, so it adds a progress step.
                ' IsFileEqual_ComparerEventHandler is passed to IsEqualFile as its callback.
                IntCls_ProgressMsgCount += 1
                Cls_FromMsg.ProgressCount = IntCls_ProgressMsgCount
                ' バイナリ内容が一致しているか？
                If Cls_CYRIBEXFile.IsEqualFile(StrTmp1, StrTmp2, New CYRIBEXFile.FileComparerEventHandler(AddressOf Me.IsFileEqual_ComparerEventHandler)) = False Then
                    GoTo EqualFileFinish
                End If
            End If

            ' ファイル内容が一致を内容が一致にする
            BlnRef_EqualFile = True

' Reached by falling through with BlnRef_EqualFile set True, or by a GoTo on the first failed
' check with it still False.
EqualFileFinish:
            If BlnRef_EqualFile = False Then
                ' ここでコピーできるファイル以外は省いている。
                ' ここの関数を2〜3回呼ぶ場所があり、その場所でもコピーできるファイル化のチェックを行っているが
                ' コピー先を比較元にしておきながらコピー元にファイルが無く
                ' ソースがコピー先のためにどちらもコピーできないなどのことがある
                Dim ComparerFrom As CYRIBEX_PG_SOURCE_STYLE = CYRIBEX_PG_SOURCE_STYLE.STYLE_UNKNOWN
                ' Copyability is checked on the paths after the swap. If both files pass,
                ' Int_GetWay chooses the side. If only one passes, that side is returned. If
                ' neither passes, STYLE_UNKNOWN remains, which the caller handles like equal
                ' files.
                Dim BlnCopyOkFile1 As Boolean = IsCopyOkFile(StrTmp1)
                Dim BlnCopyOkFile2 As Boolean = IsCopyOkFile(StrTmp2)
                If BlnCopyOkFile1 = True Then
                    If BlnCopyOkFile2 = True Then
                        Select Case Mdl_Main.ClsPub_PgInfo.Cls_DIFF.Int_GetWay
                            Case Cls_Main.CYRIBEX_DIFFERENCE_GET_WAY.GET_NEW_TIME_STAMP, Cls_Main.CYRIBEX_DIFFERENCE_GET_WAY.GET_OLD_TIME_STAMP ' [値取得]新しい方を上 / 古い方を上
                                Dim DtTmp1 As DateTime = Cls_CYRIBEXFile.GetFileTime(CYRIBEXFile.CYRIBEX_FILE_TIME_KIND.KIND_LAST_WRITE, CYRIBEXFile.CYRIBEX_FILE_TIME_STYLE.STYLE_LOCAL, Cls_FileInfo1.Cls_FindData)
                                Dim DtTmp2 As DateTime = Cls_CYRIBEXFile.GetFileTime(CYRIBEXFile.CYRIBEX_FILE_TIME_KIND.KIND_LAST_WRITE, CYRIBEXFile.CYRIBEX_FILE_TIME_STYLE.STYLE_LOCAL, Cls_FileInfo2.Cls_FindData)
                                ' A positive ValSecond means the destination is newer. Example:
                                ' source at 10:00:00 and destination at 10:00:05 give 5, so
                                ' GET_NEW_TIME_STAMP returns STYLE_DESTINATION and
                                ' GET_OLD_TIME_STAMP returns STYLE_SOURCE. Equal seconds always go
                                ' to the source.
                                Dim ValSecond As Long = Cls_NSDDateDiff.DateDiff(DateInterval.Second, DtTmp1, DtTmp2, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                                If ValSecond = 0 Then
                                    ComparerFrom = CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE
                                ElseIf ValSecond > 0 Then
                                    Select Case Mdl_Main.ClsPub_PgInfo.Cls_DIFF.Int_GetWay
                                        Case Cls_Main.CYRIBEX_DIFFERENCE_GET_WAY.GET_NEW_TIME_STAMP ' [値取得]新しい方を上
                                            ComparerFrom = CYRIBEX_PG_SOURCE_STYLE.STYLE_DESTINATION
                                        Case Cls_Main.CYRIBEX_DIFFERENCE_GET_WAY.GET_OLD_TIME_STAMP ' [値取得]古い方を上
                                            ComparerFrom = CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE
                                    End Select
                                Else
                                    Select Case Mdl_Main.ClsPub_PgInfo.Cls_DIFF.Int_GetWay
                                        Case Cls_Main.CYRIBEX_DIFFERENCE_GET_WAY.GET_NEW_TIME_STAMP ' [値取得]新しい方を上
                                            ComparerFrom = CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE
                                        Case Cls_Main.CYRIBEX_DIFFERENCE_GET_WAY.GET_OLD_TIME_STAMP ' [値取得]古い方を上
                                            ComparerFrom = CYRIBEX_PG_SOURCE_STYLE.STYLE_DESTINATION
                                    End Select
                                End If
                            Case Cls_Main.CYRIBEX_DIFFERENCE_GET_WAY.GET_SOURCE ' [値取得]コピー元優先
                                ComparerFrom = CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE
                            Case Cls_Main.CYRIBEX_DIFFERENCE_GET_WAY.GET_DESTINATION ' [値取得]コピー先優先
                                ComparerFrom = CYRIBEX_PG_SOURCE_STYLE.STYLE_DESTINATION
                            Case Cls_Main.CYRIBEX_DIFFERENCE_GET_WAY.GET_LARGE_SIZE ' [値取得]大きい方を上
                                ' Equal sizes go to the source both here and in the small-size
                                ' case below.
                                If Cls_FileInfo1.Length >= Cls_FileInfo2.Length Then
                                    ComparerFrom = CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE
                                Else
                                    ComparerFrom = CYRIBEX_PG_SOURCE_STYLE.STYLE_DESTINATION
                                End If
                            Case Cls_Main.CYRIBEX_DIFFERENCE_GET_WAY.GET_SMALL_SIZE ' [値取得]小さい方を上
                                If Cls_FileInfo1.Length <= Cls_FileInfo2.Length Then
                                    ComparerFrom = CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE
                                Else
                                    ComparerFrom = CYRIBEX_PG_SOURCE_STYLE.STYLE_DESTINATION
                                End If
                        End Select
                    Else
                        ComparerFrom = CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE
                    End If
                Else
                    If BlnCopyOkFile2 = True Then
                        ComparerFrom = CYRIBEX_PG_SOURCE_STYLE.STYLE_DESTINATION
                    End If
                End If

                DifferenceComparer = ComparerFrom
            Else
                ' Equal files are counted in IntCls_EqualFileCount and return STYLE_UNKNOWN, so
                ' the caller removes both entries.
                IntCls_EqualFileCount += 1
            End If
            Cls_FileInfo1 = Nothing
            Cls_FileInfo2 = Nothing
            Cls_NSDDateDiff = Nothing
        Catch ex As Exception

        End Try
    End Function
    '-------------------------------------------------------------------------------
    '   機能			: 「フォルダ指定」が正常な設定か？
    '   返り値			: 成功[true] / 失敗 [false]
    '   機能説明		:
    '   備考			:
    '-------------------------------------------------------------------------------
    Private Function IsOk_DifferenceDestinationFolder() As Boolean
        ' Returns True only when the configured output can be used. Log-only mode needs no folder.
        ' Otherwise at least one usable folder is required, or both in the divided mode. BlnOk is
        ' never changed, so the check inside the log-only branch always passes.
        Dim BlnOk As Boolean = True

        IsOk_DifferenceDestinationFolder = False

        Try
            ' ログファイルのみ作成するか？
            Dim BlnCreateLogFileOnly As Boolean = Mdl_Main.ClsPub_PgInfo.Cls_DIFF.Bln_CreateLogFileOnly
            ' Log-only mode returns True without checking any folder.
            If BlnCreateLogFileOnly = True Then
                If BlnCreateLogFileOnly = BlnOk Then
                    IsOk_DifferenceDestinationFolder = True
                End If
            Else
                Select Case Mdl_Main.ClsPub_PgInfo.Cls_DIFF.Int_CopyFolderAnyStyle ' コピー先の指定方法
                    Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_FOLDER_STYLE.STYLE_ONE_FOLDER ' １台所[差分1]
                        Select Case Mdl_Main.ClsPub_PgInfo.Cls_DIFF.Int_EqualCopyStyle ' 中身が同じファイル/フォルダは？
                            ' True as soon as one flagged folder gets False from
                            ' IsNotConnectFolder. Str_Folders is indexed over the range of
                            ' Bln_Folders, so it must be at least as long, or the exception leaves
                            ' the result False.
                            Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ANY_FOLDER
                                ' コピー元のフォルダ情報を取得
                                With Mdl_Main.ClsPub_PgInfo.Cls_DIFF.Cls_CopySourceFolders
                                    ' 数分ループ
                                    For IntLoopCnt As Integer = 0 To .Bln_Folders.Length - 1
                                        ' 正常なターゲットにされていれば
                                        If .Bln_Folders(IntLoopCnt) = True Then
                                            If IsNotConnectFolder(.Str_Folders(IntLoopCnt)) = False Then
                                                IsOk_DifferenceDestinationFolder = True
                                                Exit For
                                            End If
                                        End If
                                    Next
                                End With
                            Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER
                                If IsNotConnectFolder(Mdl_Main.ClsPub_PgInfo.Cls_DIFF.Str_CopyFolder1) = False Then
                                    IsOk_DifferenceDestinationFolder = True
                                End If
                        End Select
                    Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_FOLDER_STYLE.STYLE_DIVIDE_FOLDER ' 日付分け[差分2]
                        ' Divided mode needs both folders to pass. Any other
                        ' Int_CopyFolderAnyStyle or Int_EqualCopyStyle leaves the result False.
                        If IsNotConnectFolder(Mdl_Main.ClsPub_PgInfo.Cls_DIFF.Str_DevideCopyFolder1) = False _
                        AndAlso IsNotConnectFolder(Mdl_Main.ClsPub_PgInfo.Cls_DIFF.Str_DevideCopyFolder2) = False Then
                            IsOk_DifferenceDestinationFolder = True
                        End If
                End Select
            End If

        Catch ex As Exception

        End Try

    End Function

End Class
