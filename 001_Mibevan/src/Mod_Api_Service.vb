''' <summary>
''' Builds SQL text and message text for outgoing API calls; none of these functions runs a query
''' itself. Get_Api_Url gives the query that reads an API's configuration rows. Get_Api_Data gives
''' the query whose columns supply a message's fields, chosen by the API code and a transaction
''' number. Get_Api_PaymData turns the rows of the distributor payment query (code 2012/4012) into
''' readable text. That text is formatted for WhatsApp or as plain comma-separated text. Sql_Text is
''' the only place where free text is quoted before it goes into the SQL.
''' </summary>
Module Mod_Api_Service

    ''' <summary>
    ''' Makes a T-SQL string literal by doubling each single quote and wrapping the result in
    ''' quotes, so O'Neil becomes 'O''Neil'. Calling it with Nothing throws, because Replace is
    ''' called on the value.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As String) As String
        Return "'" & Value.Replace("'", "''") & "'"
    End Function

    ''' <summary>
    ''' Returns query text, not a URL. The query yields one row per configuration detail row, and
    ''' each row repeats the head's URL, request type and content type beside one parameter key and
    ''' value.
    ''' </summary>
    Public Function Get_Api_Url(ByVal Code As String) As String
        Dim SqlStr As String = ""

        SqlStr = "select Api_Url, Api_RequestType, Api_ContentType, Api_Param_Key, Api_Param_Value"
        SqlStr += " from Api_Config_head h"
        SqlStr += " inner join Api_Config_Dtl d on d.Api_Code = h.Api_Code"
        ' Val keeps only the leading number of Code, so "2001" gives 2001 and text with no leading
        ' digits gives 0.
        SqlStr += " where h.Api_Code = " & Val(Code)
        ' Ordering by Api_Sno keeps the parameters in a fixed order for whoever assembles the
        ' request.
        SqlStr += " order by Api_Sno"

        Return SqlStr
    End Function

    ''' <summary>
    ''' Tran_No is a bill, customer, due, payment or loyalty transaction key, depending on Code.
    ''' Tran_Sub_Details either picks a variant of the query or supplies a value such as a loyalty
    ''' program code or transaction type. Most branches write Cust_Mobile into their output columns,
    ''' so the caller can find the recipient the same way in each case.
    ''' </summary>
    Public Function Get_Api_Data(ByVal Code As String, ByVal Tran_No As Long, ByVal Tran_Sub_Details As String) As String
        Dim SqlStr As String = ""

        ' Codes are matched as exact strings, and any code not listed here returns an empty
        ' string.
        Select Case Code
            Case "-44"
                ' Code -44 puts the number itself into the Cust_Mobile column, so no table is
                ' read.
                SqlStr = "select " & Tran_No & " as Cust_Mobile"
            Case "444444"
                ' With no sub details, the mobile number is looked up from the customer code.
                ' Otherwise the sub details text itself becomes the mobile number, quoted through
                ' Sql_Text.
                If Tran_Sub_Details = "" Then
                    SqlStr = "select Cust_Mobile from Mast_Customer where Cust_Code = " & Tran_No
                Else
                    SqlStr = "select " & Sql_Text(Tran_Sub_Details) & " as Cust_Mobile "
                End If

            Case "2001", "4001", "4013" 'Cashmemo, Salesreturn, orderoverdue
                ' When the sub details are empty or contain "https" in any letter case, one bill
                ' is read by Bill_No. Any other sub details switch to the split-bill query below,
                ' which reads by Bill_split_bno_pk.
                If Tran_Sub_Details = "" Or InStr(Tran_Sub_Details.ToLower, "https".ToLower) > 0 Then
                    SqlStr = "select Bill_split_bno_pk, Cust_Title, Cust_Name, Cust_Mobile, Bill_Date, Bill_Ref_No, Bill_Net_Amt"
                    SqlStr += ", isnull(loyprg_points, 0) as loyprg_points"
                    SqlStr += " from Tran_Sales_Head h with (nolock)"
                    SqlStr += " inner join Mast_Customer with (nolock) on Cust_Code = Bill_Cust_Code"

                    ' Only loyalty detail rows with transaction type 3 or 4 are joined to the
                    ' bill. Because both loyalty joins are outer joins, a bill without loyalty
                    ' still returns a row, with loyprg_points set to 0 by isnull.
                    SqlStr += " left outer join (Select loyprg_code, loyprg_cust_code, loyprg_tran_no from Tran_LoyaltyPrg_Dtl with (nolock)"
                    SqlStr += " where (loyprg_tran_type = 3 or loyprg_tran_type = 4)) LoyDtl on loyprg_tran_no = Bill_No"

                    SqlStr += " left outer join (Select loyprg_code, loyprg_cust_code, loyprg_points from Tran_LoyaltyPrg_Head with (nolock))"
                    SqlStr += " LoyHead on LoyHead.loyprg_code = LoyDtl.loyprg_code and LoyHead.loyprg_cust_code = LoyDtl.loyprg_cust_code"

                    SqlStr += " where Bill_No = " & Tran_No
                Else
                    ' This variant groups every bill that shares one split key into a single row.
                    ' Net amounts are summed, and max picks one value for the other columns, so
                    ' bills of 400 and 600 give Bill_Net_Amt 1000.
                    SqlStr = "select max(Bill_split_bno_pk) as Bill_split_bno_pk, max(Cust_Title) as Cust_Title, max(Cust_Name) as Cust_Name, max(Cust_Mobile) as Cust_Mobile, max(Bill_Date) as Bill_Date, max(Bill_Ref_No) as Bill_Ref_No, sum(Bill_Net_Amt) as Bill_Net_Amt"
                    SqlStr += ", max(isnull(loyprg_points, 0)) as loyprg_points"
                    SqlStr += " from Tran_Sales_Head h with (nolock)"
                    SqlStr += " inner join Mast_Customer with (nolock) on Cust_Code = Bill_Cust_Code"

                    SqlStr += " left outer join (Select loyprg_code, loyprg_cust_code, loyprg_tran_no from Tran_LoyaltyPrg_Dtl with (nolock)"
                    SqlStr += " where (loyprg_tran_type = 3 or loyprg_tran_type = 4)) LoyDtl on loyprg_tran_no = Bill_No"

                    SqlStr += " left outer join (Select loyprg_code, loyprg_cust_code, loyprg_points from Tran_LoyaltyPrg_Head with (nolock))"
                    SqlStr += " LoyHead on LoyHead.loyprg_code = LoyDtl.loyprg_code and LoyHead.loyprg_cust_code = LoyDtl.loyprg_cust_code"

                    SqlStr += " where Bill_split_bno_pk = " & Tran_No
                End If

            Case "2002", "4002" 'customer birthdayconfig
                SqlStr = "select Cust_Title, Cust_Name, Cust_Mobile"
                SqlStr += " from Mast_Customer with (nolock)"
                SqlStr += " where Cust_Code = " & Tran_No

            Case "2003", "4003" 'customer loyalty
                SqlStr = "select Cust_Title, Cust_Name, Cust_Mobile"
                SqlStr += ", isnull(loyprg_points, 0) as loyprg_points"
                SqlStr += ", GetDate() as Bill_date"
                SqlStr += " from Mast_Customer with (nolock)"
                SqlStr += " left outer join (Select loyprg_code, loyprg_cust_code, loyprg_points from Tran_LoyaltyPrg_Head with (nolock))"
                ' Val turns the sub details into the loyalty program code, so empty or non-numeric
                ' text gives program 0.
                SqlStr += " LoyHead on LoyHead.loyprg_code = " & Val(Tran_Sub_Details) & " and LoyHead.loyprg_cust_code = cust_code"

                ' A customer whose points for that program are zero, or who has no points at all,
                ' gets no row.
                SqlStr += " where Cust_Code = " & Tran_No & " and isnull(loyprg_points, 0) <> 0"

            Case "2004", "4004"
                SqlStr = "Select Cust_Name, Cust_Mobile, Bill_date, Bill_Ref_No, DelBoy_Name, DelBoy_Mobile "
                SqlStr += " from Tran_Delivery with (nolock)"
                SqlStr += " left outer join (Select DelBoy_Code, DelBoy_Name, DelBoy_Mobile from mast_delivery_boy) d on DelBoy_Code = Deliv_By"
                ' The sales head subquery is already limited to the same bill as the delivery
                ' filter, so only that bill's date and reference join in.
                SqlStr += " left outer join (Select Bill_no, Bill_date, Bill_Ref_No, Bill_Cust_Code from Tran_Sales_Head  with (nolock) where Bill_No = " & Tran_No & ") s on Bill_No = Deliv_Bill_No"
                SqlStr += " left outer join (Select Cust_Code, Cust_Name, Cust_Mobile from Mast_Customer with (nolock)) c on Cust_code = Bill_cust_code"
                SqlStr += " where Deliv_Bill_No = " & Tran_No

            Case "2005", "4005"
                SqlStr = "select Cust_Title, Cust_Name, Cust_Mobile"
                SqlStr += ", due_date as date, due_ref_no as ref_no, due_ref_amt*-1 as Amt"
                SqlStr += ", Tot_Pending"

                SqlStr += " from due_customer with (nolock)"
                ' Tot_Pending sums every due row of the customer, not only this transaction. Each
                ' row's own amount is shown with its sign flipped through *-1.
                SqlStr += " inner join (Select Due_Cust_Code Pend_Cust_Code, Sum(due_ref_amt) as Tot_Pending from due_customer with (nolock) group by Due_Cust_Code) p on Pend_Cust_Code = Due_Cust_Code"
                SqlStr += " left outer join (select Cust_Code, Cust_Title, Cust_Name, Cust_Mobile from Mast_Customer with (nolock)) Cust on Cust_Code = Due_Cust_Code"
                ' Only due transaction types 11 and 33 are returned for this number.
                SqlStr += " where Due_No = " & Tran_No & " and Due_Tran_Type in (11, 33)"

            Case "2006", "4006"
                SqlStr = "select Cust_Title, Cust_Name, Cust_Mobile"
                SqlStr += ", Out_date as date, Out_ref_no as ref_no, Out_ref_amt*-1 as Amt"
                SqlStr += ", Tot_Pending"

                SqlStr += " from Out_customer with (nolock)"
                SqlStr += " inner join (Select Out_Cust_Code Pend_Cust_Code, Sum(Out_ref_amt) as Tot_Pending from Out_customer with (nolock) group by Out_Cust_Code) p on Pend_Cust_Code = Out_Cust_Code"
                SqlStr += " left outer join (select Cust_Code, Cust_Title, Cust_Name, Cust_Mobile from Mast_Customer with (nolock)) Cust on Cust_Code = Out_Cust_Code"
                ' This mirrors the due query above for the Out_customer table, limited to
                ' transaction types 9 and 31.
                SqlStr += " where Out_No = " & Tran_No & " and Out_Tran_Type in (9, 31)"

            Case "2007", "4007" 'loyalty redeem points
                SqlStr = "Select Cust_Title, Cust_Name, Cust_Mobile, abs(d.LoyPrg_Points) as LoyPrg_Points"
                ' An empty Bill_Ref_No keeps the same column list as the earn-points query below,
                ' so one template can serve both.
                SqlStr += ", '' as Bill_Ref_No"
                SqlStr += ", Ts as Bill_Date, h.LoyPrg_Points as Tot_Points"
                SqlStr += " from Tran_LoyaltyPrg_Dtl d with (nolock)"

                SqlStr += " inner join (Select LoyPrg_Code, LoyPrg_Cust_Code, LoyPrg_Points from Tran_LoyaltyPrg_Head with (nolock)) h on h.LoyPrg_Code = d.LoyPrg_Code and h.LoyPrg_Cust_Code = d.LoyPrg_Cust_Code"
                SqlStr += " inner join (Select Cust_Code, Cust_Title, Cust_Name, Cust_Mobile from Mast_Customer) cust on Cust_Code = d.LoyPrg_Cust_code"
                ' Type 16 rows are read here, and type 38 rows in the next case. abs shows the
                ' points as positive, while Tot_Points comes from the head balance.
                SqlStr += " where LoyPrg_Tran_No = " & Tran_No & " and LoyPrg_Tran_Type = 16"

            Case "2008", "4008" 'loyalty bill earn points
                SqlStr = "Select Cust_Title, Cust_Name, Cust_Mobile, abs(d.LoyPrg_Points) as LoyPrg_Points"
                SqlStr += " , LoyPrg_Tran_RefNo as Bill_Ref_No"
                SqlStr += " , Ts as Bill_Date, h.LoyPrg_Points as Tot_Points"
                SqlStr += " from Tran_LoyaltyPrg_Dtl d with (nolock)"

                SqlStr += " inner join (Select LoyPrg_Code, LoyPrg_Cust_Code, LoyPrg_Points from Tran_LoyaltyPrg_Head with (nolock)) h on h.LoyPrg_Code = d.LoyPrg_Code and h.LoyPrg_Cust_Code = d.LoyPrg_Cust_Code"
                SqlStr += " inner join (Select Cust_Code, Cust_Title, Cust_Name, Cust_Mobile from Mast_Customer) cust on Cust_Code = d.LoyPrg_Cust_code"
                SqlStr += " where LoyPrg_Tran_No = " & Tran_No & " and LoyPrg_Tran_Type = 38"

            Case "2011", "4011"
                SqlStr = "select Cust_Name, Cust_Mobile"
                SqlStr += " from Mast_Customer with (nolock)"
                SqlStr += " where Cust_Code = " & Tran_No

            Case "2012", "4012" 'CND
                ' The distributor's first mobile number is renamed Cust_Mobile. The amount,
                ' Ref_No, out_dis_amt, Invoice_No and invoice_amt columns are the ones
                ' Get_Api_PaymData reads.
                SqlStr = "select Dist_Name, Dist_Mobile as Cust_Mobile"
                SqlStr += ", Out_date as date, h.Out_ref_no as ref_no, h.Out_amt*-1 as Amt, out_dis_amt"

                SqlStr += ", Invoice_No"

                SqlStr += ", d.Out_ref_amt*-1 as invoice_amt"

                SqlStr += " from Out_Distributor h with (nolock)"
                SqlStr += " inner join Out_Distributor_Dtl d on d.Out_Tran_No = h.Out_No and d.Out_Tran_Type = h.Out_Tran_Type and d.Out_Dist_Code = h.Out_Dist_Code"

                ' For each detail line of the payment, this join finds the distributor document it
                ' refers to by reference number and type. That document's own Out_Ref_No is used
                ' as Invoice_No. The tab characters only act as whitespace in the SQL.
                SqlStr += " left outer join ("
                SqlStr += vbTab & " select d.Out_Dist_Code, d.Out_Tran_No, d.Out_Tran_Type, invoice_no from Out_Distributor_Dtl d"
                SqlStr += vbTab & " inner join (select Out_Dist_Code, Out_No, out_Ref_no as invoice_no, Out_Tran_Type from Out_Distributor with (nolock)) h on h.Out_No = d.Out_Tran_No and h.Out_Tran_Type = d.Out_Tran_Type and h.Out_Dist_Code = d.Out_Dist_Code"
                SqlStr += " ) l on l.Out_Tran_No = d.Out_ref_No and l.Out_Tran_Type = d.Out_ref_Type and l.Out_Dist_Code = d.Out_Dist_Code"

                SqlStr += " left outer join (select Dist_Code, Dist_Name, Dist_Mobile_1 as Dist_Mobile from Mast_Distributor with (nolock)) Dist on Dist_Code = h.Out_Dist_Code"

                ' Each detail line gives one row, so a payment that settles three invoices returns
                ' three rows. Each of those rows repeats the same header amount and discount.
                SqlStr += " where h.Out_No = " & Tran_No & " and h.Out_Tran_Type in (10, 32)"

            Case "3001"
                ' The three address lines are joined with single spaces into one Cust_Addr column.
                ' The bill number is shown as counter code, a slash, then the reference number.
                SqlStr = "select Cust_Name, Cust_Mobile, Cust_Address_1 + ' ' + Cust_Address_2 + ' ' + Cust_Address_3 Cust_Addr"
                SqlStr += " , Ctr_Code + '/' + cast(Bill_Ref_No as varchar(20)) Bill_no, Bill_date, Bill_Basic_Amt, Bill_Vat_Amt, Bill_Net_Amt"
                SqlStr += " from Tran_Sales_Head with (nolock)"
                SqlStr += " inner join Mast_Customer on Cust_Code = bill_Cust_Code"
                SqlStr += " where Bill_No = " & Tran_No

            Case "3002" 'loyaltyconfig
                SqlStr = "Select Cust_Code, Cust_CRM_Code, Cust_Name, Cust_Mobile, h.LoyPrg_Code, h.LoyPrg_Amount, h.LoyPrg_Points"
                SqlStr += " from Tran_LoyaltyPrg_dtl d with (nolock)"
                SqlStr += " inner join (Select LoyPrg_Code, LoyPrg_Cust_Code, LoyPrg_Amount, LoyPrg_Points from Tran_LoyaltyPrg_Head with (nolock)) h on h.LoyPrg_Code = d.LoyPrg_Code and h.LoyPrg_Cust_Code = d.LoyPrg_Cust_Code"
                SqlStr += " inner join (Select Cust_Code, Cust_CRM_Code, Cust_Name, Cust_Mobile from Mast_Customer with (nolock)) c on Cust_Code = d.LoyPrg_Cust_Code"
                SqlStr += " where LoyPrg_Tran_Type = " & Val(Tran_Sub_Details) & " and LoyPrg_Tran_No = " & Tran_No

            Case "3004" 'NewBarcode
                ' The sub details choose between invoice head (INV), invoice lines (INVDtl),
                ' credit note head (CRN) and credit note lines (CRNDtl). Any other value leaves
                ' the result empty.
                If Tran_Sub_Details = "INV" Then
                    SqlStr = "select Cust_Gst_Number, Cust_Name, Cust_Mobile, Cust_Address_1, Cust_Address_2, Cust_Place"
                    SqlStr += " , Cust_PinCode, Cust_State_Code, Cust_Mobile, Cust_Email"
                    SqlStr += " , Ctr_Code + '/' + Bill_Prefix + cast(Bill_Ref_No as varchar(20)) Bill_no, Bill_date, Bill_Type"

                    ' Basic amount is net minus tax and cess, plus all discounts added back. For
                    ' example, net 1180 with VAT 180, no cess and 50 discount gives a basic amount
                    ' of 1050.
                    SqlStr += " , (Bill_Net_Amt - Bill_Vat_Amt - Bill_Cess_Amt - Bill_AddlCess_Amt) + (Bill_Item_Disc_Amt + Bill_Cash_Disc1_Amt + Bill_Redeem_Dis_amt + Bill_Item_Disc2_Amt + Bill_Cash_Disc2_Amt + Bill_Exchange_amt) as Bill_Basic_Amt"
                    SqlStr += " , Bill_Vat_Amt"
                    SqlStr += " , (Bill_Item_Disc_Amt + Bill_Cash_Disc1_Amt + Bill_Redeem_Dis_amt + Bill_Item_Disc2_Amt + Bill_Cash_Disc2_Amt + Bill_Exchange_amt) as Bill_Dis_Amt"
                    SqlStr += " , (Bill_Paym_SrvChrg_Amt + Bill_SrvTax_Amt + Bill_SrvChrg_Amt + Bill_Packing_Amt + Bill_Freight_Amt + Bill_Tcs_Amt) as Bill_Oth_Amt"
                    SqlStr += " , Bill_Round_Off_Amt, Bill_Cess_Amt, Bill_AddlCess_Amt"

                    SqlStr += " , Bill_Net_Amt"

                    SqlStr += " from Tran_Sales_Head h with (nolock)"
                    SqlStr += " inner join Mast_Customer on Cust_Code = bill_Cust_Code"
                    SqlStr += " where Bill_No = " & Tran_No
                ElseIf Tran_Sub_Details = "INVDtl" Then
                    SqlStr = "select item_Name, Item_Type, Item_Decimal, Item_Gst_HSN, Bill_Batch_Code"
                    SqlStr += " , Bill_Qty, Bill_Free_Qty"
                    ' The line's pre-tax value is divided by quantity, with zero quantity treated
                    ' as 1 so the division cannot fail. For example, a basic of 300 for 3 units
                    ' gives a selling price of 100.
                    SqlStr += " , ((Bill_Net_Amt-Bill_Vat_Amt-(Bill_Cess_Amt + Bill_Cess_Rate + Bill_SrvTax_Amt + Bill_SrvChrg_Amt + Bill_Packing_Amt + Bill_Freight_Amt + Bill_Tcs_Amt))+(Bill_Item_Disc_Amt + Bill_Cash_Disc1_Amt + Bill_Exchange_amt + Bill_Item_Disc2_Amt + Bill_Cash_Disc2_Amt)) / case when Bill_Qty<>0 then Bill_Qty else 1 end as Bill_Selling"
                    SqlStr += " , ((Bill_Net_Amt-Bill_Vat_Amt-(Bill_Cess_Amt + Bill_Cess_Rate + Bill_SrvTax_Amt + Bill_SrvChrg_Amt + Bill_Packing_Amt + Bill_Freight_Amt + Bill_Tcs_Amt))+(Bill_Item_Disc_Amt + Bill_Cash_Disc1_Amt + Bill_Exchange_amt + Bill_Item_Disc2_Amt + Bill_Cash_Disc2_Amt)) as Bill_Basic_Amt"

                    SqlStr += " , Bill_Net_Amt"

                    SqlStr += " , (Bill_Net_Amt-Bill_Vat_Amt-(Bill_Cess_Amt + Bill_Cess_Rate + Bill_SrvTax_Amt + Bill_SrvChrg_Amt + Bill_Packing_Amt + Bill_Freight_Amt + Bill_Tcs_Amt)) as Bill_Asses_Amt"

                    SqlStr += " , Bill_Vat_Perc, Bill_Vat_Amt, Bill_Sgst_Amt, Bill_Cgst_Amt"
                    SqlStr += " , Bill_Cess_Perc, Bill_Cess_Amt, Bill_Cess_Rate as Bill_Cess_Addl_Amt"

                    SqlStr += " , (Bill_Item_Disc_Amt + Bill_Cash_Disc1_Amt + Bill_Exchange_amt + Bill_Item_Disc2_Amt + Bill_Cash_Disc2_Amt) as Bill_Dis_Amt"
                    SqlStr += " , (Bill_SrvTax_Amt + Bill_SrvChrg_Amt + Bill_Packing_Amt + Bill_Freight_Amt + Bill_Tcs_Amt) as Bill_Oth_Amt"

                    SqlStr += " from Tran_Sales_Dtl d with (nolock)"
                    SqlStr += " inner join Mast_Item with (nolock) on item_code = bill_item_code"
                    ' Lines with any voided quantity are left out, and lines keep their bill
                    ' sequence order.
                    SqlStr += " where Bill_No = " & Tran_No & " and bill_void_qty = 0"
                    SqlStr += " Order by Bill_Sno"
                ElseIf Tran_Sub_Details = "CRN" Then
                    SqlStr = "select Cust_Gst_Number, Cust_Name, Cust_Mobile, Cust_Address_1, Cust_Address_2, Cust_Place"
                    SqlStr += " , Cust_PinCode, Cust_State_Code, Cust_Mobile, Cust_Email"
                    ' Sales return columns are renamed to the invoice column names, so a credit
                    ' note has the same shape as an invoice head.
                    SqlStr += " , Ctr_Code + '/' + SalRet_Prefix + cast(SalRet_Ref_No as varchar(20)) Bill_no, SalRet_date as Bill_date, SalRet_Type as Bill_Type"

                    SqlStr += " , (SalRet_Net_Amt - SalRet_Vat_Amt - SalRet_Cess_Amt - SalRet_AddlCess_Amt) + (SalRet_Item_Disc_Amt + SalRet_Cash_Disc1_Amt + SalRet_Item_Disc2_Amt + SalRet_Cash_Disc2_Amt) as Bill_Basic_Amt"
                    SqlStr += " , SalRet_Vat_Amt as Bill_Vat_Amt"
                    SqlStr += " , (SalRet_Item_Disc_Amt + SalRet_Cash_Disc1_Amt + SalRet_Item_Disc2_Amt + SalRet_Cash_Disc2_Amt) as Bill_Dis_Amt"

                    SqlStr += " , (SalRet_Paym_SrvChrg_Amt) as Bill_Oth_Amt"
                    SqlStr += " , SalRet_Round_Off_Amt as Bill_Round_Off_Amt, SalRet_Cess_Amt as Bill_Cess_Amt, SalRet_AddlCess_Amt as Bill_AddlCess_Amt"

                    SqlStr += " , SalRet_Net_Amt as Bill_Net_Amt"

                    SqlStr += " from Tran_SalesRet_Head h with (nolock)"
                    SqlStr += " inner join Mast_Customer on Cust_Code = SalRet_Cust_Code"
                    SqlStr += " where SalRet_No = " & Tran_No

                ElseIf Tran_Sub_Details = "CRNDtl" Then
                    SqlStr = "select item_Name, Item_Type, Item_Decimal, Item_Gst_HSN, SalRet_Batch_Code as Bill_Batch_Code"
                    ' Returns carry no free quantity, so the column is fixed at 0 to match the
                    ' invoice line shape.
                    SqlStr += " , SalRet_Qty as Bill_Qty, 0 Bill_Free_Qty"
                    SqlStr += " , ((SalRet_Net_Amt-SalRet_Vat_Amt-(SalRet_Cess_Amt + SalRet_Cess_Rate))+(SalRet_Item_Disc_Amt + SalRet_Cash_Disc1_Amt + SalRet_Item_Disc2_Amt + SalRet_Cash_Disc2_Amt)) / case when SalRet_Qty<>0 then SalRet_Qty else 1 end as Bill_Selling"

                    SqlStr += " , ((SalRet_Net_Amt-SalRet_Vat_Amt-(SalRet_Cess_Amt + SalRet_Cess_Rate))+(SalRet_Item_Disc_Amt + SalRet_Cash_Disc1_Amt + SalRet_Item_Disc2_Amt + SalRet_Cash_Disc2_Amt)) as Bill_Basic_Amt"

                    SqlStr += " , SalRet_Net_Amt as Bill_Net_Amt"

                    SqlStr += " , (SalRet_Net_Amt-SalRet_Vat_Amt-(SalRet_Cess_Amt + SalRet_Cess_Rate)) as Bill_Asses_Amt"

                    SqlStr += " , SalRet_Vat_Perc as Bill_Vat_Perc, SalRet_Vat_Amt as Bill_Vat_Amt, SalRet_Sgst_Amt as Bill_Sgst_Amt, SalRet_Cgst_Amt as Bill_Cgst_Amt"
                    SqlStr += " , SalRet_Cess_Perc as Bill_Cess_Perc, SalRet_Cess_Amt as Bill_Cess_Amt, SalRet_Cess_Rate as Bill_Cess_Addl_Amt"

                    SqlStr += " , (SalRet_Item_Disc_Amt + SalRet_Cash_Disc1_Amt + SalRet_Item_Disc2_Amt + SalRet_Cash_Disc2_Amt) as Bill_Dis_Amt"
                    SqlStr += " , 0 as Bill_Oth_Amt"

                    SqlStr += " from Tran_SalesRet_Dtl d with (nolock)"
                    SqlStr += " inner join Mast_Item with (nolock) on item_code = SalRet_item_code"
                    SqlStr += " where SalRet_No = " & Tran_No
                    SqlStr += " Order by SalRet_Sno"
                End If
        End Select

        Return SqlStr
    End Function

    ''' <summary>
    ''' The DataView must hold the rows of the 2012/4012 query and have at least one row, because
    ''' row 0 is read before the loop. The result is message text, even though the variable holding
    ''' it is named SqlStr.
    ''' </summary>
    Public Function Get_Api_PaymData(ByVal Tmp_Dv As DataView, ByVal Is_Whatsapp As Boolean) As String
        Dim SqlStr As String = ""
        Dim Tmp_Amount As Double
        Dim Tmp_Format As String = "", Dis_Bold As String = ""
        Dim I As Integer

        ' For WhatsApp, amounts are wrapped in asterisks and emoji markers are added. Plain text
        ' gets neither.
        If Is_Whatsapp = True Then
            Dis_Bold = "*"
        End If

        ' The header amount, reference and discount come from row 0 only. Per-invoice values come
        ' from every row.
        Tmp_Amount = Val(Tmp_Dv.Item(0).Item("Amt") & "")
        Tmp_Format = "#0"
        ' Two decimals are shown only when the value times 100 leaves a positive remainder. For
        ' example, 1500 gives remainder 0 and is shown as 1500, while 1500.5 gives 150050,
        ' remainder 50, and is shown as 1500.50.
        If Val(Tmp_Amount * 100) Mod 100 > 0 Then Tmp_Format = "#0.00"
        If Is_Whatsapp = True Then SqlStr += "💵"
        SqlStr += "Amount " & Dis_Bold & "Rs." & Format(Val(Tmp_Amount), Tmp_Format) & Dis_Bold

        If Is_Whatsapp = True Then SqlStr += " 🧾"
        ' Val keeps only the reference's leading number, so a reference of 123A prints as 123.
        SqlStr += "Payment Ref Number " & Dis_Bold & Val(Tmp_Dv.Item(0).Item("Ref_No") & "") & Dis_Bold

        If Is_Whatsapp = True Then SqlStr += "    ℹ️" & "Adjustment details - "

        ' One entry is added per row, so each settled invoice gets its own number and amount.
        For I = 0 To Tmp_Dv.Count - 1
            Tmp_Amount = Val(Tmp_Dv.Item(I).Item("invoice_amt") & "")
            Tmp_Format = "#0"
            If Val(Tmp_Amount * 100) Mod 100 > 0 Then Tmp_Format = "#0.00"
            ' The header has already been written, so this check always passes here. Each invoice
            ' therefore starts on a new line for WhatsApp, or after a comma in plain text.
            If SqlStr <> "" Then
                If Is_Whatsapp = True Then
                    SqlStr += vbCrLf
                Else
                    SqlStr += ","
                End If
            End If

            SqlStr += " Inv# " & Dis_Bold & Trim(Tmp_Dv.Item(I).Item("Invoice_No") & "") & Dis_Bold
            SqlStr += " " & Dis_Bold & "Rs." & Format(Val(Tmp_Amount), Tmp_Format) & Dis_Bold
        Next

        ' The discount is added only when row 0 has a nonzero discount. For WhatsApp it goes on
        ' its own line, and in plain text it follows a comma.
        If Val(Tmp_Dv.Item(0).Item("out_dis_amt") & "") <> 0 Then
            Tmp_Amount = Val(Tmp_Dv.Item(0).Item("out_dis_amt") & "")
            Tmp_Format = "#0"
            If Val(Tmp_Amount * 100) Mod 100 > 0 Then Tmp_Format = "#0.00"
            If Is_Whatsapp = True Then
                SqlStr += vbCrLf
                If Is_Whatsapp = True Then SqlStr += "💵"
                SqlStr += "Dis(-) " & Dis_Bold & "Rs." & Format(Val(Tmp_Amount), Tmp_Format) & Dis_Bold
            Else
                SqlStr += ", Dis(-) " & "Rs." & Format(Val(Tmp_Amount), Tmp_Format)
            End If
        End If

        ' The returned text ends with the last amount, for WhatsApp and plain text alike.
        Return SqlStr
    End Function

End Module
