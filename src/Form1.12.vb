' Builds the text blocks of a folder-comparison run's log and appends them to the log object held
' in Cls_LogFile, with the style argument choosing the block. The start block is assembled as one
' string from the shared comparison settings in Mdl_Main.ClsPub_PgInfo.Cls_DIFF and the form's
' source sub-folder list, then appended in one call. The legend block ends with a column header
' for the per-file rows that the data style appends one at a time. The result block prints four
' counters taken from a count object passed by the caller. Only the per-file write is serialized
' with SyncLock on the log object, and any exception is swallowed and reported as a False return.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " 構造体・定数・変数 "
#End Region

#Region " クラス作成関数 "

#Region " ログファイル作成 "
    ''' <summary>
    ''' Returns True when the requested block was appended, or when there was nothing to do: no log
    ''' object, or a style that matches no case. Returns False when anything throws. ObjVal_Data is
    ''' read only by the data style (any object, written via ToString) and the result style (a
    ''' CYRIBEX_COPY_FILE_COUNT_INFO); the start and legend styles ignore it.
    ''' </summary>
    Private Function WriteLogFile(ByVal IntVal_Style As CYRIBEX_PG_LOG_WRITE_STYLE, Optional ByVal ObjVal_Data As Object = Nothing) As Boolean
        Dim blnRtn As Boolean = True
        Dim ReturnState As Boolean = False      '// リターンステータス
        ' Created only inside the start branch and also used there later to format the date-range
        ' condition. The Finally block drops the reference whatever branch ran.
        Dim Dte As CYRIBEXDate = Nothing

        Try

            ' With no log object every style is skipped silently and the method still returns
            ' True, so callers cannot tell a skipped write from a real one.
            If Me.Cls_LogFile IsNot Nothing Then
                ' Starts as Nothing, which is safe because the VB & operator treats Nothing as an
                ' empty string in the first concatenation.
                Dim Str_LogValue As String = Nothing

                Select Case IntVal_Style
                    '// 開始情報
                    Case CYRIBEX_PG_LOG_WRITE_STYLE.STYLE_START_INFO
                        ' The trial notice is prepended when either the sample-program flag is
                        ' False or the stored registration date differs from the accepted date;
                        ' only when the flag is True and the dates match is it left out.
                        If Mdl_ProgramRegKeyCheck.BlnPub_SampleProgram = False Or Mdl_ProgramRegKeyCheck.DatePub_RegkeyDate <> Mdl_ProgramRegKeyCheck.DatePub_OkProgramDate Then
                            Str_LogValue = Str_LogValue & ("試用状態でのご使用のため、階層下フォルダは1階層までの確認になります。")
                            Str_LogValue = Str_LogValue & (vbNewLine)
                            Str_LogValue = Str_LogValue & (vbNewLine)
                        End If

                        ' Needed before the date-range condition further down, which formats its
                        ' start and end days with the same instance.
                        Dte = New CYRIBEXDate
                        Str_LogValue = Str_LogValue & ("●開始時刻") & (vbNewLine)
                        ' The start time is the moment this block is built, not when the
                        ' comparison itself begins.
                        Str_LogValue = Str_LogValue & (Space(2)) & Dte.DateFormat(Now, "yyyy/MM/dd HH:mm:ss") & (vbNewLine)

                        ' Local alias for the shared settings object; every option section below
                        ' reads from it, so the log reflects the settings as they stand at the
                        ' time of this call.
                        Dim Cls_Diff As Cls_Main.CYRIBEXPgInfo_Difference = Mdl_Main.ClsPub_PgInfo.Cls_DIFF

                        Str_LogValue = Str_LogValue & ("●比較フォルダー") & (vbNewLine)
                        Str_LogValue = Str_LogValue & (Space(2)) & ("[比較元フォルダー]")
                        ' Single-folder style prints one path. Multi-folder style prints only
                        ' entries whose parallel Bln_Folders flag is True, so Bln_Folders must be
                        ' at least as long as Str_Folders. Any other value adds no line break
                        ' after the label, so the next label continues on the same line.
                        Select Case Cls_Diff.Int_SourceStyle
                            Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER
                                Str_LogValue = Str_LogValue & ("[単一フォルダー]") & vbNewLine
                                Str_LogValue = Str_LogValue & Space(4) & Cls_Diff.Str_SourceFolder1 & vbNewLine
                            Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ANY_FOLDER
                                Str_LogValue = Str_LogValue & ("[複数フォルダー]") & vbNewLine
                                Dim Int_Index As Integer
                                ' Example: Str_Folders of three paths with flags True, False, True
                                ' writes the first and third paths, each indented four spaces.
                                For Int_Index = 0 To Cls_Diff.Cls_SourceFolders.Str_Folders.Length - 1
                                    If Cls_Diff.Cls_SourceFolders.Bln_Folders(Int_Index) = True Then
                                        Str_LogValue = Str_LogValue & Space(4) & Cls_Diff.Cls_SourceFolders.Str_Folders(Int_Index) & vbNewLine
                                    End If
                                Next Int_Index
                        End Select

                        '//サブフォルダ
                        If Me.Cls_SourceFirstFolder IsNot Nothing AndAlso Me.Cls_SourceFirstFolder.Count > 0 Then
                            ' Guards the single blank line written before the first listed
                            ' sub-folder. With no matching items, no blank line is written.
                            Dim BlnVal_FirstFolder As Boolean = True
                            Dim Int_RefIndex As Integer
                            For Int_RefIndex = 0 To Me.Cls_SourceFirstFolder.Count - 1
                                ' Every element of Cls_SourceFirstFolder must be a
                                ' CYRIBEX_FileFolder_Item_Info, or the cast throws and the start
                                ' block is lost.
                                Dim Ref As CYRIBEX_FileFolder_Item_Info = CType(Me.Cls_SourceFirstFolder(Int_RefIndex), CYRIBEX_FileFolder_Item_Info)

                                ' Items numbered 1 are the root and are skipped because the root
                                ' is already printed above; items numbered 2 are listed; any other
                                ' number is ignored.
                                Select Case Ref.Int_No
                                    Case 1  '// ルート
                                    Case 2    '// ファーストフォルダー
                                        If BlnVal_FirstFolder = True Then
                                            Str_LogValue = Str_LogValue & (vbNewLine)
                                            BlnVal_FirstFolder = False
                                        End If
                                        Str_LogValue = Str_LogValue & Space(4) & Ref.SourcePath & vbNewLine
                                End Select
                            Next Int_RefIndex
                        End If
                        Str_LogValue = Str_LogValue & (Space(2)) & ("[比較先フォルダー]")
                        ' Both branches are checked explicitly, so exactly one of the two
                        ' sub-folder labels is written for a Boolean flag.
                        If Cls_Diff.Bln_DestinationSubFolder = False Then
                            Str_LogValue = Str_LogValue & ("[サブフォルダーは含みません]") & vbNewLine
                        ElseIf Cls_Diff.Bln_DestinationSubFolder = True Then
                            Str_LogValue = Str_LogValue & ("[サブフォルダーを含む]") & vbNewLine
                        End If
                        Str_LogValue = Str_LogValue & Space(4) & Cls_Diff.Str_DestinationFolder & vbNewLine

                        Str_LogValue = Str_LogValue & "●コピーフォルダー" & (vbNewLine)
                        '// コピーフォルダー
                        Select Case Cls_Diff.Int_CopyFolderAnyStyle
                            ' Under the shared-copy-folder option, the nested choice reuses the
                            ' source folder-style enum: a single copy path, or every entry of
                            ' Cls_CopySourceFolders.
                            Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_FOLDER_STYLE.STYLE_ONE_FOLDER
                                Str_LogValue = Str_LogValue & Space(2) & ("[差分ファイルのコピー先は同じ場所にする]") & vbNewLine
                                Select Case Cls_Diff.Int_EqualCopyStyle
                                    Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER
                                        Str_LogValue = Str_LogValue & Space(4) & Cls_Diff.Str_CopyFolder1 & vbNewLine
                                    Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ANY_FOLDER
                                        ' The two Nothing checks mean a missing copy-folder list
                                        ' yields only the heading line instead of an exception.
                                        ' Unlike the source list, no per-entry flag is consulted
                                        ' here.
                                        If Cls_Diff.Cls_CopySourceFolders IsNot Nothing Then
                                            If Cls_Diff.Cls_CopySourceFolders.Str_Folders IsNot Nothing Then
                                                Dim Int_Index As Integer
                                                For Int_Index = 0 To Cls_Diff.Cls_CopySourceFolders.Str_Folders.Length - 1
                                                    Str_LogValue = Str_LogValue & Space(4) & Cls_Diff.Cls_CopySourceFolders.Str_Folders(Int_Index) & vbNewLine
                                                Next Int_Index
                                            End If
                                        End If
                                End Select
                            ' Divided copying logs two targets on separate lines: one receiving
                            ' files taken from the source side and one receiving files taken from
                            ' the destination side.
                            Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_FOLDER_STYLE.STYLE_DIVIDE_FOLDER
                                Str_LogValue = Str_LogValue & Space(2) & ("[差分ファイルのコピー先は比較元と比較先で分ける]") & vbNewLine
                                Str_LogValue = Str_LogValue & Space(4) & ("比較元のコピー先：") & Cls_Diff.Str_DevideCopyFolder1 & vbNewLine
                                Str_LogValue = Str_LogValue & Space(4) & ("比較先のコピー先：") & Cls_Diff.Str_DevideCopyFolder2 & vbNewLine
                        End Select

                        '// ログファイル
                        Str_LogValue = Str_LogValue & ("●ログファイル")
                        Str_LogValue = Str_LogValue & (vbNewLine)
                        ' Uses the log object's own file name, so the header records the actual
                        ' path being written even when the name was generated automatically.
                        Str_LogValue = Str_LogValue & (Space(2)) & (Cls_LogFile.FileName)
                        Str_LogValue = Str_LogValue & (vbNewLine)
                        ' Records whether files are really copied or only logged; this matters
                        ' when reading the legend, where ◎ marks rows that were logged without a
                        ' copy.
                        If Cls_Diff.Bln_CreateLogFileOnly = False Then
                            Str_LogValue = Str_LogValue & (Space(2)) & ("[ファイルをコピーする]")
                            Str_LogValue = Str_LogValue & (vbNewLine)
                        ElseIf Cls_Diff.Bln_CreateLogFileOnly = True Then
                            Str_LogValue = Str_LogValue & (Space(2)) & ("[ログファイルのみ取得]")
                            Str_LogValue = Str_LogValue & (vbNewLine)
                        End If
                        If Cls_Diff.Bln_AutoCreateLogFileName = False Then
                            Str_LogValue = Str_LogValue & (Space(2)) & ("[ログファイル名は指定する]")
                            Str_LogValue = Str_LogValue & (vbNewLine)
                        ElseIf Cls_Diff.Bln_AutoCreateLogFileName = True Then
                            Str_LogValue = Str_LogValue & (Space(2)) & ("[ログファイル名は自動作成する]")
                            Str_LogValue = Str_LogValue & (vbNewLine)
                        End If

                        '   オプション
                        Str_LogValue = Str_LogValue & (vbNewLine)
                        Str_LogValue = Str_LogValue & ("[オプション]")
                        Str_LogValue = Str_LogValue & (vbNewLine)
                        Str_LogValue = Str_LogValue & ("●比較種類")
                        Str_LogValue = Str_LogValue & (vbNewLine)
                        ' Only the difference style has a second-level choice (all files versus
                        ' files present on both sides); the other four styles print a single
                        ' sentence describing which side's files are copied.
                        Select Case Cls_Diff.Int_CompareStyle
                            Case Cls_Main.CYRIBEX_DIFFERENCE_COMPARE_STYLE.STYLE_DIFFER
                                Str_LogValue = Str_LogValue & (Space(2)) & ("比較を行い、違いのあるファイルをコピーする。")
                                Str_LogValue = Str_LogValue & (vbNewLine)
                                Select Case Cls_Diff.Int_CompareStyle2
                                    Case Cls_Main.CYRIBEX_DIFFERENCE_COMPARE_STYLE2.STYLE_DIFFER_AL_LFILE
                                        Str_LogValue = Str_LogValue & (Space(2)) & ("[全ファイルを比較する]")
                                        Str_LogValue = Str_LogValue & (vbNewLine)
                                    Case Cls_Main.CYRIBEX_DIFFERENCE_COMPARE_STYLE2.STYLE_DIFFER_BOTH_FILE
                                        Str_LogValue = Str_LogValue & (Space(2)) & ("[比較元、比較先の両方に存在するファイルのみ比較する]")
                                        Str_LogValue = Str_LogValue & (vbNewLine)
                                End Select
                            Case Cls_Main.CYRIBEX_DIFFERENCE_COMPARE_STYLE.STYLE_SOURCE_FOUND_ONLY
                                Str_LogValue = Str_LogValue & (Space(2)) & ("比較元のみ存在するファイルをコピーする。")
                                Str_LogValue = Str_LogValue & (vbNewLine)
                            Case Cls_Main.CYRIBEX_DIFFERENCE_COMPARE_STYLE.STYLE_DESTINATION_FOUND_ONLY
                                Str_LogValue = Str_LogValue & (Space(2)) & ("比較先のみ存在するファイルをコピーする。")
                                Str_LogValue = Str_LogValue & (vbNewLine)
                            Case Cls_Main.CYRIBEX_DIFFERENCE_COMPARE_STYLE.STYLE_SOURCE_FOUND_AND_BOTH
                                Str_LogValue = Str_LogValue & (Space(2)) & ("比較元と比較先の両方に存在するファイルと、比較元のみ存在するファイルをコピーする。")
                                Str_LogValue = Str_LogValue & (vbNewLine)
                            Case Cls_Main.CYRIBEX_DIFFERENCE_COMPARE_STYLE.STYLE_DESTINATION_FOUND_AND_BOTH
                                Str_LogValue = Str_LogValue & (Space(2)) & ("比較元と比較先の両方に存在するファイルと、比較先のみ存在するファイルをコピーする。")
                                Str_LogValue = Str_LogValue & (vbNewLine)
                        End Select
                        Str_LogValue = Str_LogValue & ("●比較方法")
                        Str_LogValue = Str_LogValue & (vbNewLine)
                        ' Quick comparison lists every enabled check in order (timestamp, size,
                        ' attributes, binary), each indented four spaces. Perfect comparison
                        ' prints only its label.
                        Select Case Cls_Diff.Int_CompareWay
                            Case Cls_Main.CYRIBEX_DIFFERENCE_COMPARE_WAY.COMP_QUICK
                                Str_LogValue = Str_LogValue & (Space(2)) & "[クイック]" & (vbNewLine)
                                If Cls_Diff.Bln_CW_TimeStamp = True Then
                                    Str_LogValue = Str_LogValue & (Space(4)) & ("タイムスタンプ比較。") & (vbNewLine)
                                    ' The two-second tolerance line is written only under an
                                    ' enabled timestamp check, since the setting has no effect
                                    ' without it.
                                    If Cls_Diff.Bln_CW_TimeStamp_Not2Second = True Then
                                        Str_LogValue = Str_LogValue & (Space(6)) & ("2秒以内の差は考慮しない。") & (vbNewLine)
                                    End If
                                End If
                                If Cls_Diff.Bln_CW_FileSize = True Then
                                    Str_LogValue = Str_LogValue & (Space(4)) & ("ファイルサイズ比較。") & (vbNewLine)
                                End If
                                If Cls_Diff.Bln_CW_FileAttributes = True Then
                                    Str_LogValue = Str_LogValue & (Space(4)) & ("ファイル属性比較。") & (vbNewLine)
                                    ' CHECK_ALL writes one line. CHECK_SELECT writes one line per
                                    ' enabled attribute, so selecting read-only and archive writes
                                    ' two lines and selecting none writes nothing under the
                                    ' attribute heading.
                                    Select Case Cls_Diff.Int_CW_FA_CheckStyle
                                        Case Cls_Main.CYRIBEX_DIFFERENCE_FILE_ATTRIBUTES_CHECK_STYLE.CHECK_ALL
                                            Str_LogValue = Str_LogValue & (Space(6)) & ("全て確認。") & (vbNewLine)

                                        Case Cls_Main.CYRIBEX_DIFFERENCE_FILE_ATTRIBUTES_CHECK_STYLE.CHECK_SELECT
                                            If Cls_Diff.Bln_CW_FA_ReadOnly = True Then
                                                Str_LogValue = Str_LogValue & (Space(6)) & ("読み取り専用属性比較。") & (vbNewLine)
                                            End If
                                            If Cls_Diff.Bln_CW_FA_Hidden = True Then
                                                Str_LogValue = Str_LogValue & (Space(6)) & ("隠しファイル属性比較。") & (vbNewLine)
                                            End If
                                            If Cls_Diff.Bln_CW_FA_Compressed = True Then
                                                Str_LogValue = Str_LogValue & (Space(6)) & ("圧縮ファイル属性比較。") & (vbNewLine)
                                            End If
                                            If Cls_Diff.Bln_CW_FA_Archive = True Then
                                                Str_LogValue = Str_LogValue & (Space(6)) & ("アーカイブ属性比較。") & (vbNewLine)
                                            End If

                                    End Select
                                End If
                                If Cls_Diff.Bln_CW_BINARY = True Then
                                    Str_LogValue = Str_LogValue & (Space(4)) & ("バイナリー比較。") & (vbNewLine)
                                End If

                            Case Cls_Main.CYRIBEX_DIFFERENCE_COMPARE_WAY.COMP_PERFECTION
                                Str_LogValue = Str_LogValue & (Space(2)) & ("[完全比較]") & (vbNewLine)

                        End Select

                        '   取得方法
                        Str_LogValue = Str_LogValue & ("●取得方法")
                        Str_LogValue = Str_LogValue & (vbNewLine)
                        ' Records which side is preferred when both sides hold a differing file:
                        ' newer or older timestamp, source or destination, larger or smaller size.
                        ' An unrecognized value leaves the section empty under its heading.
                        Select Case Cls_Diff.Int_GetWay
                            Case Cls_Main.CYRIBEX_DIFFERENCE_GET_WAY.GET_NEW_TIME_STAMP
                                Str_LogValue = Str_LogValue & (Space(2)) & ("新しいタイムスタンプを優先して取得する。")
                                Str_LogValue = Str_LogValue & (vbNewLine)
                            Case Cls_Main.CYRIBEX_DIFFERENCE_GET_WAY.GET_OLD_TIME_STAMP
                                Str_LogValue = Str_LogValue & (Space(2)) & ("古いタイムスタンプを優先して取得する。")
                                Str_LogValue = Str_LogValue & (vbNewLine)
                            Case Cls_Main.CYRIBEX_DIFFERENCE_GET_WAY.GET_SOURCE
                                Str_LogValue = Str_LogValue & (Space(2)) & ("比較元を優先して取得する。")
                                Str_LogValue = Str_LogValue & (vbNewLine)
                            Case Cls_Main.CYRIBEX_DIFFERENCE_GET_WAY.GET_DESTINATION
                                Str_LogValue = Str_LogValue & (Space(2)) & ("比較先を優先して取得する。")
                                Str_LogValue = Str_LogValue & (vbNewLine)
                            Case Cls_Main.CYRIBEX_DIFFERENCE_GET_WAY.GET_LARGE_SIZE
                                Str_LogValue = Str_LogValue & (Space(2)) & ("サイズが大きい方を優先して取得する。")
                                Str_LogValue = Str_LogValue & (vbNewLine)
                            Case Cls_Main.CYRIBEX_DIFFERENCE_GET_WAY.GET_SMALL_SIZE
                                Str_LogValue = Str_LogValue & (Space(2)) & ("サイズが小さい方を優先して取得する。")
                                Str_LogValue = Str_LogValue & (vbNewLine)
                        End Select


                        '// 取得条件
                        Str_LogValue = Str_LogValue & ("●取得条件")
                        Str_LogValue = Str_LogValue & (vbNewLine)

                        Str_LogValue = Str_LogValue & (Space(2)) & ("[ファイルサイズ]")
                        Str_LogValue = Str_LogValue & (vbNewLine)
                        ' The indent is written before the min/max prefix, so an unrecognized size
                        ' style still produces an indented number line without the prefix.
                        If Cls_Diff.Cls_Condition.Bln_FileSize = False Then
                            Str_LogValue = Str_LogValue & Space(4) & ("指定なし。") & (vbNewLine)
                        ElseIf Cls_Diff.Cls_Condition.Bln_FileSize = True Then

                            Str_LogValue = Str_LogValue & Space(4)
                            Select Case Cls_Diff.Cls_Condition.Int_FileSizeStyle
                                Case Cls_Main.CYRIBEX_DIFFERENCE_CONDITION_FILE_SIZE.SIZE_MIN
                                    Str_LogValue = Str_LogValue & ("最低：")
                                Case Cls_Main.CYRIBEX_DIFFERENCE_CONDITION_FILE_SIZE.SIZE_MAX
                                    Str_LogValue = Str_LogValue & ("最高：")
                            End Select
                            ' The "#,0" format groups thousands and drops decimals. For example,
                            ' 1234567 becomes "1,234,567KB"; the stored value is printed as-is
                            ' with the KB suffix appended.
                            Str_LogValue = Str_LogValue & (Cls_Diff.Cls_Condition.Int_FileSize.ToString("#,0"))
                            Str_LogValue = Str_LogValue & ("KB")
                            Str_LogValue = Str_LogValue & (vbNewLine)
                        End If

                        Str_LogValue = Str_LogValue & (Space(2)) & ("[ファイル日付]")
                        Str_LogValue = Str_LogValue & (vbNewLine)
                        ' When the timestamp condition is on, two lines follow: which date is
                        ' tested (creation or last write) and the range, given as a number of
                        ' months, a number of days, or an explicit start and end day.
                        If Cls_Diff.Cls_Condition.Bln_FileTimeStamp = False Then
                            Str_LogValue = Str_LogValue & Space(4) & ("指定なし。") & (vbNewLine)
                        ElseIf Cls_Diff.Cls_Condition.Bln_FileTimeStamp = True Then
                            Str_LogValue = Str_LogValue & Space(4) & ("日付種類：")
                            Select Case Cls_Diff.Cls_Condition.Int_FileTimeStampStyle
                                Case Cls_Main.CYRIBEX_DIFFERENCE_CONDITION_FILE_TIMESTAMP.TIME_CREATE
                                    Str_LogValue = Str_LogValue & ("作成日")
                                Case Cls_Main.CYRIBEX_DIFFERENCE_CONDITION_FILE_TIMESTAMP.TIME_LASTWRITE
                                    Str_LogValue = Str_LogValue & ("最終更新日")
                            End Select
                            Str_LogValue = Str_LogValue & (vbNewLine)

                            Str_LogValue = Str_LogValue & Space(4) & ("日付範囲：")
                            Select Case Cls_Diff.Cls_Condition.Int_FileTimeStamp_PastStyle
                                Case Cls_Main.CYRIBEX_DIFFERENCE_CONDITION_FILE_TIMESTAMP_PAST.STYLE_MONTH
                                    Str_LogValue = Str_LogValue & ("過去") & Cls_Diff.Cls_Condition.Int_FileTimeStamp_Past_Month.ToString & ("ヶ月間")
                                Case Cls_Main.CYRIBEX_DIFFERENCE_CONDITION_FILE_TIMESTAMP_PAST.STYLE_DAY
                                    Str_LogValue = Str_LogValue & ("過去") & Cls_Diff.Cls_Condition.Int_FileTimeStamp_Past_Day.ToString & ("日間")
                                Case Cls_Main.CYRIBEX_DIFFERENCE_CONDITION_FILE_TIMESTAMP_PAST.STYLE_SELECT
                                    ' An explicit range prints as start～end, both formatted
                                    ' yyyy/MM/dd, so any time of day in the stored dates is not
                                    ' shown.
                                    Str_LogValue = Str_LogValue & Dte.DateFormat(Cls_Diff.Cls_Condition.Date_FileTimeStamp_Past_StartDay, "yyyy/MM/dd") & ("～")
                                    Str_LogValue = Str_LogValue & Dte.DateFormat(Cls_Diff.Cls_Condition.Date_FileTimeStamp_Past_EndDay, "yyyy/MM/dd")
                            End Select
                            Str_LogValue = Str_LogValue & (vbNewLine)
                        End If


                        '// 拡張子設定
                        Str_LogValue = Str_LogValue & ("●拡張子設定")
                        Str_LogValue = Str_LogValue & (vbNewLine)
                        ' STYLE_ALL prints one line. Any other style prints its label when
                        ' recognized and then always prints the extension string in brackets, so
                        ' an unrecognized style still shows the extension list.
                        If Cls_Diff.Cls_ExName.Int_Get_ExName_Style = Cls_Main.CYRIBEX_DIFFERENCE_GET_EXNAME_STYLE.STYLE_ALL Then
                            Str_LogValue = Str_LogValue & (Space(2)) & ("全て確認。") & (vbNewLine)
                        Else
                            Select Case Cls_Diff.Cls_ExName.Int_Get_ExName_Style
                                Case Cls_Main.CYRIBEX_DIFFERENCE_GET_EXNAME_STYLE.STYLE_NOT_SELECT
                                    Str_LogValue = Str_LogValue & (Space(2)) & ("指定拡張子は確認しない。") & (vbNewLine)
                                Case Cls_Main.CYRIBEX_DIFFERENCE_GET_EXNAME_STYLE.STYLE_SELECT
                                    Str_LogValue = Str_LogValue & (Space(2)) & ("指定拡張子のみ確認。") & (vbNewLine)
                            End Select
                            Str_LogValue = Str_LogValue & (Space(2)) & "[" & (Cls_Diff.Cls_ExName.Str_Get_ExName) & "]" & (vbNewLine)
                        End If

                        '// コピー先設定
                        Str_LogValue = Str_LogValue & ("●コピー先設定")
                        Str_LogValue = Str_LogValue & (vbNewLine)
                        ' The line about whether copy results feed back into the source is written
                        ' only for the automatic date-folder option, because that choice is
                        ' offered only with it.
                        Select Case Cls_Diff.Int_Copy_CopyDestinationStyle
                            Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_DESTINATION_STYLE.STYLE_AUTO_CREATE_DAY_FOLDER
                                Str_LogValue = Str_LogValue & (Space(2)) & ("日付時間のフォルダを自動作成する。") & (vbNewLine)
                                If Cls_Diff.Bln_Copy_CopyResultSetSource = False Then
                                    Str_LogValue = Str_LogValue & (Space(4)) & ("コピー結果は考慮しない。") & (vbNewLine)
                                ElseIf Cls_Diff.Bln_Copy_CopyResultSetSource = True Then
                                    Str_LogValue = Str_LogValue & (Space(4)) & ("コピー結果を比較元に考慮する。") & (vbNewLine)
                                End If
                            Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_DESTINATION_STYLE.STYLE_NOT_CREATE_DAY_FOLDER
                                Str_LogValue = Str_LogValue & (Space(2)) & ("日付時間のフォルダを自動作成しない。") & (vbNewLine)
                        End Select

                        Str_LogValue = Str_LogValue & (Space(2)) & ("[コピー先の同名ファイル処理]")
                        Str_LogValue = Str_LogValue & (vbNewLine)
                        ' Records how an existing file with the same name at the copy target is
                        ' handled. This links to the legend, where △ marks rows whose target file
                        ' was kept.
                        Select Case Cls_Diff.Int_Copy_EqualFileNameStyle
                            Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_EQUAL_FILENAME_STYLE.STYLE_CHECK
                                Str_LogValue = Str_LogValue & (Space(4)) & ("上書き確認をする。") & (vbNewLine)
                            Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_EQUAL_FILENAME_STYLE.STYLE_NOCOPY
                                Str_LogValue = Str_LogValue & (Space(4)) & ("同名ファイルが有る場合は、コピーしない。") & (vbNewLine)
                            Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_EQUAL_FILENAME_STYLE.STYLE_COPY
                                Str_LogValue = Str_LogValue & (Space(4)) & ("確認なしで上書きする。") & (vbNewLine)
                            Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_EQUAL_FILENAME_STYLE.STYLE_NEWDAY_COPY
                                Str_LogValue = Str_LogValue & (Space(4)) & ("新しいタイムスタンプの場合はコピーする。") & (vbNewLine)
                            Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_EQUAL_FILENAME_STYLE.STYLE_OLDDAY_COPY
                                Str_LogValue = Str_LogValue & (Space(4)) & ("古いタイムスタンプの場合はコピーする。") & (vbNewLine)
                            Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_EQUAL_FILENAME_STYLE.STYLE_LARGE_SIZE_COPY
                                Str_LogValue = Str_LogValue & (Space(4)) & ("ファイルサイズが大きい場合はコピーする。") & (vbNewLine)
                            Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_EQUAL_FILENAME_STYLE.STYLE_SMALL_SIZE_COPY
                                Str_LogValue = Str_LogValue & (Space(4)) & ("ファイルサイズが小さい場合はコピーする。") & (vbNewLine)
                        End Select


                        '　コピー前にフォルダ内容を全て削除する
                        If Cls_Diff.Bln_Copy_BeforeDeleteAll = False Then
                            ' Both branches are explicit, so one of the two delete-before-copy
                            ' sentences is always written for a Boolean flag.
                            Str_LogValue = Str_LogValue & (Space(2)) & ("コピー前にフォルダ内容の削除はしない。") & (vbNewLine)
                        ElseIf Cls_Diff.Bln_Copy_BeforeDeleteAll = True Then
                            Str_LogValue = Str_LogValue & (Space(2)) & ("コピー前にフォルダ内容を全て削除する。") & (vbNewLine)
                        End If

                        Str_LogValue = Str_LogValue & (Space(2)) & ("[フォルダ設定]")
                        Str_LogValue = Str_LogValue & (vbNewLine)
                        ' Three folder-creation policies: skip folders that end up with no files,
                        ' create folders missing on either side, or create every folder.
                        Select Case Cls_Diff.Int_Copy_CreateFolderStyle
                            Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_CREATE_FOLDER_STYLE.STYLE_NOT_FILE_NOT_CREATE_FOLDER
                                Str_LogValue = Str_LogValue & (Space(4)) & ("ファイルの無いフォルダーは作成しない。") & (vbNewLine)
                            Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_CREATE_FOLDER_STYLE.STYLE_SOURCE_DESTINATION_CREATE_FOLDER
                                Str_LogValue = Str_LogValue & (Space(4)) & ("比較元または比較先にないフォルダーは作成する。") & (vbNewLine)
                            Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_CREATE_FOLDER_STYLE.STYLE_ALL_CREATE
                                Str_LogValue = Str_LogValue & (Space(4)) & ("全てのフォルダーを作成する。") & (vbNewLine)
                        End Select

                        '// ログ設定
                        Str_LogValue = Str_LogValue & ("●ログ設定")
                        Str_LogValue = Str_LogValue & (vbNewLine)
                        ' The log style controls what each data row names: both compared files, or
                        ' only the copy source. The flag below adds or omits the bracketed
                        ' copy-target name.
                        Select Case Cls_Diff.Int_Log_Style
                            Case Cls_Main.CYRIBEX_DIFFERENCE_LOG_STYLE.STYLE_SOURCE_DESTINATION_FILE_NAME
                                Str_LogValue = Str_LogValue & (Space(2)) & ("比較元、比較先のファイル名を書き込む。") & (vbNewLine)
                            Case Cls_Main.CYRIBEX_DIFFERENCE_LOG_STYLE.STYLE_COPY_FILE_NAME
                                Str_LogValue = Str_LogValue & (Space(2)) & ("コピー元のファイル名を書き込む。") & (vbNewLine)
                        End Select

                        If Cls_Diff.Bln_Log_DestinationCopyFileName = False Then
                            Str_LogValue = Str_LogValue & (Space(2)) & ("コピー先のファイル名は書き込まない。") & (vbNewLine)
                        ElseIf Cls_Diff.Bln_Log_DestinationCopyFileName = True Then
                            Str_LogValue = Str_LogValue & (Space(2)) & ("コピー先のファイル名は書き込む。") & (vbNewLine)
                        End If

                        ' Clears only the local reference; the shared settings object in Mdl_Main
                        ' is untouched.
                        Cls_Diff = Nothing

                        ' The whole start block is written in this single call, so an exception
                        ' anywhere above leaves no partial header in the file.
                        Cls_LogFile.AppendSW_Line(Str_LogValue, False)

                    ' The legend explains the marks (●, Χ, ◎, ○, △) and the brackets used in the
                    ' data rows. Its final line is the column header those rows appear under.
                    Case CYRIBEX_PG_LOG_WRITE_STYLE.STYLE_ITEM_EXPLANATION_INFO
                        Str_LogValue = Str_LogValue & (vbNewLine)
                        Str_LogValue = Str_LogValue & ("-------------------------------------------------------------------") & (vbNewLine)
                        Str_LogValue = Str_LogValue & (" 元・・・比較元をコピーした場合に●が付きます。") & (vbNewLine)
                        Str_LogValue = Str_LogValue & (" 先・・・比較先をコピーした場合に●が付きます。") & (vbNewLine)
                        Str_LogValue = Str_LogValue & (" コピーが失敗した場合はΧが付きます。") & (vbNewLine)
                        Str_LogValue = Str_LogValue & (" ログファイルのみでコピーを行わない場合は◎が付きます。") & (vbNewLine)
                        Str_LogValue = Str_LogValue & (" コピー元とコピー先が同じファイルの場合に○が付きます。") & (vbNewLine)
                        Str_LogValue = Str_LogValue & (" コピー先の同名ファイルを残した場合に△が付きます。") & (vbNewLine)
                        Str_LogValue = Str_LogValue & (" コピー先のファイル名は[]で囲んでいます。") & (vbNewLine)
                        Str_LogValue = Str_LogValue & ("-------------------------------------------------------------------") & (vbNewLine)
                        Str_LogValue = Str_LogValue & ("元  先  ファイル名") & (vbNewLine)
                        Str_LogValue = Str_LogValue & ("-------------------------------------------------------------------") & (vbNewLine)
                        Cls_LogFile.AppendSW_Line(Str_LogValue, False)
                    Case CYRIBEX_PG_LOG_WRITE_STYLE.STYLE_DATA
                        ' ObjVal_Data is written as given, so the column layout under the legend
                        ' header is set by the caller. Passing Nothing throws, and the method
                        ' returns False with nothing written. Copy threads write here at the same
                        ' time when several files are copied at once, so one writer at a time.
                        SyncLock Cls_LogFile
                            Cls_LogFile.AppendSW_Line(ObjVal_Data.ToString, False)
                        End SyncLock

                    Case CYRIBEX_PG_LOG_WRITE_STYLE.STYLE_RESULT_COUNT
                        '// ログファイルカウント結果
                        Dim Cls_CopyFileCountInfo As CYRIBEX_COPY_FILE_COUNT_INFO = CType(ObjVal_Data, CYRIBEX_COPY_FILE_COUNT_INFO)

                        Str_LogValue = Str_LogValue & ("-------------------------------------------------------------------") & (vbNewLine)
                        Str_LogValue = Str_LogValue & "コピー対象ファイル数：" & Cls_CopyFileCountInfo.Int_Copy_SourceFileCount.ToString & (vbNewLine)
                        Str_LogValue = Str_LogValue & "コピー成功ファイル数：" & Cls_CopyFileCountInfo.Int_Copy_SuccessFileCount.ToString & (vbNewLine)
                        Str_LogValue = Str_LogValue & "コピー失敗ファイル数：" & Cls_CopyFileCountInfo.Int_Copy_FailureFileCount.ToString & (vbNewLine)
                        ' Identical-file count is reported separately from success and failure,
                        ' matching the ○ mark in the legend.
                        Str_LogValue = Str_LogValue & "同一ファイル件数：" & Cls_CopyFileCountInfo.Int_EqualFileCount.ToString & (vbNewLine)
                        Str_LogValue = Str_LogValue & ("-------------------------------------------------------------------") & (vbNewLine)
                        ' The summary is written without SyncLock, unlike the data rows.
                        Cls_LogFile.AppendSW_Line(Str_LogValue, False)

                End Select

            End If
            ' Reached also when no log object exists or the style matched no case, so True means
            ' no exception occurred, not necessarily that text was written.
            ReturnState = True
        Catch ex As Exception

        Finally
            ' Runs on both the success and the exception path, so the date helper created in the
            ' start branch is always released before returning.
            Dte = Nothing
        End Try

        ' False only when an exception was caught in the Try block; callers use this value to
        ' learn of a failed write, since the exception itself is discarded.
        Return ReturnState
    End Function
#End Region

#End Region

End Class
