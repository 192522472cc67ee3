' Defines report column layouts for the serial-detail and customer summaries and builds hourly
' sales pivots, by month and by day. The hourly queries work in two stages.
' Get_Report_Sales_BillWise_TimeMonSum_TimesqlQuery produces SQL that, when run, yields a
' comma-separated list of hour-bucket column names. The pivot queries and the column routines both
' pass that SQL through Get_Time_Filed to build their column lists. Each query is built in the
' module-level Sql variable, and each column routine exports JSON only when its Json argument
' arrives non-empty.
Imports System.Data.SqlClient
Imports System.IO
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Data.DataTableExtensions
Imports ZendeNo

Partial Module Mod_WebService
    ''' <summary>
    ''' The first arguments match the aliases of Get_Report_Sales_SerialDtl_Query. Bill_No,
    ''' Item_Code and Ser_ser_No use the width 0 / True pattern marked as hidden, and the visible
    ''' columns follow in display order.
    ''' </summary>
    Public Sub Set_Report_Sales_SerialDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        ''Hide Fields
        MyRep.Add("Bill_No", "Bill Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
        ''Report View Fields
        MyRep.Add("Bill_Ref_No", "BillNo", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Code", "Item_Code", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 300, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ser_ser_No", "Ser_ser_No", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ser_Serial_no", "Serial Number", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ser_IMEI_No", "IMEI No", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ser_Battery_No", "BATTERY No", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ser_Charger_No", "Charger No", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)

        ''Export Columns
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
    ''' <summary>
    ''' Returns the stored procedure name Sp_Cust_BI and nothing else; none of the arguments alter
    ''' the returned text.
    ''' </summary>
    Public Function Get_Report_Sales_Newcust_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Order_List As String, ByVal Profit_Report_Query As String)
        Sql = "Sp_Cust_BI"
        Return Sql

    End Function
    ''' <summary>
    ''' The field names here are the columns the Sp_Cust_BI result is laid out with. Tot_Bills and
    ''' Tot_Amt differ from the other numeric columns only in having True as their ninth argument.
    ''' </summary>
    Public Sub Set_Report_Sales_NewCust_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        ''Hide Fields

        MyRep.Add("Cust_Code", "Cust_Code", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Id", "Id", 110, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Name", "Customer", 200, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Mobile", "Mobile", 110, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("First_Bill_Date", "First Billed Date", 110, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Last_Bill_Date", "Last Billed Date", 110, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Tot_Bills", "Total Bills", 100, False, "", "", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Tot_Amt", "Total Bill Amt", 100, False, "#,##,##,###.00", "", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Min_Amt", "Min Bill Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Max_Amt", "Max Bill Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Avg_Amt", "Avg Bill Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Phone_Res", "Phone", 110, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Address_1", "Address 1", 150, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Address_2", "Address 2", 150, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Address_3", "Address 3", 150, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Place", "Place", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)


        ''Export Columns
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' Registers exactly the same columns, in the same order and with the same arguments, as
    ''' Set_Report_Sales_NewCust_Columns. A change to one layout is not picked up by the other.
    ''' </summary>
    Public Sub Set_Report_Sales_CustMi_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        ''Hide Fields

        MyRep.Add("Cust_Code", "Cust_Code", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Id", "Id", 110, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Name", "Customer", 200, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Mobile", "Mobile", 110, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("First_Bill_Date", "First Billed Date", 110, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Last_Bill_Date", "Last Billed Date", 110, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Tot_Bills", "Total Bills", 100, False, "", "", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Tot_Amt", "Total Bill Amt", 100, False, "#,##,##,###.00", "", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Min_Amt", "Min Bill Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Max_Amt", "Max Bill Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Avg_Amt", "Avg Bill Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Phone_Res", "Phone", 110, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Address_1", "Address 1", 150, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Address_2", "Address 2", 150, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Address_3", "Address 3", 150, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Place", "Place", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)


        ''Export Columns
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

#Region "Report_Sales_BillWiseSum"

    ''' <summary>
    ''' Returns SQL text, not the hour list itself. When executed, that text yields one string
    ''' naming every hour bucket present in TmpSqlTable twice, once for amounts and once for bill
    ''' counts. The Time_Sql argument is overwritten before use.
    ''' </summary>
    Public Function Get_Report_Sales_BillWise_TimeMonSum_TimesqlQuery(ByVal TmpSqlTable As String, Optional ByVal Time_Sql As String = "", Optional ByVal Drill_Down_Report_Query As String = "")
        ' Each Bill_Time becomes its hour and the following hour, zero-padded to two digits. A
        ' time of 09:25 gives '[09_10]' and ',[Bills_09_10]', and 23:40 gives '[23_00]' because
        ' adding an hour wraps past midnight.
        Time_Sql = "select STUFF((SELECT  distinct ',' + '[' + RIGHT('0' + CAST(DATEPART(hh, Bill_Time) AS VARCHAR(2)), 2) + '_' + RIGHT('0' + CAST(DATEPART(hh, dateadd(hour,1,Bill_Time)) AS VARCHAR(2)), 2) + ']'"
        Time_Sql += " ,',[Bills_'+ RIGHT('0' + CAST(DATEPART(hh, Bill_Time) AS VARCHAR(2)), 2) + '_' + RIGHT('0' + CAST(DATEPART(hh, dateadd(hour,1,Bill_Time)) AS VARCHAR(2)), 2) + ']'"
        Time_Sql += " from " & TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then
            Time_Sql += " where " & Drill_Down_Report_Query
        End If
        ' Grouping by Bill_Time gives one row per distinct time, and DISTINCT then keeps one pair
        ' per hour bucket. ORDER BY 1 sorts on the zero-padded amount label, so buckets come out
        ' in hour order.
        Time_Sql += " group by Bill_Time"
        Time_Sql += " order by 1"
        ' FOR XML PATH('') with unnamed columns concatenates all rows into one value, and TYPE
        ' with .value('.', ...) turns it back into plain NVARCHAR text. STUFF(..., 1, 1, '') then
        ' strips the leading comma, so hours 9 and 10 give
        ' '[09_10],[Bills_09_10],[10_11],[Bills_10_11]'.
        Time_Sql += " FOR XML PATH(''), TYPE"
        Time_Sql += " ).value('.', 'NVARCHAR(MAX)')"
        Time_Sql += " ,1,1,'')"
        Return Time_Sql
    End Function

    ''' <summary>
    ''' Builds a per-month pivot with one column per hour bucket for net amounts and one for bill
    ''' counts. Two pivots are stacked with UNION ALL and collapsed by an outer GROUP BY. Time_Sql
    ''' is replaced by the hour-list statement before anything else.
    ''' </summary>
    Public Function Get_Report_Sales_BillWise_TimeMonSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Cfg_Commission_Slab As Integer, Optional ByVal Time_Sql As String = "")
        Time_Sql = Get_Report_Sales_BillWise_TimeMonSum_TimesqlQuery(TmpSqlTable, , Drill_Down_Report_Query)

        ' The outer select groups both union halves by month and year, so a month's amount rows
        ' and count rows end up in one row. Its hour columns come from Get_Time_Filed(Time_Sql,
        ' True), and Bill_Date is the Min over the month.
        Sql = " Select Month_Bill_Date,Year_Bill_Date,Min(Bill_Date) as Bill_Date,"
        Sql += Get_Time_Filed(Time_Sql, True)
        Sql += " From ("
        Sql += " Select Month_Bill_Date,Year_Bill_Date,BILL_DATE"
        Sql += ", " & Get_Time_Filed(Time_Sql, False)
        Sql += " From ("
        Sql += "Select"
        Sql += " month(Bill_Date) Month_Bill_Date, year(Bill_Date) Year_Bill_Date, min(Bill_Date) Bill_Date"
        ' The bucket label is built the same way as in the hour-list statement but without
        ' brackets, so '09_10' lines up with a column named [09_10]. Bills1 carries the
        ' 'Bills_09_10' form for the count pivot.
        Sql += ", RIGHT('0' + CAST(DATEPART(hh, Bill_Time) AS VARCHAR(2)), 2) + '_' + RIGHT('0' + CAST(DATEPART(hh, dateadd(hour,1,Bill_Time)) AS VARCHAR(2)), 2) as bill_time"
        Sql += ", 'Bills'+'_'+RIGHT('0' + CAST(DATEPART(hh, Bill_Time) AS VARCHAR(2)), 2) + '_' + RIGHT('0' + CAST(DATEPART(hh, dateadd(hour,1,Bill_Time)) AS VARCHAR(2)), 2) as Bills1"
        Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql += ", Count(bill_No) As Bills"
        Sql += " from " & TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then Sql += " where " & Drill_Down_Report_Query
        ' The connector depends only on whether a drill-down predicate was written. With none,
        ' book type 2 gives ' where Bill_Book_Type = 2'; otherwise it gives ' and Bill_Book_Type =
        ' 2'.
        If Drill_Down_Report_Book_Type > 0 Then Sql += If(Drill_Down_Report_Query = String.Empty, " where ", " and ") & "Bill_Book_Type = " & Drill_Down_Report_Book_Type
        ' The GROUP BY repeats both label expressions word for word because a SELECT alias cannot
        ' be used there. A change to a label in the select must be made here too.
        Sql += " Group by month(Bill_Date), year(Bill_Date)"
        Sql += ", RIGHT('0' + CAST(DATEPART(hh, Bill_Time) AS VARCHAR(2)), 2) + '_' + RIGHT('0' + CAST(DATEPART(hh, dateadd(hour,1,Bill_Time)) AS VARCHAR(2)), 2)"
        Sql += ", 'Bills'+'_'+RIGHT('0' + CAST(DATEPART(hh, Bill_Time) AS VARCHAR(2)), 2) + '_' + RIGHT('0' + CAST(DATEPART(hh, dateadd(hour,1,Bill_Time)) AS VARCHAR(2)), 2) "
        Sql += ") d"
        Sql += " pivot"
        Sql += " ("
        ' This pivot spreads amounts across the bucket columns. A pivot groups by every remaining
        ' column of d, so rows still differ by Bills1 and Bills and are merged only by the outer
        ' GROUP BY.
        Sql += " sum(Bill_Net_Amt)"
        Sql += " for bill_time in ("
        Sql += Get_Time_Filed(Time_Sql, False)
        Sql += " )"
        Sql += " ) piv "
        'SUm
        Sql += " Union all"
        ' UNION ALL keeps every row from both pivots. Both halves list the same columns in the
        ' same order, taken from the same Get_Time_Filed call.
        Sql += " Select Month_Bill_Date,Year_Bill_Date,BILL_DATE"
        Sql += ", " & Get_Time_Filed(Time_Sql, False)
        Sql += " From ( Select"
        Sql += " month(Bill_Date) Month_Bill_Date, year(Bill_Date) Year_Bill_Date, min(Bill_Date) Bill_Date"
        Sql += ", RIGHT('0' + CAST(DATEPART(hh, Bill_Time) AS VARCHAR(2)), 2) + '_' + RIGHT('0' + CAST(DATEPART(hh, dateadd(hour,1,Bill_Time)) AS VARCHAR(2)), 2) as bill_time"
        Sql += ", 'Bills'+'_'+RIGHT('0' + CAST(DATEPART(hh, Bill_Time) AS VARCHAR(2)), 2) + '_' + RIGHT('0' + CAST(DATEPART(hh, dateadd(hour,1,Bill_Time)) AS VARCHAR(2)), 2) as Bills1"
        Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql += ", Count(bill_No) As Bills"
        Sql += " from " & TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then Sql += " where " & Drill_Down_Report_Query
        If Drill_Down_Report_Book_Type > 0 Then Sql += If(Drill_Down_Report_Query = String.Empty, " where ", " and ") & "Bill_Book_Type = " & Drill_Down_Report_Book_Type
        Sql += " Group by month(Bill_Date), year(Bill_Date)"
        Sql += ", RIGHT('0' + CAST(DATEPART(hh, Bill_Time) AS VARCHAR(2)), 2) + '_' + RIGHT('0' + CAST(DATEPART(hh, dateadd(hour,1,Bill_Time)) AS VARCHAR(2)), 2)"
        Sql += ", 'Bills'+'_'+RIGHT('0' + CAST(DATEPART(hh, Bill_Time) AS VARCHAR(2)), 2) + '_' + RIGHT('0' + CAST(DATEPART(hh, dateadd(hour,1,Bill_Time)) AS VARCHAR(2)), 2) "
        Sql += ") d"
        Sql += " pivot"
        Sql += " ("
        ' The second pivot sums bill counts into the Bills_ bucket columns instead of amounts,
        ' over an identically built derived table.
        Sql += " sum(bills)"
        Sql += " for bills1 in ("
        Sql += Get_Time_Filed(Time_Sql, False)
        Sql += " )"
        Sql += " ) piv"
        Sql += " )j Group by Month_Bill_Date,Year_Bill_Date"
        Return Sql
    End Function

    ''' <summary>
    ''' Adds the month key and date columns, then one column per entry of Get_Time_Filed(Time_sql,
    ''' False), split on commas. Pivot_Filed_List, Field_Name and Disp_Name are ByVal parameters
    ''' reused as locals, so their passed values are replaced. Time_sql should be the hour-list
    ''' statement the query used, so both sides see the same buckets.
    ''' </summary>
    Public Sub Set_Report_Sales_BillWise_TimeMonSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, ByVal Pivot_Filed_List As String, ByVal Time_sql As String, ByVal Field_Name As String, ByVal Disp_Name As String)
        ' ''Hide Fields
        MyRep.Add("Month_Bill_Date", "Month", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Year_Bill_Date", "Year", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        ''Report View Fields
        MyRep.Add("Bill_Date", "Date", 110, False, "MMMM yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        Pivot_Filed_List = Get_Time_Filed(Time_sql, False)
        For i = 0 To Pivot_Filed_List.Split(",").ToArray.Count - 1
            Field_Name = Pivot_Filed_List.Split(",").ToArray(i)
            ' Brackets are stripped and 'Hrs_' is prefixed. '[09_10]' becomes field Hrs_09_10 with
            ' heading 'Hrs 09-10', and '[Bills_09_10]' becomes Hrs_Bills_09_10 with heading 'Hrs
            ' Bills-09-10'.
            Field_Name = "Hrs_" + Field_Name.Replace("[", "").Replace("]", "")
            Disp_Name = Pivot_Filed_List.Split(",").ToArray(i)
            Disp_Name = "Hrs " + Disp_Name.Replace("[", "").Replace("]", "").Replace("_", "-")
            ' Count buckets and amount buckets differ only in the ninth argument: False when the
            ' heading contains 'Bills', True for amount columns.
            If Disp_Name.Contains("Bills") = True Then
                MyRep.Add(Field_Name, Disp_Name, 115, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            Else
                MyRep.Add(Field_Name, Disp_Name, 115, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
            End If
        Next i
        ''Export Columns
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
#End Region

#Region "Report_Sales_BillWiseDailySum"

    ''' <summary>
    ''' Uses the same two-pivot construction as the monthly version, but with Bill_Date itself as
    ''' the row key instead of month and year, giving one row per date.
    ''' </summary>
    Public Function Get_Report_Sales_BillWise_TimeDailySum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Cfg_Commission_Slab As Integer, Optional ByVal Time_Sql As String = "")
        Time_Sql = Get_Report_Sales_BillWise_TimeMonSum_TimesqlQuery(TmpSqlTable, , Drill_Down_Report_Query)

        Sql = " Select Bill_Date,"
        Sql += Get_Time_Filed(Time_Sql, True)
        Sql += " From ("
        Sql += " Select BILL_DATE"
        Sql += ", " & Get_Time_Filed(Time_Sql, False)
        Sql += " From ("
        Sql += "Select"
        Sql += " Bill_Date"
        Sql += ", RIGHT('0' + CAST(DATEPART(hh, Bill_Time) AS VARCHAR(2)), 2) + '_' + RIGHT('0' + CAST(DATEPART(hh, dateadd(hour,1,Bill_Time)) AS VARCHAR(2)), 2) as bill_time"
        Sql += ", 'Bills'+'_'+RIGHT('0' + CAST(DATEPART(hh, Bill_Time) AS VARCHAR(2)), 2) + '_' + RIGHT('0' + CAST(DATEPART(hh, dateadd(hour,1,Bill_Time)) AS VARCHAR(2)), 2) as Bills1"
        Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql += ", Count(bill_No) As Bills"
        Sql += " from " & TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then Sql += " where " & Drill_Down_Report_Query
        ' Applies the same connector rule as the monthly query, written as an If block.
        If Drill_Down_Report_Book_Type > 0 Then
            If Drill_Down_Report_Query = String.Empty Then
                Sql += " Where "
            Else
                Sql += " And "
            End If
            Sql += " Bill_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        Sql += " Group by Bill_Date"
        Sql += ", RIGHT('0' + CAST(DATEPART(hh, Bill_Time) AS VARCHAR(2)), 2) + '_' + RIGHT('0' + CAST(DATEPART(hh, dateadd(hour,1,Bill_Time)) AS VARCHAR(2)), 2)"
        Sql += ", 'Bills'+'_'+RIGHT('0' + CAST(DATEPART(hh, Bill_Time) AS VARCHAR(2)), 2) + '_' + RIGHT('0' + CAST(DATEPART(hh, dateadd(hour,1,Bill_Time)) AS VARCHAR(2)), 2) "
        Sql += ") d"
        Sql += " pivot"
        Sql += " ("
        Sql += " sum(Bill_Net_Amt)"
        Sql += " for bill_time in ("
        Sql += Get_Time_Filed(Time_Sql, False)
        Sql += " )"
        Sql += " ) piv "
        'SUm
        Sql += " Union all"
        Sql += " Select BILL_DATE"
        Sql += ", " & Get_Time_Filed(Time_Sql, False)
        Sql += " From ( Select"
        Sql += " Bill_Date"
        Sql += ", RIGHT('0' + CAST(DATEPART(hh, Bill_Time) AS VARCHAR(2)), 2) + '_' + RIGHT('0' + CAST(DATEPART(hh, dateadd(hour,1,Bill_Time)) AS VARCHAR(2)), 2) as bill_time"
        Sql += ", 'Bills'+'_'+RIGHT('0' + CAST(DATEPART(hh, Bill_Time) AS VARCHAR(2)), 2) + '_' + RIGHT('0' + CAST(DATEPART(hh, dateadd(hour,1,Bill_Time)) AS VARCHAR(2)), 2) as Bills1"
        Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql += ", Count(bill_No) As Bills"
        Sql += " from " & TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then Sql += " where " & Drill_Down_Report_Query
        If Drill_Down_Report_Book_Type > 0 Then
            If Drill_Down_Report_Query = String.Empty Then
                Sql += " Where "
            Else
                Sql += " And "
            End If
            Sql += " Bill_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        Sql += " Group by Bill_Date"
        Sql += ", RIGHT('0' + CAST(DATEPART(hh, Bill_Time) AS VARCHAR(2)), 2) + '_' + RIGHT('0' + CAST(DATEPART(hh, dateadd(hour,1,Bill_Time)) AS VARCHAR(2)), 2)"
        Sql += ", 'Bills'+'_'+RIGHT('0' + CAST(DATEPART(hh, Bill_Time) AS VARCHAR(2)), 2) + '_' + RIGHT('0' + CAST(DATEPART(hh, dateadd(hour,1,Bill_Time)) AS VARCHAR(2)), 2) "
        Sql += ") d"
        Sql += " pivot"
        Sql += " ("
        Sql += " sum(bills)"
        Sql += " for bills1 in ("
        Sql += Get_Time_Filed(Time_Sql, False)
        Sql += " )"
        Sql += " ) piv"
        ' The outer GROUP BY on Bill_Date merges each date's amount row and count row into one.
        Sql += " )j Group by Bill_Date"
        Return Sql
    End Function

    ''' <summary>
    ''' Builds the columns the same way as the monthly layout, without the month and year keys,
    ''' showing Bill_Date as dd/MM/yyyy. Json is replaced only when it arrives non-empty.
    ''' </summary>
    Public Sub Set_Report_Sales_BillWise_TimeDailySum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, ByVal Pivot_Filed_List As String, ByVal Time_sql As String, ByVal Field_Name As String, ByVal Disp_Name As String)

        ''Report View Fields
        MyRep.Add("Bill_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        Pivot_Filed_List = Get_Time_Filed(Time_sql, False)
        For i = 0 To Pivot_Filed_List.Split(",").ToArray.Count - 1
            Field_Name = Pivot_Filed_List.Split(",").ToArray(i)
            Field_Name = "Hrs_" + Field_Name.Replace("[", "").Replace("]", "")
            Disp_Name = Pivot_Filed_List.Split(",").ToArray(i)
            Disp_Name = "Hrs " + Disp_Name.Replace("[", "").Replace("]", "").Replace("_", "-")
            If Disp_Name.Contains("Bills") = True Then
                MyRep.Add(Field_Name, Disp_Name, 115, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            Else
                MyRep.Add(Field_Name, Disp_Name, 115, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
            End If
        Next i


        ''Export Columns
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
#End Region


End Module
