' Builds the SQL text and the matching report columns for purchase acknowledgement reports
' (pending summary, pending detail, closed detail, and full detail with payment) and for the LR
' pending summary. Each Get_ function assembles its query in Sql and returns it. Its Set_
' companion registers columns on a Bp_Report, and each column key must equal a select alias or the
' column stays empty. When both take Cfg_Dist_Name_Display_Type, the query and the columns must be
' given the same value, so that Dist_Name or Dist_Payable_Name is chosen on both sides. Equal from
' and to dates become an equality test instead of between, and the company filter is always
' appended with "and" after a where clause that is always opened.
Imports ZendeNo

Partial Module Mod_Webservice_Pur

#Region "Purchase BillWise Register Report"
    Public Sub Set_Report_Purchase_BillWise_Detail_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, ByVal Cfg_Dist_Name_Display_Type As Integer)
        MyRep.Add("Purc_No", "Purchase Number", 0, True, "", "", "")
        MyRep.Add("Purc_Ref_No", "Purc No", 70)
        MyRep.Add("Purc_Date", "Date", 80, , "dd/MM/yyyy", , , True)
        MyRep.Add("Purc_Paym_Type", "Paym Type", 100)
        MyRep.Add("Purc_Dist_Code", "Dist_Code", , True)
        MyRep.Add("Dist_Id", "Dist Id", 70)
        ' Zero picks Dist_Name and any other value picks Dist_Payable_Name. This must agree with
        ' the select built by whichever query feeds these columns.
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            MyRep.Add("Dist_Name", "Dist Name", 250)
        Else
            MyRep.Add("Dist_Payable_Name", "Dist Name", 250)
        End If
        MyRep.Add("Dist_Area_Name", "Dist Area", 80)
        MyRep.Add("Purc_Inv_Dt", "Inv Date", 80, , "dd/MM/yyyy")
        MyRep.Add("Purc_Inv_no", "Inv No", 80)
        MyRep.Add("Purc_Inv_Amt", "Inv Amount", 100, , "#,##,##,###.00", , "R")
        MyRep.Add("Purc_Net_Amt", "Purc Amount", 120, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Basic_Amt", "Basic Amount", 120, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Item_Disc_Amt", "Item Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Item_Disc2_Amt", "Scheme Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Cash_Disc1_Perc", "Cash1 Disc%", 70, , "#0.00", , "R")
        MyRep.Add("Purc_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Cash_Disc2_Perc", "Cash2 Disc%", 70, , "#0.00", , "R")
        MyRep.Add("Purc_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("GST", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Freight_Amt", "Freight Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Packing_Amt", "Packing Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Cess_Amt", "Cess Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Tcs_Amt", "Tcs Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_AddlCess_amt", "Addl Cess Amount", 100, , "#,##,##,###.00", "Sum", "R")

        ' Each manual deduction or addition column is registered only when its configured label is
        ' non-empty, and that label becomes the header. For example, an empty Ded1 label means
        ' Purc_Manual_Disc1_Amt is not shown even if the query returns it.
        If Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then
            MyRep.Add("Purc_Manual_Disc1_Amt", Config_Var_FlexInv_Manual_Ded1_Value, 100, , "#,##,##,###.00", "Sum", "R")
        End If

        If Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then
            MyRep.Add("Purc_Manual_Disc2_Amt", Config_Var_FlexInv_Manual_Ded2_Value, 100, , "#,##,##,###.00", "Sum", "R")
        End If

        If Config_Var_FlexInv_Manual_Ded3_Value <> String.Empty Then
            MyRep.Add("Purc_Manual_Disc3_Amt", Config_Var_FlexInv_Manual_Ded3_Value, 100, , "#,##,##,###.00", "Sum", "R")
        End If

        If Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then
            MyRep.Add("Purc_Manual_Add1_Amt", Config_Var_FlexInv_Manual_Add1_Value, 100, , "#,##,##,###.00", "Sum", "R")
        End If

        If Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then
            MyRep.Add("Purc_Manual_Add2_Amt", Config_Var_FlexInv_Manual_Add2_Value, 100, , "#,##,##,###.00", "Sum", "R")
        End If

        If Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then
            MyRep.Add("Purc_Manual_Add3_Amt", Config_Var_FlexInv_Manual_Add3_Value, 100, , "#,##,##,###.00", "Sum", "R")
        End If

        MyRep.Add("Purc_Round_Off_Amt", "Round Off", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Taxable_Sales_Value", "SalesAmt WO-Tax", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Profit_Amt", "Profit Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("ROI_Perc", "R.O.I %", 70, , "#0.00", , "R")
        MyRep.Add("Profit_Perc", "Profit %", 70, , "#0.00", , "R")
        MyRep.Add("Add_Ded", "Total Add/Ded", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("User_Id", "User", 70)
        MyRep.Add("Ctr_Code", "Ctr Code", 70)
        ' The columns are serialised only when the caller passes a non-empty string. An empty Json
        ' comes back unchanged.
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub

    ''' <summary>
    ''' Produces one row per acknowledgement date. Recd counts all acknowledgement lines, and Pend
    ''' counts those whose Purack_Purc_No is 0, meaning they are not yet tied to a purchase.
    ''' Example: a date with 5 lines, 2 of them with purchase number 0, gives Recd 5 and Pend 2.
    ''' </summary>
    Public Function Get_Report_Purchase_BillWise_AckPendSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String,
                                                     ByVal DtpFromDt As Date, ByVal DtpToDt As Date, ByVal Prop_Multiple_Company_Code As Integer)
        Sql = "select Purack_Date"
        Sql &= ", count(Purack_No) as Recd"
        Sql &= ", Sum(case when Purack_Purc_No = 0 then 1 else 0 end) as Pend"
        Sql &= " from Tran_Purack_Dtl with (nolock)"
        ' Dates are written as eight-digit year-month-day text with no time part, and between
        ' includes both ends.
        If DtpFromDt <> DtpToDt Then
            Sql = Sql & " where Purack_Date between '" & DtpFromDt.ToString("yyyyMMdd") & "' and '" & DtpToDt.ToString("yyyyMMdd") & "'"
        Else
            Sql = Sql & " where Purack_Date = '" & DtpFromDt.ToString("yyyyMMdd") & "'"
        End If
        ' The where clause above is always present, so the company filter is joined with "and".
        Sql = Sql & Get_MCL_Filt("and", "PurAck_Comp", Prop_Multiple_Company_Code)
        Sql &= " group by Purack_Date"
        ' Dates where every acknowledgement is already linked have Pend 0 and are dropped. The
        ' summary therefore lists only dates with at least one pending line.
        Sql &= " Having Sum(case when Purack_Purc_No = 0 then 1 else 0 end) > 0"
        Return Sql
    End Function
    Public Sub Set_Report_Purchase_BillWise_AckpendSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Purack_Date", "Date", 110, False, "dd/MM/yyyy", , , True)
        MyRep.Add("Recd", "Received", 100, , , "Sum", "R", False, True)
        MyRep.Add("Pend", "Pending", 100, , , "Sum", "R", False, True)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''' <summary>
    ''' Lists the acknowledgement lines still unlinked to a purchase (Purack_Purc_No = 0). It can be
    ''' narrowed by a drill-down condition or an extra default filter.
    ''' </summary>
    Public Function Get_Report_Purchase_BillWise_AckPendDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String,
                                                     ByVal DtpFromDt As Date, ByVal DtpToDt As Date, ByVal Prop_Multiple_Company_Code As Integer, ByVal Cfg_Dist_Name_Display_Type As Integer, _
                                                     ByVal Default_Filter As String)
        Sql = "Select PurAck_No, PurAck_Ref_No, PurAck_Date, PurAck_Sno"
        Sql &= ", PurAck_Dist_Code, "
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql &= "Dist_Name"
        Else
            Sql &= "Dist_Payable_Name"
        End If
        Sql &= ", PurAck_Inv_Date, PurAck_Inv_No, PurAck_Inv_Amt"
        Sql &= " from Tran_Purack_Dtl with (nolock)"
        ' This is an inner join, so an acknowledgement whose distributor code has no
        ' Mast_Distributor row is left out of the report.
        Sql &= " Inner Join (Select Dist_Code, Dist_Name,Dist_Payable_Name,Dist_Area from Mast_Distributor with (nolock)) d on Dist_Code = PurAck_Dist_Code"
        ' A non-empty drill-down condition replaces the date range entirely. It becomes the whole
        ' first where condition, which the "and" clauses below then extend.
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query
        Else
            If DtpFromDt <> DtpToDt Then
                Sql = Sql & " where Purack_Date between '" & DtpFromDt.ToString("yyyyMMdd") & "' and '" & DtpToDt.ToString("yyyyMMdd") & "'"
            Else
                Sql = Sql & " where Purack_Date = '" & DtpFromDt.ToString("yyyyMMdd") & "'"
            End If
        End If
        Sql = Sql & " and Purack_Purc_No = 0"
        ' The default filter is wrapped in parentheses so that an OR inside it cannot escape the
        ' surrounding "and" conditions.
        If Default_Filter <> "" Then
            Sql = Sql & " and (" & Default_Filter & ") "
        End If
        Sql = Sql & Get_MCL_Filt("and", "PurAck_Comp", Prop_Multiple_Company_Code)
        Return Sql
    End Function
    Public Sub Set_Report_Purchase_BillWise_AckpendDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, ByVal Cfg_Dist_Name_Display_Type As Integer)
        MyRep.Add("PurAck_No", "Acknowledgement Number", , True, "", "", "")
        MyRep.Add("PurAck_Ref_No", "Ack No", 70)
        MyRep.Add("PurAck_Date", "Date", 80, , "dd/MM/yyyy", , , True)
        MyRep.Add("PurAck_Sno", "Sno", , True)
        MyRep.Add("PurAck_Dist_Code", "Dist Code", , True)
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            MyRep.Add("Dist_Name", "Dist Name", 250, , , , , , , , , True)
        Else
            MyRep.Add("Dist_Payable_Name", "Dist Name", 250, , , , , , , , , True)
        End If
        MyRep.Add("PurAck_Inv_Date", "Inv Date", 80, , "dd/MM/yyyy")
        MyRep.Add("PurAck_Inv_No", "Inv No", 80)
        MyRep.Add("PurAck_Inv_Amt", "Inv Amount", 100, , "#,##,##,###.00", , "R")
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub

    ''' <summary>
    ''' Lists acknowledgements already matched to a purchase. The inner join on Tran_Purc_Head keeps
    ''' only lines whose Purack_Purc_No equals an existing Purc_No, and adds that purchase's date,
    ''' number and net amount.
    ''' </summary>
    Public Function Get_Report_Purchase_BillWise_AckclosedDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String,
                                                    ByVal DtpFromDt As Date, ByVal DtpToDt As Date, ByVal Prop_Multiple_Company_Code As Integer, ByVal Cfg_Dist_Name_Display_Type As Integer, _
                                                    ByVal Default_Filter As String)
        ' The row number uses the same descending PurAck_No order as the final order by, so Sno 1
        ' is the highest acknowledgement number. The PurAck_Date column is filled from AckDtl.ts,
        ' while the where clause still filters on Purack_Date.
        Sql = "Select Row_Number() over (Order by PurAck_No desc ) AS PurAck_Sno,PurAck_No, PurAck_Ref_No, AckDtl.ts as PurAck_Date"
        Sql &= ", PurAck_Dist_Code,"
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql &= "Dist_Name"
        Else
            Sql &= "Dist_Payable_Name"
        End If
        Sql &= ", PurAck_Inv_Date, PurAck_Inv_No, PurAck_Inv_Amt"
        Sql &= ", Purc_Date, Purc_Ref_No, Purc_Net_Amt"
        Sql &= " from Tran_Purack_Dtl AckDtl with (nolock)"
        Sql &= " Inner Join (Select Dist_Code, Dist_Name,Dist_Payable_Name,Dist_Area from Mast_Distributor with (nolock)) d on Dist_Code = PurAck_Dist_Code"
        Sql &= " Inner join (Select Purc_No, Purc_Ref_No, Purc_Date, Purc_Net_Amt from Tran_Purc_Head with (nolock)) P on Purc_No = PurAck_Purc_No"

        If DtpFromDt <> DtpToDt Then
            Sql = Sql & " where Purack_Date between '" & DtpFromDt.ToString("yyyyMMdd") & "' and '" & DtpToDt.ToString("yyyyMMdd") & "'"
        Else
            Sql = Sql & " where Purack_Date = '" & DtpFromDt.ToString("yyyyMMdd") & "'"
        End If

        If Default_Filter <> "" Then
            Sql = Sql & " and (" & Default_Filter & ") "
        End If
        Sql = Sql & Get_MCL_Filt("and", "PurAck_Comp", Prop_Multiple_Company_Code)
        Sql &= " Order By PurAck_No desc"
        Return Sql
    End Function
    Public Sub Set_Report_Purchase_BillWise_AckclosedDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, ByVal Cfg_Dist_Name_Display_Type As Integer)
        ' PurAck_Date here holds the ts value, hence the format with hours and minutes.
        MyRep.Add("PurAck_Sno", "Sno", 60)
        MyRep.Add("PurAck_No", "Acknowledgement Number", , True, "", "", "")
        MyRep.Add("PurAck_Ref_No", "Ack No", 50)
        MyRep.Add("PurAck_Date", "Date", 125, , "dd/MM/yyyy HH:mm", , , True)
        MyRep.Add("PurAck_Dist_Code", "Dist Code", , True)
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            MyRep.Add("Dist_Name", "Dist Name", 200)
        Else
            MyRep.Add("Dist_Payable_Name", "Dist Name", 200)
        End If
        MyRep.Add("PurAck_Inv_Date", "Inv Date", 80, , "dd/MM/yyyy")
        MyRep.Add("PurAck_Inv_No", "Inv No", 80)
        MyRep.Add("PurAck_Inv_Amt", "Inv Amount", 100, , "#,##,##,###.00", , "R")
        MyRep.Add("Purc_Date", "Pur Date", 80, , "dd/MM/yyyy ")
        MyRep.Add("Purc_Ref_No", "Pur No", 60)
        MyRep.Add("Purc_Net_Amt", "Pur Amount", 100, , "#,##,##,###.00", , "R")
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub
    ''' <summary>
    ''' Shows every acknowledgement in the range together with its purchase and payment, if any.
    ''' Purchase and payment are left joins, so unlinked acknowledgements still appear, with blanks
    ''' from the Isnull wrappers.
    ''' </summary>
    Public Function Get_Report_Purchase_BillWise_AckDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String,
                                                   ByVal DtpFromDt As Date, ByVal DtpToDt As Date, ByVal Prop_Multiple_Company_Code As Integer, ByVal Cfg_Dist_Name_Display_Type As Integer, _
                                                   ByVal Default_Filter As String)
        Sql = "Select Row_Number() over (Order by PurAck_No desc ) AS PurAck_Sno,PurAck_No, PurAck_Ref_No, AckDtl.ts as PurAck_Date"

        Sql &= ", PurAck_Dist_Code,"

        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql &= "Dist_Name"
        Else
            Sql &= "Dist_Payable_Name"
        End If

        Sql &= ", PurAck_Inv_Date, PurAck_Inv_No, PurAck_Inv_Amt"
        ' ISNULL takes the type of its first argument, so Purc_Ref_No is converted to varchar
        ' first to let the '' replacement fit.
        Sql &= ", Isnull(Purc_Date,'')Purc_Date, Isnull(convert(varchar(10),Purc_Ref_No),'') Purc_Ref_No, Isnull(Purc_Net_Amt,'')Purc_Net_Amt"
        Sql &= ", Isnull(Out_No,'')Out_No,Isnull(Out_DAte,'')Out_DAte,Isnull(Out_Ref_No,'')Out_Ref_No,Isnull(Out_Paym_Ref_No,'')Out_Paym_Ref_No "
        ' The first nonzero of Cash, cheque, Neft and RTGS, in that order, names the mode.
        ' Example: Cash 0 and cheque 500 gives 'cheque'. When no payment row joined, these are
        ' null, every test is unknown, and the result is ''.
        Sql &= ",Case when Cash<>0 then 'Cash' When cheque<>0 then 'cheque' when Neft <>0 then 'NEFT' when RTGS<>0 then 'RTGS' Else '' end As Paym_Mode"
        Sql &= " From Tran_Purack_Dtl AckDtl with (nolock)"
        Sql &= " Inner Join (Select Dist_Code, Dist_Name,Dist_Payable_Name,Dist_Area from Mast_Distributor with (nolock)) d on Dist_Code = PurAck_Dist_Code"
        Sql &= " Left join (Select Purc_No, Purc_Ref_No, Purc_Date, Purc_Net_Amt from Tran_Purc_Head with (nolock)) P on Purc_No = PurAck_Purc_No"

        ' The derived table pairs distributor payment headers of transaction types 10 and 32 with
        ' their detail lines. A detail's Out_Ref_No is matched to the purchase number along with
        ' the distributor code. A purchase settled by several such payments yields one row per
        ' payment, so the same acknowledgement can repeat.
        Sql &= " left join (      "
        Sql &= " Select Head.Out_dist_code,Out_Date,Out_No,Out_Amt,Head.Out_Ref_No,Out_Paym_Ref_No,Dtl.Out_Ref_No as Ref_no from out_distributor Head "
        Sql &= " inner join out_distributor_dtl Dtl on dtl.Out_Tran_no=Head.Out_No "
        Sql &= " where head.out_tran_type in (10,32) "
        Sql &= " ) Paym on PurAck_Dist_Code=Out_Dist_code And ref_no=Purc_no "
        ' A left join, so a payment with no row in View_Payment_Payment still appears, just with a
        ' blank mode.
        Sql &= " left join View_Payment_Payment on Bill_Paym_No=Out_Paym_Ref_No "

        If DtpFromDt <> DtpToDt Then
            Sql = Sql & " where Purack_Date between '" & DtpFromDt.ToString("yyyyMMdd") & "' and '" & DtpToDt.ToString("yyyyMMdd") & "'"
        Else
            Sql = Sql & " where Purack_Date = '" & DtpFromDt.ToString("yyyyMMdd") & "'"
        End If

        If Default_Filter <> "" Then
            Sql = Sql & " and (" & Default_Filter & ") "
        End If
        Sql = Sql & Get_MCL_Filt("and", "PurAck_Comp", Prop_Multiple_Company_Code)
        Return Sql
    End Function

    ''' <summary>
    ''' Out_No and Out_Paym_Ref_No are selected by the query but are not registered here, so they
    ''' are not shown.
    ''' </summary>
    Public Sub Set_Report_Purchase_BillWise_AckDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, ByVal Cfg_Dist_Name_Display_Type As Integer)
        MyRep.Add("PurAck_No", "Acknowledgement Number", 0, True, "", "", "")
        MyRep.Add("PurAck_Ref_No", "Ack No", 70)
        MyRep.Add("PurAck_Date", "Date", 130, , "dd/MM/yyyy HH:mm", , , True)
        MyRep.Add("PurAck_Sno", "Sno", 60)
        MyRep.Add("PurAck_Dist_Code", "Dist Code", 0, True)
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            MyRep.Add("Dist_Name", "Dist Name", 250)
        Else
            MyRep.Add("Dist_Payable_Name", "Dist Name", 250)
        End If
        MyRep.Add("PurAck_Inv_Date", "Inv Date", 80, , "dd/MM/yyyy")
        MyRep.Add("PurAck_Inv_No", "Inv No", 80)
        MyRep.Add("PurAck_Inv_Amt", "Inv Amount", 100, , "#,##,##,###.00", , "R")
        MyRep.Add("Purc_Date", "Pur Date", 80, , "dd/MM/yyyy")
        MyRep.Add("Purc_Ref_No", "Pur No", 80)
        MyRep.Add("Purc_Net_Amt", "Pur Amount", 100, , "#,##,##,###.00", , "R")
        MyRep.Add("Out_DAte", "Paym Date", 120, , "dd/MM/yyyy", , "R")
        MyRep.Add("Out_Ref_No", "Paym No", 80)
        MyRep.Add("Paym_Mode", "Paym Mode", 120)

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub

#End Region

#Region "Purchase LrWise Register Report"
    ''' <summary>
    ''' Produces one row per LR date. Recd counts all LR headers and Pending counts those with
    ''' Lr_Status 0. Unlike the acknowledgement summary there is no having clause, so dates with
    ''' nothing pending are listed too.
    ''' </summary>
    Public Function Get_Report_Purchase_BillWise_LrPendSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, _
                                                  ByVal DtpFromDt As Date, ByVal DtpToDt As Date, ByVal Prop_Multiple_Company_Code As Integer)
        Sql = "select  Lr_Date"
        Sql &= ", count(Lr_Seq_No) as Recd"
        Sql &= ", Sum(Case when Lr_Status=0 then 1 Else 0 End) As Pending"

        Sql &= " from Tran_Lr_head with (nolock)"
        If DtpFromDt <> DtpToDt Then
            Sql = Sql & " where Lr_Date between '" & DtpFromDt.ToString("yyyyMMdd") & "' and '" & DtpToDt.ToString("yyyyMMdd") & "'"
        Else
            Sql = Sql & " where Lr_Date = '" & DtpFromDt.ToString("yyyyMMdd") & "'"
        End If
        Sql = Sql & Get_MCL_Filt("and", "LR_Comp", Prop_Multiple_Company_Code)
        Sql &= " group by Lr_Date"

        Return Sql
    End Function

    ''' <summary>
    ''' The key here is Pending, matching this query's alias. The acknowledgement summary uses Pend
    ''' instead, so the two column sets are not interchangeable.
    ''' </summary>
    Public Sub Set_Report_Purchase_BillWise_LRpendSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Lr_Date", "Date", 110, False, "dd/MM/yyyy", , , True)
        MyRep.Add("Recd", "Received", 100, , , "Sum", "R", , True)
        MyRep.Add("Pending", "Pending", 100, , , "Sum", "R", , True)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub
#End Region
End Module
