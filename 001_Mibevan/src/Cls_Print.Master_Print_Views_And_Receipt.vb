' Builds the DataViews that print routines read master and receipt data from, each by running a
' query through Con into a named table of the shared Con_DataSet and wrapping that table in a
' view. Each builder removes its table before filling so rows from an earlier print are not
' carried over. Several builders run their query and then, when ChkOffline() is true, read an
' already loaded table instead. Print_Receipt must fill the head view first, because the payment
' view and the customer lookups read its first row; it then prints in DOS mode, removes the print
' tables and disposes the views.
Partial Public Class Cls_Print

    ''' <summary>
    ''' Returns the one customer whose cust_code equals Code; Val keeps the filter a plain number.
    ''' </summary>
    Private Function Get_Cust_Master_Print_Dv(ByVal Code As Long) As DataView

        SqlQuery = " Select Cust_Code, Cust_Id, Cust_Name "
        SqlQuery += ", Cust_Address_1, Cust_Address_2, Cust_Address_3"
        SqlQuery += ", Cust_Place, Cust_City, Cust_PinCode, Cust_Mobile"
        SqlQuery += ", Cust_Gst_Number, Cust_Tin_Number, Cust_State_Code, Cust_Sales_Type"

        SqlQuery += ", Cust_Bond_No, Cust_Bond_From, Cust_Bond_To"

        SqlQuery += " from View_customer "

        SqlQuery = SqlQuery + " where cust_code = " & Val(Code)

        ' The online view below takes the whole table unfiltered, so the table is dropped first to
        ' keep an earlier customer's rows out of it.
        Con.Remove_DataTable("MastCust_Print")
        Call Con.Fill_DataSet(SqlQuery, "MastCust_Print")

        ' When offline the query still runs, but the view is filtered from Fill_Cust_Hdr instead,
        ' so that table must already be in Con_DataSet.
        If ChkOffline() = True Then
            Get_Cust_Master_Print_Dv = New DataView(Con_DataSet.Tables("Fill_Cust_Hdr"), "cust_code = " & Val(Code), "", DataViewRowState.CurrentRows)
        Else
            Get_Cust_Master_Print_Dv = New DataView(Con_DataSet.Tables("MastCust_Print"), "", "", DataViewRowState.CurrentRows)
        End If


    End Function

    Private Function Get_Dist_Master_Print_Dv(ByVal Code As Long) As DataView


        SqlQuery = " Select Dist_Code, Dist_Id, Dist_Name "
        SqlQuery += ", Dist_Address_1, Dist_Address_2, Dist_Address_3"
        SqlQuery += ", Dist_Place, Dist_City, Dist_PinCode"
        SqlQuery += ", Dist_Phone_1, Dist_Phone_2, Dist_Mobile_1, Dist_Mobile_2"
        SqlQuery += ", Dist_Email, Dist_Gst_Number"
        SqlQuery += " from view_distributor "

        ' A code of zero or less drops the where clause: Code 0 lists every distributor, Code 12
        ' only distributor 12, both sorted by Dist_Code.
        If Val(Code) > 0 Then
            SqlQuery = SqlQuery + " where Dist_Code = " & Val(Code)
        End If
        Con.Remove_DataTable("MastDist_Print")
        Call Con.Fill_DataSet(SqlQuery, "MastDist_Print")


        Get_Dist_Master_Print_Dv = New DataView(Con_DataSet.Tables("MastDist_Print"), "", "Dist_Code", DataViewRowState.CurrentRows)


    End Function

    Private Function Get_Branch_Master_Print_Dv(ByVal Code As Long) As DataView


        SqlQuery = " Select Branch_Code, Branch_Id, Branch_Name "
        SqlQuery += ", Branch_Address_1, Branch_Address_2, Branch_Address_3"
        SqlQuery += ", Branch_Place, Branch_City, Branch_PinCode, Branch_Phone_1"
        SqlQuery += " from mast_branch "

        ' Unlike the distributor query, the filter is always applied, so Code 0 returns only rows
        ' whose Branch_code is 0.
        SqlQuery = SqlQuery + " where Branch_code = " & Val(Code)

        Con.Remove_DataTable("MastBranch_Print")
        Call Con.Fill_DataSet(SqlQuery, "MastBranch_Print")


        Get_Branch_Master_Print_Dv = New DataView(Con_DataSet.Tables("MastBranch_Print"), "", "Branch_Code", DataViewRowState.CurrentRows)


    End Function

    Private Function Get_Ledger_Master_Print_Dv(ByVal Code As Long) As DataView


        ' Ledger_Payable_Name is fetched alongside the name so print code can show the payee; the
        ' view is unsorted.
        SqlQuery = " Select Ledger_Code, Ledger_Name,Ledger_Payable_Name "
        SqlQuery += " from Mast_Acc_Ledger "

        SqlQuery = SqlQuery + " where Ledger_code = " & Val(Code)

        Con.Remove_DataTable("MastLedger_Print")
        Call Con.Fill_DataSet(SqlQuery, "MastLedger_Print")


        Get_Ledger_Master_Print_Dv = New DataView(Con_DataSet.Tables("MastLedger_Print"), "", "", DataViewRowState.CurrentRows)


    End Function


    ''' <summary>
    ''' Loads every steward with no filter; offline, the already loaded Mast_Steward table is used
    ''' instead, sorted by Stew_Code either way.
    ''' </summary>
    Private Function Get_Steward_Master_Print_Dv() As DataView


        SqlQuery = " Select Stew_Code, Stew_Id, Stew_Name "
        SqlQuery += " from mast_steward "

        Con.Remove_DataTable("MastSteward_Print")
        Call Con.Fill_DataSet(SqlQuery, "MastSteward_Print")

        If ChkOffline() = True Then
            Get_Steward_Master_Print_Dv = New DataView(Con.Con_DataSet.Tables("Mast_Steward"), "", "Stew_Code", DataViewRowState.CurrentRows)
        Else
            Get_Steward_Master_Print_Dv = New DataView(Con.Con_DataSet.Tables("MastSteward_Print"), "", "Stew_Code", DataViewRowState.CurrentRows)
        End If

    End Function

    Private Function Get_Order_Type_Print_Dv() As DataView


        ' Order_Print_Copies comes with each order type, so callers can read the copy count from
        ' the same view.
        SqlQuery = " Select Order_Type_Code, Order_Type_Id, Order_Type_Name, Order_Parent_Type, Order_Print_Copies "
        SqlQuery += " from mast_order_type "

        Con.Remove_DataTable("MastOrderType_Print")
        Call Con.Fill_DataSet(SqlQuery, "MastOrderType_Print")
        If ChkOffline() = True Then
            Get_Order_Type_Print_Dv = New DataView(Con.Con_DataSet.Tables("Mast_Order_Type"), "", "Order_Type_Code", DataViewRowState.CurrentRows)
        Else
            Get_Order_Type_Print_Dv = New DataView(Con.Con_DataSet.Tables("MastOrderType_Print"), "", "Order_Type_Code", DataViewRowState.CurrentRows)
        End If

    End Function

    ''' <summary>
    ''' Same pattern as the steward lookup: all delivery boys, with the offline case reading
    ''' mast_delivery_boy from the dataset.
    ''' </summary>
    Private Function Get_DeliveryBoy_Master_Print_Dv() As DataView


        SqlQuery = " Select DelBoy_Code, DelBoy_Id, DelBoy_Name "
        SqlQuery += " from mast_delivery_boy "

        Con.Remove_DataTable("MastDeliveryBoy_Print")
        Call Con.Fill_DataSet(SqlQuery, "MastDeliveryBoy_Print")

        If ChkOffline() = True Then
            Get_DeliveryBoy_Master_Print_Dv = New DataView(Con_DataSet.Tables("mast_delivery_boy"), "", "DelBoy_Code", DataViewRowState.CurrentRows)
        Else
            Get_DeliveryBoy_Master_Print_Dv = New DataView(Con_DataSet.Tables("MastDeliveryBoy_Print"), "", "DelBoy_Code", DataViewRowState.CurrentRows)
        End If

    End Function
    ''' <summary>
    ''' All salesmen, sorted by SalesMan_Code; offline reads the mast_sales_man table already in the
    ''' dataset.
    ''' </summary>
    Private Function Get_SalesMan_Master_Print_Dv() As DataView


        SqlQuery = " Select SalesMan_Code, SalesMan_Id, SalesMan_Name "
        SqlQuery += " from mast_sales_man "


        Con.Remove_DataTable("MastSalesMan_Print")
        Call Con.Fill_DataSet(SqlQuery, "MastSalesMan_Print")
        If ChkOffline() = True Then
            Get_SalesMan_Master_Print_Dv = New DataView(Con_DataSet.Tables("mast_sales_man"), "", "SalesMan_Code", DataViewRowState.CurrentRows)
        Else
            Get_SalesMan_Master_Print_Dv = New DataView(Con_DataSet.Tables("MastSalesMan_Print"), "", "SalesMan_Code", DataViewRowState.CurrentRows)
        End If

    End Function
    ''' <summary>
    ''' Runs the batch file in a hidden window; a missing file is silently ignored.
    ''' </summary>
    Public Sub Print_BatchFile(FileName_With_Path As String)
        If System.IO.File.Exists(FileName_With_Path) = True Then
            ' The path is wrapped in double quotes so a path with spaces is passed as one file
            ' name.
            CmdPromopt_Process.StartInfo.FileName = Chr(34) & FileName_With_Path & Chr(34)
            CmdPromopt_Process.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            CmdPromopt_Process.Start()
            ' Close releases the Process component's resources without waiting for the batch run
            ' or ending it.
            CmdPromopt_Process.Close()
        End If


    End Sub


    ''' <summary>
    ''' Sets the mail fields used for sending a document from screen Screen_Code to ledger
    ''' Dist_Code.
    ''' </summary>
    Private Sub Get_Email_Status(Screen_Code As Integer, Dist_Code As Long)
        Dim Dv As DataView

        ' All fields are cleared first, so every early exit leaves them empty rather than holding
        ' values from a previous call.
        Dist_Email_Id = ""
        Email_Id = ""
        Email_Host = ""
        Email_Port = 0
        Email_UserName = ""
        Email_Password = ""

        SqlQuery = "Select Email_Id from Mast_Email_Dtl "
        SqlQuery += " where Email_Screen_Code = " & Screen_Code
        SqlQuery += " and  Email_Ledger_Code = " & Dist_Code
        ' Appending "" turns a Nothing or null result into an empty string before Trim, so no
        ' address means the check below stops the setup.
        Dist_Email_Id = Trim(Con.GetValue(SqlQuery) & "")

        If Dist_Email_Id = "" Then Exit Sub
        SqlQuery = "Select * from Mast_Email_Head "
        SqlQuery += " where Email_Screen_Code = " & Screen_Code
        Con.Remove_DataTable("Email_Settings")
        Call Con.Fill_DataSet(SqlQuery, "Email_Settings")
        Dv = New DataView(Con_DataSet.Tables("Email_Settings"), "", "", DataViewRowState.CurrentRows)

        ' With an address but no settings row for the screen, Dist_Email_Id stays set while the
        ' SMTP fields stay empty.
        If Dv.Count = 0 Then Exit Sub

        Email_Id = Trim(Dv(0)("Email_Id") & "")
        Email_Host = Trim(Dv(0)("Email_Smtp_Host") & "")
        ' Val of an empty or non-numeric port gives 0; for example "587" becomes 587.
        Email_Port = CInt(Val(Dv(0)("Email_Smtp_Port") & ""))
        Email_UserName = Trim(Dv(0)("Email_Smtp_UserName") & "")
        Email_Password = Trim(Dv(0)("Email_Smtp_Password") & "")
        ' The export print saves the document's pages here (Save_PrintPage_Sales); the mail attaches them.
        Save_Print_Path = MyappPath & "\Images\BILL"
        ' CreateDirectory does nothing when the folder already exists, so calling this on every
        ' send is harmless.
        IO.Directory.CreateDirectory(Save_Print_Path)

    End Sub

    ''' <summary>
    ''' Returns every outlet row, unfiltered and unsorted.
    ''' </summary>
    Private Function Get_Outlet_Details_Dv() As DataView

        SqlQuery = " Select Outlet_code,Outlet_Id,Outlet_Name "
        SqlQuery += " from Info_Outlet"

        Con.Remove_DataTable("OutletDetail_Print")
        Call Con.Fill_DataSet(SqlQuery, "OutletDetail_Print")
        Get_Outlet_Details_Dv = New DataView(Con_DataSet.Tables("OutletDetail_Print"), "", "", DataViewRowState.CurrentRows)
    End Function

    Public Sub Print_Receipt()
        ' The head must be loaded before the payment view, which reads Out_Paym_Ref_No from
        ' Dv_Head(0).
        Dv_Head = Get_Receipt_Print_Head_Dv()
        Dv_Dtl = Get_Receipt_Print_Dtl_Dv()
        Dv_Paym = Get_Receipt_Print_paym_Dv()
        Dv_Tender = Get_Tender_Master_Print_Dv()
        Dv_AdjustTranDtl = Get_Receipt_Print_TranDtl_Dv()

        ' Requires at least one head row for Prop_Print_RefNo; the first row's Out_Cust_Code picks
        ' the customer, for example "1045" gives 1045 and an empty value gives 0.
        Dv_Cust = Get_Cust_Master_Print_Dv(CLng(Val(Dv_Head(0)("Out_Cust_Code").ToString)))

        Dv_TranRefMast = Get_TranRef_Master_Print_Dv()

        Dim Cust_Code As Long = CLng(Val(Dv_Head(0)("Out_Cust_Code").ToString))
        ' Pending outstanding amounts are fetched for the same customer code taken from the head
        ' row.
        Dv_CustOut_Pend = Get_Sales_Print_CustOut_Dv(CLng(Val(Cust_Code)))

        ' The receipt is printed only when Prop_DosMode_Print is true, through
        ' Receipt_DosPrint_Job_01.
        If Prop_DosMode_Print = True Then
            If Prop_Print_Job_Id = 1 Then
                Receipt_DosPrint_Job_01()
            Else
                Receipt_DosPrint_Job_01()
            End If

        Else
        End If

        ' Dropping the print tables after printing stops the shared dataset from holding them
        ' until the next print refills them.
        Con.Remove_DataTable("Receipt_Print_Head")
        Con.Remove_DataTable("Receipt_Print_Dtl")
        Con.Remove_DataTable("Receipt_Print_Paym")
        Con.Remove_DataTable("MastTender_Print")
        Con.Remove_DataTable("Receipt_Print_TranDtl")
        Con.Remove_DataTable("MastDist_Print")
        Con.Remove_DataTable("Sales_Print_CustOut")

        ' Views are disposed only after printing, since the print job reads the module-level
        ' views.
        Dv_Head.Dispose()
        Dv_Dtl.Dispose()
        Dv_Tender.Dispose()
        Dv_Paym.Dispose()
        Dv_AdjustTranDtl.Dispose()
        Dv_Cust.Dispose()
        Dv_CustOut_Pend.Dispose()
    End Sub

    Private Function Get_Receipt_Print_Head_Dv() As DataView

        ' The nolock hint lets SQL Server read without shared locks, so uncommitted rows can
        ' appear; only head rows of type 9 or 31 with Out_No equal to the print number are taken.
        SqlQuery = "Select * from out_customer with (nolock) "
        SqlQuery = SqlQuery + " where Out_No = " & Val(Prop_Print_RefNo) & " and (Out_Tran_Type = 9 or Out_Tran_Type = 31)"
        Con.Remove_DataTable("Receipt_Print_Head")
        Call Con.Fill_DataSet(SqlQuery, "Receipt_Print_Head")
        Get_Receipt_Print_Head_Dv = New DataView(Con_DataSet.Tables("Receipt_Print_Head"), "", "", DataViewRowState.CurrentRows)
    End Function

    Private Function Get_Receipt_Print_Dtl_Dv() As DataView

        SqlQuery = " Select * from out_customer_dtl with (nolock)"
        ' Detail rows are matched on Out_Tran_No, the head's print number, with the same two
        ' transaction types.
        SqlQuery = SqlQuery + " where Out_Tran_No = " & Val(Prop_Print_RefNo) & " and (Out_Tran_Type = 9 or Out_Tran_Type = 31)"
        Con.Remove_DataTable("Receipt_Print_Dtl")
        Call Con.Fill_DataSet(SqlQuery, "Receipt_Print_Dtl")
        Get_Receipt_Print_Dtl_Dv = New DataView(Con_DataSet.Tables("Receipt_Print_Dtl"), "", "", DataViewRowState.CurrentRows)
    End Function

    Private Function Get_Receipt_Print_paym_Dv() As DataView
        SqlQuery = "select * from Tran_Paym_Dtl"
        ' Payment rows are found through the head's Out_Paym_Ref_No, an empty value becoming 0,
        ' and sorted by Bill_Paym_TenderType so tenders group together.
        SqlQuery = SqlQuery + " where Bill_Paym_No = " & Val(Val(Dv_Head(0)("Out_Paym_Ref_No").ToString))
        Con.Remove_DataTable("Receipt_Print_Paym")
        Call Con.Fill_DataSet(SqlQuery, "Receipt_Print_Paym")
        Get_Receipt_Print_paym_Dv = New DataView(Con_DataSet.Tables("Receipt_Print_Paym"), "", "Bill_Paym_TenderType", DataViewRowState.CurrentRows)
    End Function

    Private Function Get_Receipt_Print_TranDtl_Dv() As DataView
        Con.Remove_DataTable("Receipt_Print_TranDtl")
        ' Lists the sales bills this receipt settles: detail rows with Out_Ref_Type 3 or 4 are
        ' joined to tran_sales_head on bill_no, and columns are renamed to Tran_Type, No, Ref_No
        ' and Date.
        SqlQuery = " select Out_Ref_Type as Tran_Type, bill_no as No, bill_ref_no as Ref_No, bill_date as Date, ctr_code from tran_sales_head"
        SqlQuery += " inner join ("
        SqlQuery += " Select Out_Ref_Type, Out_Ref_No from out_customer_dtl"
        SqlQuery = SqlQuery + " where Out_Tran_No = " & Val(Prop_Print_RefNo) & " and (Out_Ref_Type = 3 or Out_Ref_Type = 4)"
        ' An inner join drops detail references with no matching bill, and a bill referenced by
        ' two detail rows appears twice.
        SqlQuery += " ) Out on Out_Ref_No = bill_no"
        Call Con.Fill_DataSet(SqlQuery, "Receipt_Print_TranDtl")
        Get_Receipt_Print_TranDtl_Dv = New DataView(Con_DataSet.Tables("Receipt_Print_TranDtl"), "", "", DataViewRowState.CurrentRows)
    End Function


End Class
