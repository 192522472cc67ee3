' Builds SQL text and matching grid column layouts for purchase reports: LR pending, LR status and
' LR closed listings read from the LR head, LR detail and distributor tables, plus item-wise and
' item-by-month purchase totals read from a caller-supplied temporary table. Each Get_*_Query
' function assembles its statement in the shared Sql variable, starting it afresh with an
' assignment, and returns it without running it. The paired Set_*_Columns sub registers one column
' on a Bp_Report for each selected alias, so the keys passed to MyRep.Add must stay identical to
' the aliases the query produces. The column layout is exported into Json only when the caller
' passes a non-empty Json.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Math
Imports System.Convert
Imports ZendeNo
Partial Module Mod_Webservice_Pur

    ''' <summary>
    ''' Returns one row per LR detail line whose head has LR_Status 0, joined to its distributor. A
    ''' non-empty Drill_Down_Report_Query replaces the date test entirely. Otherwise the range is
    ''' inclusive through between, and it becomes a plain equality when both Date values are equal.
    ''' Dates are written as unseparated yyyyMMdd literals, a form SQL Server reads the same way
    ''' under any language setting.
    ''' </summary>
    Public Function Get_Report_Purchase_BillWise_LrPendDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal DtpFromDt As Date, ByVal DtpToDt As Date, ByVal Prop_Multiple_Company_Code As Integer, ByVal Default_Filter As String)
        Sql = "Select Head.Lr_Seq_No, Lr_Seq_Ref_No,LR_Lr_No, Lr_Date, LR_Sno"
        Sql += ", Lr_Dist_Code, Dist_Name"
        Sql += ", LR_Inv_No, LR_Inv_Amt,Head.Lr_No_Of_Packages"
        Sql += " from Tran_Lr_Head Head with (nolock)"
        Sql += " Inner join tran_lr_dtl Dtl with (nolock) On Dtl.Lr_Seq_No=Head.Lr_Seq_NO"
        ' Inner joins drop any LR whose Lr_Dist_Code has no Mast_Distributor row; the derived
        ' table only narrows the distributor columns that are visible to the outer query.
        Sql += " Inner Join (Select Dist_Code, Dist_Name,Dist_Area from Mast_Distributor with (nolock)) d on Dist_Code = Lr_Dist_Code"
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query
        Else
            If DtpFromDt <> DtpToDt Then
                Sql = Sql & " where Lr_Date between '" & DtpFromDt.ToString("yyyyMMdd") & "' and '" & DtpToDt.ToString("yyyyMMdd") & "'"
            Else
                Sql = Sql & " where Lr_Date = '" & DtpFromDt.ToString("yyyyMMdd") & "'"
            End If
        End If
        ' Both branches above end in a where clause, so this status test can always begin with
        ' and; the 0 is concatenated as a bare number.
        Sql = Sql & " and Head.LR_Status = " & 0 & ""
        ' Default_Filter is wrapped in parentheses so that an OR inside it stays grouped and
        ' cannot widen the conditions written before it.
        If Default_Filter <> "" Then
            Sql = Sql & " and (" & Default_Filter & ") "
        End If
        ' The clause returned by Get_MCL_Filt for Head.Lr_Comp and Prop_Multiple_Company_Code is
        ' appended as is; the leading "and" argument lets it attach to the existing where clause.
        Sql += Get_MCL_Filt("and", "Head.Lr_Comp", Prop_Multiple_Company_Code, "", 0, False)
        Return Sql
    End Function
    ''' <summary>
    ''' Rows of the pending query are LR detail lines, so one LR can produce several rows; LR_Sno is
    ''' carried with width 0 alongside Lr_Seq_No to keep those rows distinct.
    ''' </summary>
    Public Sub Set_Report_Purchase_BillWise_LRpendDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Lr_Seq_No", "LR Entry Number", 0, True, , , "")
        MyRep.Add("Lr_Seq_Ref_No", "No", 70)
        MyRep.Add("LR_Lr_No", "LR No", 100)
        MyRep.Add("Lr_Date", "Date", 80, , "dd/MM/yyyy", , "L", True)
        MyRep.Add("LR_Sno", "Sno", 0, True)
        MyRep.Add("Lr_Dist_Code", "Dist Code", 0, True)
        MyRep.Add("Dist_Name", "Dist Name", 250)
        MyRep.Add("LR_Inv_No", "Inv No", 80)
        MyRep.Add("LR_Inv_Amt", "Inv Amount", 100, , "#,##,##,###.00", , "R")
        MyRep.Add("Lr_No_Of_Packages", "No of Pack", 100, )
        ' Json works as a request flag: an empty string leaves it untouched, and any other value
        ' is replaced by the exported column definitions.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
    ''' <summary>
    ''' Returns one row per LR head, with a Status label derived from the head's LR_Status and a
    ''' summary of its detail lines. The Lr_dtl derived table gives No_Count, the number of detail
    ''' lines, and Status, how many of those lines have a non-zero Lr_Status. The inner join leaves
    ''' out any LR that has no detail lines. No status restriction is added, so every LR in the date
    ''' range appears.
    ''' </summary>
    Public Function Get_Report_Purchase_BillWise_LRStatus_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal DtpFromDt As Date, ByVal DtpToDt As Date, ByVal Prop_Multiple_Company_Code As Integer, ByVal Default_Filter As String)
        Sql = "Select Head.Lr_Seq_No, Lr_Seq_Ref_No,LR_Lr_No, Lr_Date"
        Sql += ", Lr_Dist_Code, Dist_Name,Head.Lr_No_Of_Packages"
        ' Branch order matters for head status 2. With 3 detail lines of which 3 are non-zero, the
        ' label is 'Closed'. With 0 non-zero lines it falls to Status_Name. With 1 of 3, both
        ' earlier tests fail and 'Partially Adjusted' applies, because No_Count is at least 1
        ' after the inner join. Any head status other than 0, 1 or 2 yields an empty string.
        Sql += ", Case When Head.Lr_Status=0 then Status_Name"
        Sql += "  When Head.Lr_Status=1 Then Status_Name "
        Sql += "  When Head.Lr_Status=2 and No_Count=Status then 'Closed' "
        Sql += " When Head.Lr_Status=2 and Status=0 Then Status_Name"
        Sql += " When Head.Lr_Status=2 and No_count>0 Then 'Partially Adjusted' else '' End Status"
        Sql += " from Tran_Lr_Head Head with (nolock)"
        Sql += " Inner Join (Select Lr_seq_No,count(Lr_Seq_No) as No_Count,Sum(Case when Lr_Status<>0 then 1 else 0 End) as Status"
        Sql += " From Tran_Lr_Dtl with (nolock) group by lr_seq_no) Lr_dtl on Lr_dtl.Lr_Seq_No=Head.Lr_SEq_No"
        ' This is an inner join, so an LR whose head status has no matching Status_code row drops
        ' out of the report.
        Sql += " Inner Join Mast_Lr_Status on Status_code=Head.Lr_Status"
        Sql += " Inner Join (Select Dist_Code, Dist_Name,Dist_Area from Mast_Distributor with (nolock)) d on Dist_Code = Lr_Dist_Code"
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query
        Else
            If DtpFromDt <> DtpToDt Then
                Sql = Sql & " where Lr_Date between '" & DtpFromDt.ToString("yyyyMMdd") & "' and '" & DtpToDt.ToString("yyyyMMdd") & "'"
            Else
                Sql = Sql & " where Lr_Date = '" & DtpFromDt.ToString("yyyyMMdd") & "'"
            End If
        End If
        If Default_Filter <> "" Then
            Sql = Sql & " and (" & Default_Filter & ") "
        End If
        Sql += Get_MCL_Filt("and", "Lr_Comp", Prop_Multiple_Company_Code, "", 0, False)
        Return Sql
    End Function
    ''' <summary>
    ''' Same columns as the pending layout minus the line-level LR_Sno, LR_Inv_No and LR_Inv_Amt,
    ''' which this head-level query does not select, plus the derived Status label.
    ''' </summary>
    Public Sub Set_Report_Purchase_BillWise_LRStatus_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Lr_Seq_No", "LR Entry Number", 0, True, , , "")
        MyRep.Add("Lr_Seq_Ref_No", "No", 70)
        MyRep.Add("LR_Lr_No", "LR No", 100)
        MyRep.Add("Lr_Date", "Date", 80, , "dd/MM/yyyy", , "L", True)
        MyRep.Add("Lr_Dist_Code", "Dist Code", 0, True)
        MyRep.Add("Dist_Name", "Dist Name", 250)
        MyRep.Add("Lr_No_Of_Packages", "No of Pack", 100, )
        MyRep.Add("Status", "LR Status", 120, )
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
    ''' <summary>
    ''' Returns one row per LR detail line that has been matched to a purchase, adding who picked it
    ''' up and that purchase's Purc_Ref_No and Purc_Date. The inner join from Lr_Purc_No to
    ''' Tran_Purc_Head is what restricts the rows: a line whose Lr_Purc_No matches no purchase head
    ''' is dropped. No LR status test is added.
    ''' </summary>
    Public Function Get_Report_Purchase_BillWise_LRclosed_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal DtpFromDt As Date, ByVal DtpToDt As Date, ByVal Prop_Multiple_Company_Code As Integer, ByVal Default_Filter As String)
        Sql = "Select Dtl.Lr_Seq_No, Lr_Seq_Ref_No,LR_Lr_No,Lr_Date, LR_Sno"
        Sql += ", Lr_Dist_Code, Dist_Name"
        ' Lr_No_Of_Packages comes from the detail line here, whereas the pending and status
        ' queries read it from the head.
        Sql += ", LR_Inv_No, LR_Inv_Amt,Dtl.Lr_No_Of_Packages,Lr_Pickedby,Purc_Ref_No,Purc_Date"
        Sql += " from Tran_Lr_Dtl Dtl with (nolock)"
        Sql += " Inner join Tran_Lr_Head head with (nolock) on Dtl.Lr_Seq_No=Head.Lr_Seq_NO"
        Sql += " Inner Join (Select Dist_Code, Dist_Name,Dist_Area from Mast_Distributor with (nolock)) d on d.Dist_Code = Lr_Dist_Code"
        Sql += " Inner Join (Select Purc_No,Purc_Date,Purc_Ref_No From Tran_Purc_Head With (nolock)) Purc on Purc_No=Lr_Purc_No"
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query
        Else
            If DtpFromDt <> DtpToDt Then
                Sql = Sql & " where Lr_Date between '" & DtpFromDt.ToString("yyyyMMdd") & "' and '" & DtpToDt.ToString("yyyyMMdd") & "'"
            Else
                Sql = Sql & " where Lr_Date = '" & DtpFromDt.ToString("yyyyMMdd") & "'"
            End If
        End If
        If Default_Filter <> "" Then
            Sql = Sql & " and (" & Default_Filter & ") "
        End If
        Sql += Get_MCL_Filt("and", "Head.Lr_Comp", Prop_Multiple_Company_Code, "", 0, False)
        Return Sql
    End Function
    ''' <summary>
    ''' Purc_Ref_No and Purc_Date are captioned Grn No and Grn Date; Purc_Date is registered without
    ''' the dd/MM/yyyy format that Lr_Date gets.
    ''' </summary>
    Public Sub Set_Report_Purchase_BillWise_LRclosed_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Lr_Seq_No", "LR Entry Number", 0, True, , , "")
        MyRep.Add("Lr_Seq_Ref_No", "No", 70)
        MyRep.Add("LR_Lr_No", "LR No", 100)
        MyRep.Add("Lr_Date", "Date", 80, , "dd/MM/yyyy", , "L", True)
        MyRep.Add("LR_Sno", "Sno", 0, True)
        MyRep.Add("Lr_Dist_Code", "Dist Code", 0, True)
        MyRep.Add("Dist_Name", "Dist Name", 250)
        MyRep.Add("LR_Inv_No", "Inv No", 80)
        MyRep.Add("LR_Inv_Amt", "Inv Amount", 100, , "#,##,##,###.00", , "R")
        MyRep.Add("Lr_No_Of_Packages", "No of Pack", 100)
        MyRep.Add("Lr_Pickedby", "Picked By", 100)
        MyRep.Add("Purc_Ref_No", "Grn No", 100)
        MyRep.Add("Purc_Date", "Grn Date", 100)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
    ''' <summary>
    ''' Totals the rows of TmpSqlTable per item (Purc_Item_Code, Item_Id, Item_Name), so that table
    ''' must already hold these columns, every summed amount and Purc_Book_Type. Sql_Where tracks
    ''' which joiner the next condition needs: it starts as " where " and switches to " and " once
    ''' any condition has been written. Example: with no drill-down, book type 2 and default filter
    ''' F, the text becomes " where  Purc_Book_Type = 2 and F".
    ''' </summary>
    Public Function Get_Report_Purchase_ItemWise_ProdSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String)
        Sql = "Select "
        Sql += " Purc_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Sql += ", Sum(Purc_Recd_Qty) as Purc_Recd_Qty"
        Sql += ", Sum(Purc_Free_Qty) as Purc_Free_Qty"
        Sql += ", Sum(Purc_Net_Amt) as Purc_Net_Amt"
        Sql += ", Sum(Purc_Basic_Amt) as Purc_Basic_Amt"
        Sql += ", Sum(Purc_Item_Disc_Amt) as Purc_Item_Disc_Amt"
        Sql += ", Sum(Purc_Item_Disc2_Amt) as Purc_Item_Disc2_Amt"
        Sql += ", Sum(Purc_Cash_Disc1_Amt) as Purc_Cash_Disc1_Amt"
        Sql += ", Sum(Purc_Cash_Disc2_Amt) as Purc_Cash_Disc2_Amt"
        Sql += ", Sum(GST) as GST,Sum(SGST) As SGST,Sum(CGST) As CGST,Sum(IGST) As IGST"
        Sql += ", Sum(Purc_Cess_Amt) as Cess_Amt"
        Sql += ", Sum(Purc_AddlCess_Amt) as Addl_Cess_Amt"
        Sql += ", Sum(Purc_Tcs_Amt) as Purc_Tcs_Amt"
        Sql += ", Sum(Purc_Freight_Amt) as Purc_Freight_Amt"
        Sql += ", Sum(Purc_Packing_Amt) as Purc_Packing_Amt"
        Sql = Sql & " From " & TmpSqlTable
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        ' A book type of 0 or less adds no condition, so rows of every book type are totalled.
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql & Sql_Where & " Purc_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If
        ' Def_Filter is appended as written, without the parentheses the LR queries put around
        ' their default filter.
        If Def_Filter <> "" Then
            Sql = Sql & Sql_Where & Def_Filter
        End If
        Sql += " Group by "
        Sql += " Purc_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Return Sql
    End Function
    ''' <summary>
    ''' Keys match the item-total aliases, including Cess_Amt and Addl_Cess_Amt, which the query
    ''' renames from Purc_Cess_Amt and Purc_AddlCess_Amt.
    ''' </summary>
    Public Sub Set_Report_Purchase_ItemWise_ProdSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Purc_Item_Code", "ItemCode", 0, True)
        MyRep.Add("Item_Id", "Item Id", 80)
        MyRep.Add("Item_Name", "Item Name", 250, , , , , True)
        MyRep.Add("Purc_Recd_Qty", "Qty", 100, , , "Sum", "R")
        MyRep.Add("Purc_Free_Qty", "Free Qty", 100, , , "Sum", "R")
        MyRep.Add("Purc_Net_Amt", "Item Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Basic_Amt", "Basic Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Item_Disc_Amt", "Item Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Item_Disc2_Amt", "Scheme Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("GST", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Cess_Amt", "Cess Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Addl_Cess_Amt", "AddlCess Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Tcs_Amt", "Tcs Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Freight_Amt", "Freight Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Packing_Amt", "Packing Amt", 100, , "#,##,##,###.00", "Sum", "R")
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
    ''' <summary>
    ''' Uses the same filtering as the item totals, but also groups by calendar month and year of
    ''' Purc_Date, giving one row per item per month. Min(Purc_Date) supplies a real date inside
    ''' that month. For example, purchases on the 5th and 20th of a month yield the 5th, which the
    ''' layout prints as month name and year.
    ''' </summary>
    Public Function Get_Report_Purchase_ItemWise_ProdMonSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String)
        Sql = "Select "
        Sql += " Purc_Item_Code"
        Sql += ", Month(Purc_Date) As Month_Purc_Date"
        Sql += ", Year(Purc_Date) As Year_Purc_Date"
        Sql += ", Min(Purc_Date) As Purc_Date"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Sql += ", Sum(Purc_Recd_Qty) as Purc_Recd_Qty"
        Sql += ", Sum(Purc_Free_Qty) as Purc_Free_Qty"
        Sql += ", Sum(Purc_Net_Amt) as Purc_Net_Amt"
        Sql += ", Sum(Purc_Basic_Amt) as Purc_Basic_Amt"
        Sql += ", Sum(Purc_Item_Disc_Amt) as Purc_Item_Disc_Amt"
        Sql += ", Sum(Purc_Item_Disc2_Amt) as Purc_Item_Disc2_Amt"
        Sql += ", Sum(Purc_Cash_Disc1_Amt) as Purc_Cash_Disc1_Amt"
        Sql += ", Sum(Purc_Cash_Disc2_Amt) as Purc_Cash_Disc2_Amt"
        Sql += ", Sum(GST) as GST,Sum(SGST) As SGST,Sum(CGST) As CGST,Sum(IGST) As IGST"
        Sql += ", Sum(Purc_Cess_Amt) as Cess_Amt"
        Sql += ", Sum(Purc_AddlCess_Amt) as Addl_Cess_Amt"
        Sql += ", Sum(Purc_Tcs_Amt) as Purc_Tcs_Amt"
        Sql += ", Sum(Purc_Freight_Amt) as Purc_Freight_Amt"
        Sql += ", Sum(Purc_Packing_Amt) as Purc_Packing_Amt"
        Sql = Sql & " From " & TmpSqlTable
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql & Sql_Where & " Purc_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If
        If Def_Filter <> "" Then
            Sql = Sql & Sql_Where & Def_Filter
        End If
        Sql += " Group by "
        Sql += " Purc_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Sql += ", Month(Purc_Date),Year(Purc_Date)"
        ' The sort uses the Purc_Date alias, the earliest purchase in each item-month, so later
        ' months come first; rows falling on the same earliest date have no set order between
        ' them.
        Sql += " Order By Purc_Date desc"
        Return Sql
    End Function
    ''' <summary>
    ''' Month_Purc_Date and Year_Purc_Date are registered with width 0. Purc_Date, formatted "MMMM
    ''' yyyy" and captioned Month, is the one month column given a width.
    ''' </summary>
    Public Sub Set_Report_Purchase_ItemWise_ProdMonSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Purc_Item_Code", "ItemCode", 0, True)
        MyRep.Add("Month_Purc_Date", "Month", 0, True, , , "L", True)
        MyRep.Add("Year_Purc_Date", "Year", 0, True, , , "L", True)
        MyRep.Add("Purc_Date", "Month", 110, , "MMMM yyyy", , "L", True)
        MyRep.Add("Item_Id", "Item Id", 80)
        MyRep.Add("Item_Name", "Item Name", 250, , , , , True)
        MyRep.Add("Purc_Recd_Qty", "Qty", 100, , , "Sum", "R")
        MyRep.Add("Purc_Free_Qty", "Free Qty", 100, , , "Sum", "R")
        MyRep.Add("Purc_Net_Amt", "Item Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Basic_Amt", "Basic Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Item_Disc_Amt", "Item Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Item_Disc2_Amt", "Scheme Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("GST", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Cess_Amt", "Cess Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Addl_Cess_Amt", "AddlCess Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Tcs_Amt", "Tcs Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Freight_Amt", "Freight Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Packing_Amt", "Packing Amt", 100, , "#,##,##,###.00", "Sum", "R")
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
End Module
