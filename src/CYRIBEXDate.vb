''' <summary>
''' Date helpers: date part only, fixed-format text, the "no date" test, and a date difference.
''' </summary>
Public Class CYRIBEXDate

    ''' <summary>
    ''' 日付のみ（時刻 0:00:00）を返す
    ''' </summary>
    Public Function GetDateOnly(ByVal DateVal_Date As Date) As Date
        Return DateAndTime.DateSerial(DateAndTime.Year(DateVal_Date), DateAndTime.Month(DateVal_Date), DateAndTime.Day(DateVal_Date))
    End Function

    ''' <summary>
    ''' 日付を書式文字列で返す（例: "yyyy/MM/dd HH:mm:ss"）
    ''' </summary>
    ''' <remarks>
    ''' The invariant culture keeps "/" and ":" as written, whatever the user's date and time
    ''' separators are.
    ''' </remarks>
    Public Function DateFormat(ByVal DateVal_Date As Date, ByVal StrVal_Format As String) As String
        Return DateVal_Date.ToString(StrVal_Format, System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' 日付が未設定（Nothing = 0001/01/01 0:00:00）か
    ''' </summary>
    Public Function IsNothingDate(ByVal DateVal_Date As Date) As Boolean
        Return (DateVal_Date = Nothing)
    End Function

    ''' <summary>
    ''' 日付の差
    ''' </summary>
    Public Class CYRIBEXDateDiff

        ''' <summary>
        ''' DateVal_Date2 - DateVal_Date1 を指定の単位で返す（Microsoft.VisualBasic.DateDiff）
        ''' </summary>
        Public Function DateDiff(ByVal Interval As DateInterval, _
                                 ByVal DateVal_Date1 As Date, _
                                 ByVal DateVal_Date2 As Date, _
                                 Optional ByVal DayOfWeekValue As FirstDayOfWeek = FirstDayOfWeek.Sunday, _
                                 Optional ByVal WeekOfYearValue As FirstWeekOfYear = FirstWeekOfYear.Jan1) As Long
            Return DateAndTime.DateDiff(Interval, DateVal_Date1, DateVal_Date2, DayOfWeekValue, WeekOfYearValue)
        End Function

    End Class

End Class
