''' <summary>
''' Reads the current date, time or both from SQL Server through con.GetValue, or from the local
''' clock when ChkOffline returns True; builds April-to-March financial-year conditions; and turns
''' dd/MM/yyyy expiry or packed dates into dd/MM/yyyy expiry dates through DatePharse.
''' </summary>
Module Mod_Date_Function
    Public Function GetSqlDate() As Date
        If ChkOffline() = True Then Return Date.Today
        Return con.GetValue("Select convert(varchar(10),getdate(),101)")
    End Function
    Public Function GetSqlTime() As Date
        If ChkOffline() = True Then Return DateTime.Now.ToString("HH:mm:ss")
        ' Style 108 gives only hh:mm:ss, so the returned Date holds that time on the default date.
        Return con.GetValue("Select convert(varchar(10),getdate(),108)")
    End Function
    Public Function GetSqlDateTime() As Date
        If ChkOffline() = True Then Return DateTime.Now
        Return con.GetValue("Select getdate()")
    End Function
    Public Function Get_FinYear(ByVal FieldName As String, ByVal Check_Financial_Year_Wise As Boolean, Date_tobe_Check As String)
        If Check_Financial_Year_Wise = True Then Return "(" & FieldName & " between '" & Fn_Year_Begin() & "' and '" & Fn_Year_End() & "')" Else Return "(" & FieldName & " = '" & Date_tobe_Check & "')"

    End Function
    Public Function Fn_Year_Begin() As Date
        ' January to March belong to the year begun the April before: in February of year Y the
        ' range is 1 April Y-1 to 31 March Y.
        If Month(Date.Today) < 4 Then
            Return CDate("04/01/" & Year(Date.Today) - 1)
        Else
            Return CDate("04/01/" & Year(Date.Today))
        End If
    End Function
    Public Function Fn_Year_End() As Date
        If Month(Date.Today) < 4 Then
            Return CDate("03/31/" & Year(Date.Today))
        Else
            Return CDate("03/31/" & Year(Date.Today) + 1)
        End If
    End Function
    Public Function GetExpDt_from_ExpDtFormat(ByVal ExpDate As String)
        ' With month-first parsing, "01/03/2024" is 1 March; plus a month and minus a day gives 31
        ' March, returned as "31/03/2024".
        Dim ExpiryDate_As_PkdDt As Object = CDate(DatePharse(ExpDate, True))
        ExpiryDate_As_PkdDt = DateAdd("m", 1, CDate(ExpiryDate_As_PkdDt))
        ExpiryDate_As_PkdDt = DateAdd("d", -1, CDate(ExpiryDate_As_PkdDt))
        ExpiryDate_As_PkdDt = DatePharse(CDate(ExpiryDate_As_PkdDt).ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture))
        Return ExpiryDate_As_PkdDt

    End Function
    Public Function GetExpDt_from_PkdDtFormat(ByVal PkdDt_DM As String, ByVal PkdDate As String, ByVal ShelfLife As Integer)
        Dim ExpiryDate_As_PkdDt As Object = CDate(DatePharse(PkdDate, True))
        ' PkdDt_DM is a DateAdd interval such as "m" or "d"; "10/01/2024", "m", 6 gives
        ' "09/07/2024".
        ExpiryDate_As_PkdDt = DateAdd(PkdDt_DM, ShelfLife, CDate(ExpiryDate_As_PkdDt))
        ExpiryDate_As_PkdDt = DateAdd("d", -1, CDate(ExpiryDate_As_PkdDt))
        ExpiryDate_As_PkdDt = DatePharse(CDate(ExpiryDate_As_PkdDt).ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture))
        Return ExpiryDate_As_PkdDt

    End Function
    Public Function DatePharse(ByVal DDMMYY_dateformat_String As String, Optional ByVal ReturnString_as_DateValue As Boolean = False) As String
        If ReturnString_as_DateValue = True Then
            ' Day comes from characters 1-2, month from 4-5 and year from 7-10, so day and month
            ' need two digits.
            Return Format(DateSerial(CInt(Mid(DDMMYY_dateformat_String, 7, 4)), CInt(Mid(DDMMYY_dateformat_String, 4, 2)), CInt(Mid(DDMMYY_dateformat_String, 1, 2))), "MM/dd/yyyy")
        Else
            ' Swaps the first two three-character parts, so "31/03/2024" becomes "03/31/2024" and
            ' the reverse.
            Return Mid(DDMMYY_dateformat_String, 4, 3) & Mid(DDMMYY_dateformat_String, 1, 3) & Mid(DDMMYY_dateformat_String, 7, 4)

        End If
    End Function
End Module
