''' <summary>
''' Supplies the current date and time from the database server through ModCommon.Con, or from the
''' local clock when ModCommon.ChkOffline is set. It also derives April-to-March financial-year
''' bounds and expiry dates. The expiry helpers take day/month/year text and convert it through
''' DatePharse to month/day/year for CDate and DateAdd, then swap the result back.
''' </summary>
Module Mod_Date_Function
    Public Function GetSqlDate() As Date
        ' Style 101 makes SQL Server return mm/dd/yyyy text, so the server's time of day is
        ' dropped before CDate parses it.
        If ModCommon.ChkOffline = True Then Return Date.Today
        Return CDate(ModCommon.Con.GetValue("Select convert(varchar(10),getdate(),101)"))
    End Function
    Public Function GetSqlTime() As Date
        ' Both branches give a Date holding only a time of day; style 108 is hh:mi:ss.
        If ModCommon.ChkOffline = True Then Return CDate(Now.ToString("HH:mm:ss"))
        Return CDate(ModCommon.Con.GetValue("Select convert(varchar(10),getdate(),108)"))
    End Function
    Public Function GetSqlDateTime() As Date
        If ModCommon.ChkOffline = True Then Return Now
        Return CDate(ModCommon.Con.GetValue("Select getdate()"))
    End Function
    ''' <summary>
    ''' Builds SQL condition text with the financial-year bounds, or the given date, embedded in
    ''' quotes.
    ''' </summary>
    Public Function Get_FinYear(ByVal FieldName As String, ByVal Check_Financial_Year_Wise As Boolean, ByVal Date_tobe_Check As String)
        If Check_Financial_Year_Wise = True Then
            Return "(" + FieldName + " between '" + Fn_Year_Begin() + "' and '" + Fn_Year_End() + "')"
        Else
            Return "(" + FieldName + " = '" + Date_tobe_Check + "')"
        End If
    End Function
    Public Function Fn_Year_Begin() As Date
        ' January to March fall in the year that began the previous April.
        If Month(Date.Today) < 4 Then
            Return CDate("04/01/" + CStr(Year(Date.Today) - 1))
        Else
            Return CDate("04/01/" + CStr(Year(Date.Today)))
        End If
    End Function
    Public Function Fn_Year_End() As Date
        If Month(Date.Today) < 4 Then
            Return CDate("03/31/" + CStr(Year(Date.Today)))
        Else
            Return CDate("03/31/" + CStr(Year(Date.Today) + 1))
        End If
    End Function
    Public Function GetExpDt_from_ExpDtFormat(ByVal ExpDate As String)
        Dim ExpDt 'Shelf Life 
        ExpDt = CDate(DatePharse(ExpDate, True))
        ' Adds one month and takes off a day, so input 01/06/yyyy yields 30/06/yyyy.
        ExpDt = DateAdd("m", 1, CDate(ExpDt))
        ExpDt = DateAdd("d", -1, CDate(ExpDt)) 'calculate end date
        ExpDt = DatePharse(Format(CDate(ExpDt), "MM/dd/yyyy"))
        Return ExpDt
    End Function
    Public Function GetExpDt_from_PkdDtFormat(ByVal PkdDt_DM As String, ByVal PkdDate As String, ByVal ShelfLife As Integer)
        Dim ExpDt 'Shelf Life 
        ExpDt = CDate(DatePharse(PkdDate, True))
        ' PkdDt_DM is the DateAdd interval, so ShelfLife is counted in the unit it names.
        ExpDt = DateAdd(PkdDt_DM, ShelfLife, CDate(ExpDt))
        ExpDt = DateAdd("d", -1, CDate(ExpDt)) 'calculate end date
        ExpDt = DatePharse(Format(CDate(ExpDt), "MM/dd/yyyy"))
        Return ExpDt
    End Function
    Public Function DatePharse(ByVal DDMMYY_dateformat_String As String, Optional ByVal ReturnString_as_DateValue As Boolean = False) As String
        'This convert date into String
        If ReturnString_as_DateValue = True Then
            ' Fixed positions are read here: day 1-2, month 4-5 and year 7-10, so the input must
            ' be zero-padded.
            Return Format(DateSerial(CInt(Mid(DDMMYY_dateformat_String, 7, 4)), CInt(Mid(DDMMYY_dateformat_String, 4, 2)), CInt(Mid(DDMMYY_dateformat_String, 1, 2))), "MM/dd/yyyy")
        Else
            ' Swapping the first two three-character fields converts either way: 25/12/yyyy
            ' becomes 12/25/yyyy, and back again.
            Return Mid(DDMMYY_dateformat_String, 4, 3) + Mid(DDMMYY_dateformat_String, 1, 3) + Mid(DDMMYY_dateformat_String, 7, 4)
        End If
    End Function
End Module
