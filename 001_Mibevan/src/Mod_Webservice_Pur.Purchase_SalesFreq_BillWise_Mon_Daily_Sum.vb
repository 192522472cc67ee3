' Produces purchase-side analyses. One is a sales-frequency table of items whose last sale is
' overdue, built and stored in a temporary SQL table. The others are month-wise, day-wise and
' bill-wise queries read from an existing purchase temp table. Generate_Report_Purchase_SalesFreq
' is the only routine here that executes anything, through Con, and it reports failure as a
' returned message; the Get_*_Query functions only return SQL text held in the shared Sql
' variable. Manual deduction and addition columns appear only when the matching
' Config_Var_FlexInv_Manual_* caption is non-empty, and each query and its column sub test the
' same six captions so that aliases and registered columns line up.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports System.Math
Imports System.Data.SqlClient
Partial Module Mod_Webservice_Pur
    ''' <summary>
    ''' Recreates TmpSqlTable with one row per item that sold between FromDt_Value and ToDt_Value
    ''' but not as recently as its own selling rhythm predicts. TmpSqlTable is ByRef: when blank it
    ''' is set to a name built from ModConnect.Till_Name, and the caller gets that name back to read
    ''' the table later. Returns an empty string on success, or the exception message if the drop or
    ''' the build throws.
    ''' </summary>
    Public Function Generate_Report_Purchase_SalesFreq(ByRef TmpSqlTable As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date, ByVal Default_Filter As String)
        Try
            If TmpSqlTable = "" Then TmpSqlTable = "TmpRep_" & ModConnect.Till_Name & "_SalFreq"
            ' SELECT ... INTO fails when the target already exists, so a user table (type 'U') of
            ' that name is dropped first.
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
            Con.Execute(Sql)
            Sql = "Select "
            Sql = Sql & " bill_item_code, Item_Id, Item_Name,Item_type,Brand_code,Brand_Name,Maj_code,Maj_Name,Min_Code,Min_Name,Int_Code,Int_Name "

            ' The inner derived table groups by item and bill_date, so COUNT(*) here counts
            ' distinct days on which the item sold, not bills or units.
            Sql = Sql & ", COUNT(*) as Total_Sales_Days "
            ' Freq_Days is integer division of a fixed 180 by the number of sale days: 7 sale days
            ' give 180/7 = 25, and more than 180 sale days give 0.
            Sql = Sql & ", 180/COUNT(*) as Freq_Days "
            ' Both dates become whole-day counts from day 0 before subtracting, so time of day is
            ' ignored; a last sale 30 days before ToDt_Value gives 30.
            Sql = Sql & ", datediff(dd,0,'" & Sql_Date_Text(ToDt_Value) & "') - datediff(dd,0,max(bill_date)) As Days_from_Last_Sales "
            Sql = Sql & ", max(bill_date) As Last_Sales_Date "
            ' The expected latest sale date is ToDt_Value minus (Freq_Days - 1) days. With
            ' Freq_Days 25 it falls 24 days before ToDt_Value; with Freq_Days 0 it becomes one day
            ' after ToDt_Value.
            Sql = Sql & ", DATEADD(dd, -((180/COUNT(*))-1), '" & Sql_Date_Text(ToDt_Value) & "') as Exp_Last_Sales_Date "

            Sql = Sql & " Into " & TmpSqlTable & ""
            Sql = Sql & "  from  "
            Sql = Sql & " ( Select bill_item_code, bill_date from Tran_Sales_Dtl d With(nolock) "
            Sql = Sql & " inner join Tran_Sales_Head h With(nolock) On h.bill_no = d.bill_no"
            Sql = Sql & " where bill_date >='" & Sql_Date_Text(FromDt_Value) & "'  and bill_date <= '" & Sql_Date_Text(ToDt_Value) & "'"
            Sql = Sql & " group by bill_item_code, bill_date "
            Sql = Sql & " ) a "
            ' Inner joins to the item, brand and three category tables drop any item that lacks
            ' one of these master rows.
            Sql = Sql & " inner join (Select Item_Code, item_id, Item_Name, Item_Type,Item_Brand,Item_cat_Major,Item_cat_Minor,Item_cat_inter from mast_item with (nolock)) item on Item_Code = Bill_Item_Code "
            Sql = Sql & " Inner join Mast_Brand on Brand_code=Item_Brand"
            Sql = Sql & " Inner join Mast_Category_Major On Maj_code=Item_cat_Major"
            Sql = Sql & " Inner Join Mast_Category_Minor On Min_code=Item_cat_Minor"
            Sql = Sql & " Inner join Mast_category_Inter On Int_code=Item_cat_inter"
            ' Default_Filter sits in the outer WHERE, after the joins and before grouping, so it
            ' can test item, brand and category columns and narrows which sale days are counted.
            If Default_Filter <> "" Then
                Sql = Sql & " Where (" & Default_Filter & ")"
            End If

            Sql = Sql & " group by bill_item_code, item_id, Item_Name,item_type,Brand_code,Brand_Name,Maj_code,Maj_Name,Min_Code,Min_Name,Int_Code,Int_Name  "
            ' HAVING repeats the expected-date expression instead of using the select alias. It
            ' keeps only items whose last sale is earlier than expected. Trace: 7 sale days with
            ' the last sale 30 days before ToDt_Value; 30 days back is earlier than 24 days back,
            ' so the item is kept. A last sale 10 days back would drop it.
            Sql = Sql & " having max(bill_date) < DATEADD(dd, -((180/COUNT(*))-1), '" & Sql_Date_Text(ToDt_Value) & "') "
            Sql = Sql & " order by Freq_Days, Days_from_Last_Sales Desc"
            Con.Execute(Sql)
            Generate_Report_Purchase_SalesFreq = ""
        Catch ex As Exception
            Generate_Report_Purchase_SalesFreq = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Sums TmpSqlTable by calendar month and year, optionally limited to one Purc_Book_Type;
    ''' unlike the daily and detail queries it takes no drill-down condition. Min(Purc_Date) gives a
    ''' date inside each month for the "MMMM yyyy" display column.
    ''' </summary>
    Public Function Get_Report_Purchase_BillWise_MonSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer)
        Sql = "Select"
        Sql = Sql & " month(Purc_Date) Month_Purc_Date, year(Purc_Date) Year_Purc_Date, min(Purc_Date) Purc_Date, Sum(Purc_Net_Amt) as Purc_Net_Amt"
        Sql = Sql & ", Sum(Purc_Basic_Amt) as Purc_Basic_Amt, Sum(Purc_Item_Disc_Amt) as Purc_Item_Disc_Amt, Sum(Purc_Item_Disc2_Amt) as Purc_Item_Disc2_Amt, Sum(Purc_Cash_Disc1_Amt) as Purc_Cash_Disc1_Amt, Sum(Purc_Cash_Disc2_Amt) as Purc_Cash_Disc2_Amt, Sum(GST) as GST,Sum(SGST) As SGST,Sum(CGST) As CGST,Sum(IGST) As IGST"
        Sql = Sql & ", Sum(Purc_Freight_Amt) as Purc_Freight_Amt, Sum(Purc_Packing_Amt) as Purc_Packing_Amt,Sum(Purc_Cess_Amt) as Purc_Cess_Amt,Sum(Purc_AddlCess_amt) as Purc_AddlCess_amt"
        Sql = Sql & ", Sum(Purc_Tcs_Amt) as Purc_Tcs_Amt"
        ' Each manual column is summed only when its caption is configured, so TmpSqlTable needs
        ' that column only in that case; the layout sub uses the same caption as the column
        ' header.
        If Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then
            Sql = Sql & ", Sum(Purc_Manual_Disc1_Amt) as Purc_Manual_Disc1_Amt"
        End If
        If Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then
            Sql = Sql & ", Sum(Purc_Manual_Disc2_Amt) as Purc_Manual_Disc2_Amt"
        End If
        If Config_Var_FlexInv_Manual_Ded3_Value <> String.Empty Then
            Sql = Sql & ", Sum(Purc_Manual_Disc3_Amt) as Purc_Manual_Disc3_Amt"
        End If
        If Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then
            Sql = Sql & ", Sum(Purc_Manual_Add1_Amt) as Purc_Manual_Add1_Amt"
        End If
        If Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then
            Sql = Sql & ", Sum(Purc_Manual_Add2_Amt) as Purc_Manual_Add2_Amt"
        End If
        If Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then
            Sql = Sql & ", Sum(Purc_Manual_Add3_Amt) as Purc_Manual_Add3_Amt"
        End If
        ' Round off is always summed and always comes after whichever manual columns were added.
        Sql = Sql & ", Sum(Purc_Round_Off_Amt) as Purc_Round_Off_Amt"
        Sql = Sql & " from " & TmpSqlTable
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql & " where Purc_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        Sql = Sql & " Group by month(Purc_Date), year(Purc_Date)"
        Get_Report_Purchase_BillWise_MonSum_Query = Sql
    End Function

    ''' <summary>
    ''' The caption tests here mirror the monthly query one for one. Adding a manual column in only
    ''' one place leaves a selected value with no column, or a registered column with no data.
    ''' </summary>
    Public Sub Set_Report_Purchase_BillWise_MonSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Month_Purc_Date", "Month", 0, True,,, "L", True)
        MyRep.Add("Year_Purc_Date", "Year", 0, True,,, "L", True)
        MyRep.Add("Purc_Date", "Date", 110,, "MMMM yyyy",, "L", True)
        MyRep.Add("Purc_Net_Amt", "Purchase Amount", 125,, "#,##,##,###.00", "Sum", "R",, True)
        MyRep.Add("Purc_Basic_Amt", "Basic Amount", 125,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Item_Disc_Amt", "Item Disc Amt", 100,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Item_Disc2_Amt", "Scheme Disc Amt", 100,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Cash_Disc1_Amt", "Cash1 Disc Amt", 100,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Cash_Disc2_Amt", "Cash2 Disc Amt", 100,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("GST", "GST Amount", 100,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Freight_Amt", "Freight Amount", 100,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Packing_Amt", "Packing Amount", 100,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Cess_Amt", "Cess Amount", 100,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_AddlCess_amt", "Addl Cess Amount", 100,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Tcs_Amt", "Tcs Amount", 100,, "#,##,##,###.00", "Sum", "R")
        If Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then
            MyRep.Add("Purc_Manual_Disc1_Amt", Config_Var_FlexInv_Manual_Ded1_Value, 100,, "#,##,##,###.00", "Sum", "R")
        End If
        If Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then
            MyRep.Add("Purc_Manual_Disc2_Amt", Config_Var_FlexInv_Manual_Ded2_Value, 100,, "#,##,##,###.00", "Sum", "R")
        End If
        If Config_Var_FlexInv_Manual_Ded3_Value <> String.Empty Then
            MyRep.Add("Purc_Manual_Disc3_Amt", Config_Var_FlexInv_Manual_Ded3_Value, 100,, "#,##,##,###.00", "Sum", "R")
        End If
        If Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then
            MyRep.Add("Purc_Manual_Add1_Amt", Config_Var_FlexInv_Manual_Add1_Value, 100,, "#,##,##,###.00", "Sum", "R")
        End If
        If Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then
            MyRep.Add("Purc_Manual_Add2_Amt", Config_Var_FlexInv_Manual_Add2_Value, 100,, "#,##,##,###.00", "Sum", "R")
        End If
        If Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then
            MyRep.Add("Purc_Manual_Add3_Amt", Config_Var_FlexInv_Manual_Add3_Value, 100,, "#,##,##,###.00", "Sum", "R")
        End If
        MyRep.Add("Purc_Round_Off_Amt", "Round Off", 80,, "#,##,##,###.00", "Sum", "R")
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub

    ''' <summary>
    ''' Sums TmpSqlTable per distinct Purc_Date value. Drill-down and book-type conditions are
    ''' joined with where or and, depending on which one is written first. For example, drill-down D
    ''' with book type 3 gives " where D and  Purc_Book_Type = 3".
    ''' </summary>
    Public Function Get_Report_Purchase_BillWise_DailySum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)
        Sql = "Select"
        Sql = Sql & " Purc_Date, Sum(Purc_Net_Amt) as Purc_Net_Amt"
        Sql = Sql & ", Sum(Purc_Basic_Amt) as Purc_Basic_Amt, Sum(Purc_Item_Disc_Amt) as Purc_Item_Disc_Amt, Sum(Purc_Item_Disc2_Amt) as Purc_Item_Disc2_Amt, Sum(Purc_Cash_Disc1_Amt) as Purc_Cash_Disc1_Amt, Sum(Purc_Cash_Disc2_Amt) as Purc_Cash_Disc2_Amt, Sum(GST) as GST,Sum(SGST) As SGST,Sum(CGST) As CGST,Sum(IGST) As IGST"
        Sql = Sql & ", Sum(Purc_Freight_Amt) as Purc_Freight_Amt, Sum(Purc_Packing_Amt) as Purc_Packing_Amt,Sum(Purc_Cess_Amt) as Purc_Cess_Amt,Sum(Purc_AddlCess_amt) As Purc_AddlCess_amt"
        Sql = Sql & ", Sum(Purc_Tcs_Amt) as Purc_Tcs_Amt"
        If Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then
            Sql = Sql & ", Sum(Purc_Manual_Disc1_Amt) as Purc_Manual_Disc1_Amt"
        End If
        If Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then
            Sql = Sql & ", Sum(Purc_Manual_Disc2_Amt) as Purc_Manual_Disc2_Amt"
        End If
        If Config_Var_FlexInv_Manual_Ded3_Value <> String.Empty Then
            ' The third manual deduction is aliased Purc_Gondoloa_Amt here, and the daily layout
            ' registers that same key, so the two must change together.
            Sql = Sql & ", Sum(Purc_Manual_Disc3_Amt) as Purc_Gondoloa_Amt"
        End If
        If Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then
            Sql = Sql & ", Sum(Purc_Manual_Add1_Amt) as Purc_Manual_Add1_Amt"
        End If
        If Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then
            Sql = Sql & ", Sum(Purc_Manual_Add2_Amt) as Purc_Manual_Add2_Amt"
        End If
        If Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then
            Sql = Sql & ", Sum(Purc_Manual_Add3_Amt) as Purc_Manual_Add3_Amt"
        End If
        Sql = Sql & ", Sum(Purc_Round_Off_Amt) as Purc_Round_Off_Amt"
        Sql = Sql & " from " & TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            If Drill_Down_Report_Query = String.Empty Then
                Sql = Sql & " where "
            Else
                Sql = Sql & " and "
            End If
            Sql = Sql & " Purc_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        Sql = Sql & " Group by Purc_Date"
        Get_Report_Purchase_BillWise_DailySum_Query = Sql
    End Function

    ''' <summary>
    ''' Layout for the daily totals. Purc_Date is formatted dd/MM/yyyy instead of by month, and the
    ''' optional columns follow the same caption tests as the daily query.
    ''' </summary>
    Public Sub Set_Report_Purchase_BillWise_DailySum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Purc_Date", "Date", 110,, "dd/MM/yyyy",, "L", True)
        MyRep.Add("Purc_Net_Amt", "Purchase Amount", 125,, "#,##,##,###.00", "Sum", "R",, True)
        MyRep.Add("Purc_Basic_Amt", "Basic Amount", 125,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Item_Disc_Amt", "Item Disc Amt", 100,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Item_Disc2_Amt", "Scheme Disc Amt", 100,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Cash_Disc1_Amt", "Cash1 Disc Amt", 100,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Cash_Disc2_Amt", "Cash2 Disc Amt", 100,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("GST", "GST Amount", 100,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Freight_Amt", "Freight Amount", 100,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Packing_Amt", "Packing Amount", 100,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Cess_Amt", "Cess Amount", 100,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_AddlCess_amt", "Addl Cess Amount", 100,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Tcs_Amt", "Tcs Amount", 100,, "#,##,##,###.00", "Sum", "R")
        If Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then
            MyRep.Add("Purc_Manual_Disc1_Amt", Config_Var_FlexInv_Manual_Ded1_Value, 100,, "#,##,##,###.00", "Sum", "R")
        End If
        If Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then
            MyRep.Add("Purc_Manual_Disc2_Amt", Config_Var_FlexInv_Manual_Ded2_Value, 100,, "#,##,##,###.00", "Sum", "R")
        End If
        If Config_Var_FlexInv_Manual_Ded3_Value <> String.Empty Then
            MyRep.Add("Purc_Gondoloa_Amt", Config_Var_FlexInv_Manual_Ded3_Value, 100,, "#,##,##,###.00", "Sum", "R")
        End If
        If Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then
            MyRep.Add("Purc_Manual_Add1_Amt", Config_Var_FlexInv_Manual_Add1_Value, 100,, "#,##,##,###.00", "Sum", "R")
        End If
        If Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then
            MyRep.Add("Purc_Manual_Add2_Amt", Config_Var_FlexInv_Manual_Add2_Value, 100,, "#,##,##,###.00", "Sum", "R")
        End If
        If Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then
            MyRep.Add("Purc_Manual_Add3_Amt", Config_Var_FlexInv_Manual_Add3_Value, 100,, "#,##,##,###.00", "Sum", "R")
        End If
        MyRep.Add("Purc_Round_Off_Amt", "Round Off", 80,, "#,##,##,###.00", "Sum", "R")
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub

    ''' <summary>
    ''' Selects bill-level rows from TmpSqlTable without grouping. That table must already hold the
    ''' derived Taxable_Sales_Value, Profit_Amt, Profit_Perc, ROI_Perc and Add_Ded columns, besides
    ''' the purchase amounts. The where/and joining of the drill-down and book-type conditions
    ''' follows the same pattern as the daily query.
    ''' </summary>
    Public Function Get_Report_Purchase_BillWise_Detail_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Cfg_Dist_Name_Display_Type As Integer)
        Sql = "Select"
        Sql = Sql & " Purc_No, Purc_Ref_No, Purc_Date,Purc_Paym_Type"
        Sql = Sql & ", Purc_Dist_Code, Dist_Id, "
        ' Display type 0 selects Dist_Name. Any other value selects Dist_Payable_Name under its
        ' own name, so the name of the result column changes with this setting.
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql = Sql & "Dist_Name"
        Else
            Sql = Sql & "Dist_Payable_Name"
        End If
        Sql = Sql & ", Dist_Area_Name"
        Sql = Sql & ", Purc_Inv_Dt, Purc_Inv_no, Purc_Inv_Amt"
        Sql = Sql & ", Purc_Net_Amt, Purc_Basic_Amt"
        Sql = Sql & ", Purc_Item_Disc_Amt, Purc_Item_Disc2_Amt, Purc_Cash_Disc1_Perc, Purc_Cash_Disc1_Amt"
        Sql = Sql & ", Purc_Cash_Disc2_Perc, Purc_Cash_Disc2_Amt"
        Sql = Sql & ", GST,SGST,CGST,IGST, Purc_Freight_Amt, Purc_Packing_Amt,Purc_Cess_Amt,Purc_AddlCess_amt,Purc_Tcs_Amt"
        If Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then
            Sql = Sql & ", Purc_Manual_Disc1_Amt"
        End If
        If Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then
            Sql = Sql & ", Purc_Manual_Disc2_Amt"
        End If
        If Config_Var_FlexInv_Manual_Ded3_Value <> String.Empty Then
            Sql = Sql & ", Purc_Manual_Disc3_Amt"
        End If
        If Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then
            Sql = Sql & ", Purc_Manual_Add1_Amt"
        End If
        If Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then
            Sql = Sql & ", Purc_Manual_Add2_Amt"
        End If
        If Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then
            Sql = Sql & ", Purc_Manual_Add3_Amt"
        End If
        Sql = Sql & ", Purc_Round_Off_Amt"
        Sql = Sql & ", Taxable_Sales_Value"
        Sql = Sql & ", Profit_Amt"
        Sql = Sql & ", Profit_Perc"
        Sql = Sql & ", ROI_Perc"
        Sql = Sql & ", Add_Ded"
        Sql = Sql & ", User_Id, Ctr_Code"
        Sql = Sql & " from " & TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            If Drill_Down_Report_Query = String.Empty Then
                Sql = Sql & " where "
            Else
                Sql = Sql & " and "
            End If
            Sql = Sql & " Purc_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        Get_Report_Purchase_BillWise_Detail_Query = Sql
    End Function

End Module
