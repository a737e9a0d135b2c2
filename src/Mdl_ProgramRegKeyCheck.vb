''' <summary>
''' Licence state. There is no registration key in this build, so the program always runs in its
''' trial state: BlnPub_SampleProgram stays False and the two dates never match.
''' Registered would be BlnPub_SampleProgram = True And DatePub_RegkeyDate = DatePub_OkProgramDate.
''' </summary>
Module Mdl_ProgramRegKeyCheck

    '登録済みか（False: 試用状態）
    Public BlnPub_SampleProgram As Boolean = False

    '登録キーの日付（キー無し: Nothing）
    Public DatePub_RegkeyDate As Date = Nothing

    '照合する日付
    ' It is Date.MaxValue, not Nothing, so that it can never equal the missing key's date,
    ' even before Fnc_RegInputShow runs.
    Public DatePub_OkProgramDate As Date = Date.MaxValue

    ''' <summary>
    ''' 登録キーを確認する（レジストリ値）
    ''' 登録キーは存在しないため、常に試用状態を設定して False を返す
    ''' </summary>
    ''' <param name="DateVal_CheckDate">確認日</param>
    ''' <param name="IntVal_SerialNo">プログラムシリアル番号</param>
    ''' <param name="IntVal_SerialNoDummy">プログラムシリアル番号（ダミー）</param>
    ''' <param name="BlnVal_InputShow">登録入力画面の表示（入力画面は無い）</param>
    ''' <param name="BlnVal_MsgShow">メッセージの表示（表示するメッセージは無い）</param>
    ''' <returns>True: 登録済み（常に False）</returns>
    Public Function Fnc_RegInputShow(ByVal DateVal_CheckDate As Date, _
                                     ByVal IntVal_SerialNo As Integer, _
                                     ByVal IntVal_SerialNoDummy As Integer, _
                                     ByVal BlnVal_InputShow As Boolean, _
                                     ByVal BlnVal_MsgShow As Boolean) As Boolean

        '登録キー無し：試用状態
        BlnPub_SampleProgram = False
        DatePub_RegkeyDate = Nothing
        DatePub_OkProgramDate = Date.MaxValue

        Return False

    End Function

End Module
