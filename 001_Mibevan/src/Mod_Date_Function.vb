''' <summary>
''' Returns the current date and time from the local clock when ChkOffline() is true, otherwise from
''' SQL Server's getdate() through Con.GetValue. It also builds an April-to-March financial-year
''' filter as SQL text. Expiry dates are worked out from dd/MM/yyyy strings: DatePharse reorders
''' them to MM/dd/yyyy, a period is added, a day is taken off, and DatePharse swaps the result back.
''' </summary>
Module Mod_Date_Function
	Public Function GetSqlDate() As Date
		If ChkOffline() Then
			Return Date.Today
		Else
			' Style 101 gives mm/dd/yyyy with no time part, which is then converted to the Date
			' return type.
			Return Con.GetValue("Select convert(varchar(10),getdate(),101)")
		End If
	End Function

	Public Function GetSqlTime() As Date
		If ChkOffline() Then
			Return Date.Now.ToString("HH:mm:ss")
		Else
			' Style 108 gives hh:mm:ss only.
			Return Con.GetValue("Select convert(varchar(10),getdate(),108)")
		End If
	End Function

	Public Function GetSqlDateTime() As Date
		If ChkOffline() Then
			Return Date.Now
		Else
			Return Con.GetValue("Select getdate()")
		End If
	End Function

	Public Function GetSqlDateTime_Elapsed(ByVal FromTime As Date) As String
		If ChkOffline() Then
			' Adds the elapsed span to today's midnight so it formats as a clock time, so spans of
			' a day or more wrap around.
			Return Date.Today.Add(Date.Now - FromTime).ToString("HH:mm:ss")
		Else
			Return Con.GetValue("select convert(varchar(10),getdate() - '" & FromTime & "', 108)")
		End If
	End Function
	Public Function Get_FinYear(ByVal FieldName As String, ByVal Check_Financial_Year_Wise As Boolean, ByVal Date_tobe_Check As String)
		If Check_Financial_Year_Wise = True Then
			' For example, if today is 15 Feb 2024 this gives '20230401' to '20240331'.
			Return "(" & FieldName & " between '" & Format(Fn_Year_Begin(), "yyyyMMdd") & "' and '" & Format(Fn_Year_End(), "yyyyMMdd") & "')"
		Else
			Return "(" & FieldName & " = '" & Date_tobe_Check & "')"
		End If
	End Function
	Public Function Fn_Year_Begin() As Date
		' January to March belong to the financial year that began the previous April.
		If Month(Date.Today) < 4 Then
			Return DateSerial(Year(Date.Today) - 1, 4, 1)
		Else
			Return DateSerial(Year(Date.Today), 4, 1)
		End If
	End Function
	Public Function Fn_Year_End() As Date
		If Month(Date.Today) < 4 Then
			Return DateSerial(Year(Date.Today), 3, 31)
		Else
			Return DateSerial(Year(Date.Today) + 1, 3, 31)
		End If
	End Function
	Public Function GetExpDt_from_ExpDtFormat(ByVal ExpDate As String)
		'pkg 103 dt is used &
		'return for current pack
		'NOTE: When loding each pack detail...

		Dim N_ExpDate

		'Getting First Pack Date from Pkg Rpt Bin
		N_ExpDate = CDate(DatePharse(ExpDate, True))
		' Adding a month and then taking off a day gives the month's last day, for example
		' "01/03/2024" gives "31/03/2024".
		N_ExpDate = DateAdd("m", 1, CDate(N_ExpDate))
		N_ExpDate = DateAdd("d", -1, CDate(N_ExpDate))
		N_ExpDate = DatePharse(Format(CDate(N_ExpDate), "MM/dd/yyyy"), False)

		Return N_ExpDate

	End Function
	Public Function GetExpDt_from_PkdDtFormat(ByVal PkdDt_DM As String, ByVal PkdDate As String, ByVal ShelfLife As Integer)
		'pkd 103 dt is used &
		'return of current pack
		'NOTE: When loding each pack detail...
		Dim N_ExpDate
		'-------------------------------------------------------------
		'Getting First Pack Date from Pkg Rpt Bin
		N_ExpDate = CDate(DatePharse(PkdDate, True))
		' PkdDt_DM is the DateAdd interval, for example "m". A shelf life of 6 from 10/01/2024
		' gives 09/07/2024.
		N_ExpDate = DateAdd(PkdDt_DM, ShelfLife, CDate(N_ExpDate))
		N_ExpDate = DateAdd("d", -1, CDate(N_ExpDate))
		N_ExpDate = DatePharse(Format(CDate(N_ExpDate), "MM/dd/yyyy"), False)	 'to calculate exp dt

		Return N_ExpDate

	End Function
	Public Function DatePharse(ByVal DDMMYY_dateformat_String As String, Optional ByVal ReturnString_as_DateValue As Boolean = False) As String

		'ddmmyy to be passed
		'MMM_DD_YYY() to be returned as string

		If ReturnString_as_DateValue Then
			' The positions assume a two-digit day, a two-digit month and a four-digit year.
			DatePharse = Format(DateSerial(Mid(DDMMYY_dateformat_String, 7, 4), Mid(DDMMYY_dateformat_String, 4, 2), Mid(DDMMYY_dateformat_String, 1, 2)), "MM/dd/yyyy")
		Else
			' Swaps the first two three-character blocks, so "31/03/2024" becomes "03/31/2024" and
			' back again.
			DatePharse = Mid(DDMMYY_dateformat_String, 4, 3) & Mid(DDMMYY_dateformat_String, 1, 3) & Mid(DDMMYY_dateformat_String, 7, 4)
		End If
	End Function
End Module
