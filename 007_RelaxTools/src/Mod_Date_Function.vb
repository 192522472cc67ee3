''' <summary>
''' Date helpers: reads of the server clock through the shared connection, SQL filter text for an
''' April-to-March financial year, and expiry-date arithmetic on dd/MM/yyyy strings. DatePharse
''' converts strings in both directions for the expiry functions, which parse, add, step back one
''' day and convert back.
''' </summary>
Module Mod_Date_Function
    Public Function GetSqlDate() As Date
        ' Style 101 yields mm/dd/yyyy text, which is converted to Date, so the time part is
        ' midnight.
        GetSqlDate = ModCommon.Con.GetValue("Select convert(varchar(10),getdate(),101)")
    End Function
    Public Function GetSqlTime() As Date
        GetSqlTime = ModCommon.Con.GetValue("Select convert(varchar(10),getdate(),108)")
    End Function
    Public Function GetSqlDateTime() As Date
        GetSqlDateTime = ModCommon.Con.GetValue("Select getdate()")
    End Function

    ''' <summary>
    ''' Returns SQL text, not a value. With the year flag it compares FieldName against the current
    ''' financial year as yyyyMMdd strings; otherwise it compares against Date_tobe_Check exactly as
    ''' given.
    ''' </summary>
    Public Function Get_FinYear(ByVal FieldName As String, ByVal Check_Financial_Year_Wise As Boolean, ByVal Date_tobe_Check As String)
        If Check_Financial_Year_Wise = True Then
            Get_FinYear = "(" & FieldName & " between '" & Format(Fn_Year_Begin(), "yyyyMMdd") & "' and '" & Format(Fn_Year_End(), "yyyyMMdd") & "')"
        Else
            Get_FinYear = "(" & FieldName & " = '" & Date_tobe_Check & "')"
        End If
    End Function

    ''' <summary>
    ''' The year starts 1 April: in January to March of year Y it begins 1 April of Y-1, from April
    ''' on it begins 1 April of Y.
    ''' </summary>
    Public Function Fn_Year_Begin() As Date
        If Month(Date.Today) >= 4 Then
            Fn_Year_Begin = DateSerial(Year(Date.Today), 4, 1)
        Else
            Fn_Year_Begin = DateSerial(Year(Date.Today) - 1, 4, 1)
        End If
    End Function

    Public Function Fn_Year_End() As Date
        If Month(Date.Today) >= 4 Then
            Fn_Year_End = DateSerial(Year(Date.Today) + 1, 3, 31)
        Else
            Fn_Year_End = DateSerial(Year(Date.Today), 3, 31)
        End If
    End Function

    ''' <summary>
    ''' Takes dd/MM/yyyy, adds one month and subtracts one day, so a date on day 01 becomes the last
    ''' day of that month. The result is a dd/MM/yyyy string.
    ''' </summary>
    Public Function GetExpDt_from_ExpDtFormat(ByVal ExpDate As String)
        GetExpDt_from_ExpDtFormat = CDate(DatePharse(ExpDate, True))
        GetExpDt_from_ExpDtFormat = DateAdd("m", 1, CDate(GetExpDt_from_ExpDtFormat))
        GetExpDt_from_ExpDtFormat = DateAdd("d", -1, CDate(GetExpDt_from_ExpDtFormat))
        GetExpDt_from_ExpDtFormat = DatePharse(Format(CDate(GetExpDt_from_ExpDtFormat), "MM/dd/yyyy"), False)
    End Function
    Public Function GetExpDt_from_PkdDtFormat(ByVal PkdDt_DM As String, ByVal PkdDate As String, ByVal ShelfLife As Integer)
        GetExpDt_from_PkdDtFormat = CDate(DatePharse(PkdDate, True))
        ' PkdDt_DM is the DateAdd interval code, such as "m" or "d", and ShelfLife is the count of
        ' those units.
        GetExpDt_from_PkdDtFormat = DateAdd(PkdDt_DM, ShelfLife, CDate(GetExpDt_from_PkdDtFormat))
        GetExpDt_from_PkdDtFormat = DateAdd("d", -1, CDate(GetExpDt_from_PkdDtFormat))
        GetExpDt_from_PkdDtFormat = DatePharse(Format(CDate(GetExpDt_from_PkdDtFormat), "MM/dd/yyyy"), False)
    End Function
    ''' <summary>
    ''' True reads day from characters 1-2, month from 4-5 and year from 7-10, returning MM/dd/yyyy.
    ''' False swaps the first two three-character groups, e.g. "07/11/YYYY" becomes "11/07/YYYY".
    ''' Both need zero-padded fixed-width input.
    ''' </summary>
    Public Function DatePharse(ByVal DDMMYY_dateformat_String As String, Optional ByVal ReturnString_as_DateValue As Boolean = False) As String
        If ReturnString_as_DateValue Then
            ' dd/mm/yyyy
            DatePharse = Format(DateSerial(Mid$(DDMMYY_dateformat_String, 7, 4), Mid$(DDMMYY_dateformat_String, 4, 2), Mid$(DDMMYY_dateformat_String, 1, 2)), "MM/dd/yyyy")
        Else
            DatePharse = Mid$(DDMMYY_dateformat_String, 4, 3) & Mid$(DDMMYY_dateformat_String, 1, 3) & Mid$(DDMMYY_dateformat_String, 7, 4)
        End If
    End Function
End Module
