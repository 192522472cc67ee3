''' <summary>
''' Supplies the current date and time from the SQL Server behind Con, or from the local clock when
''' ChkOffline reports offline, and builds financial-year filters and expiry dates. Dates travel as
''' day-first text. DatePharse turns that text into month-first form for parsing, and turns results
''' back into day-first form before they are returned.
''' </summary>
Module Mod_Date_Function
    Public Function GetSqlDate() As Date
        If ChkOffline() Then Return Date.Today
        ' Style 101 is month-first text with no time part, so the result is the server date at
        ' midnight.
        Return CDate(Con.GetValue("Select convert(varchar(10),getdate(),101)"))
    End Function


    Public Function GetSqlTime() As Date
        If ChkOffline() Then Return CDate(Date.Now.ToString("HH:mm:ss"))
        Return CDate(Con.GetValue("Select convert(varchar(10),getdate(),108)"))
    End Function

    Public Function GetSqlDateTime() As Date
        If ChkOffline() Then Return Date.Now
        Return CDate(Con.GetValue("Select getdate()"))
    End Function
    Public Function GetSqlDateTime_Elapsed(ByVal FromTime As DateTime) As String
        ' Adding the span to midnight formats only its time part, so a start of 09:15:00 with the
        ' time now 10:45:30 gives 01:30:30. A span of a day or more wraps around.
        If ChkOffline() Then Return Date.Today.Add(Date.Now - FromTime).ToString("HH:mm:ss")
        Return Con.GetValue("select convert(varchar(10),getdate() - '" & FromTime & "', 108)")
    End Function
    ''' <summary>
    ''' Returns SQL condition text, not a value. With the flag set, the field must fall in the
    ''' current April-to-March financial year; otherwise it must equal Date_tobe_Check, inserted as
    ''' given.
    ''' </summary>
    Public Function Get_FinYear(ByVal FieldName As String, ByVal Check_Financial_Year_Wise As Boolean, ByVal Date_tobe_Check As String) As Object
        If Check_Financial_Year_Wise Then
            Return "(" & FieldName & " between '" & Fn_Year_Begin() & "' and '" & Fn_Year_End() & "')"
        Else
            Return "(" & FieldName & " = '" & Date_tobe_Check & "')"
        End If

    End Function

    Public Function Fn_Year_Begin() As Date
        If Month(Date.Today) >= 4 Then
            Return CDate("04" & "/" & "01" & "/" & Year(Date.Today))
        Else
            Return CDate("04" & "/" & "01" & "/" & Year(Date.Today) - 1)
        End If
    End Function

    Public Function Fn_Year_End() As Date
        If Month(Date.Today) >= 4 Then
            Return CDate("03" & "/" & "31" & "/" & Year(Date.Today) + 1)
        Else
            Return CDate("03" & "/" & "31" & "/" & Year(Date.Today))
        End If
    End Function

    Public Function GetExpDt_from_ExpDtFormat(ByVal ExpDate As String) As Object
        GetExpDt_from_ExpDtFormat = CDate(DatePharse(ExpDate, True))
        ' Moving one month on and one day back turns the first of a month into its last day, so
        ' day-first 01/02 becomes 28 or 29 February.
        GetExpDt_from_ExpDtFormat = DateAdd("m", 1, CDate(GetExpDt_from_ExpDtFormat))
        GetExpDt_from_ExpDtFormat = DateAdd("d", -1, CDate(GetExpDt_from_ExpDtFormat))
        GetExpDt_from_ExpDtFormat = DatePharse(Format(CDate(GetExpDt_from_ExpDtFormat), "MM/dd/yyyy"))
    End Function

    Public Function GetExpDt_from_PkdDtFormat(ByVal PkdDt_DM As String, ByVal PkdDate As String, ByVal ShelfLife As Integer) As Object
        GetExpDt_from_PkdDtFormat = CDate(DatePharse(PkdDate, True))
        ' PkdDt_DM is the DateAdd interval, so "m" with ShelfLife 6 from 10 March gives 10
        ' September. Stepping one day back then gives 9 September.
        GetExpDt_from_PkdDtFormat = DateAdd(PkdDt_DM, ShelfLife, CDate(GetExpDt_from_PkdDtFormat))
        GetExpDt_from_PkdDtFormat = DateAdd("d", -1, CDate(GetExpDt_from_PkdDtFormat))
        GetExpDt_from_PkdDtFormat = DatePharse(Format(CDate(GetExpDt_from_PkdDtFormat), "MM/dd/yyyy"))
    End Function

    Public Function DatePharse(ByVal DDMMYY_dateformat_String As String, Optional ByVal ReturnString_as_DateValue As Boolean = False) As String
        If ReturnString_as_DateValue Then
            Return Format(DateSerial(CInt(Mid(DDMMYY_dateformat_String, 7, 4)), CInt(Mid(DDMMYY_dateformat_String, 4, 2)), CInt(Mid(DDMMYY_dateformat_String, 1, 2))), "MM/dd/yyyy")
        Else
            ' Without the flag, the first two three-character fields swap, so 07/03/yyyy becomes
            ' 03/07/yyyy. The expiry functions use this to turn their month-first results back
            ' into day-first text.
            Return Mid(DDMMYY_dateformat_String, 4, 3) + Mid(DDMMYY_dateformat_String, 1, 3) + Mid(DDMMYY_dateformat_String, 7, 4)
        End If
    End Function
End Module
