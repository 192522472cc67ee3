' Builds and posts one accounting voucher for the sales return identified by Prop_Acc_Tran_No and
' Prop_Acc_Tran_Type. Two stored procedures load the return's line details and its tender rows
' into the shared Con_DataSet. Tender rows become positive payment entries with negated service
' and balance entries, while line rows become negated sales, tax, round-off and cess entries plus
' a positive discount entry. The two comma-separated ledger and amount lists are joined in
' matching order and handed to Voucher_Tran.Post_AccVoucher. Only after posting succeeds is the
' return header stamped with the voucher number and the voucher counter saved, and errors come
' back as message text rather than exceptions.
Imports VeldeDex.ClsMain.Temp_CashReceipt
Imports Bp_Panel

Partial Public Class Cls_Accounts

    ''' <summary>
    ''' Returns an empty string on success, including when the return has no detail rows. Otherwise
    ''' it returns the posting error or the exception message, so callers test for a non-empty
    ''' result.
    ''' </summary>
    Private Function Process_Sales_Return() As Object
        Dim DV_Acc_Source As New DataView
        Dim DV_Acc_Tender As New DataView
        Dim Error_Msg As String = String.Empty
        Dim Paym_Cheque_Date As String
        Dim Current_Leg_Code As Long
        Dim Voucher_No As Long
        Dim Voucher_RefNum As Long
        Dim Paym_Leg_Code As Long

        Try
            Sql_FullQuery = "Sp_Acc_SaleRet_Detail"
            ' Any table left under this name is dropped first, so the fill does not add to stale
            ' rows from an earlier call.
            Con.Remove_DataTable("Acc_Sales_Return", False)
            ' Val turns a non-numeric transaction number into 0 before it is passed as the int
            ' parameter.
            Con.Fill_DataSet_Sp(Sql_FullQuery, "Acc_Sales_Return", "@Tran_No", "int", Val(Prop_Acc_Tran_No), False)
            DV_Acc_Source = New DataView(Con_DataSet.Tables("Acc_Sales_Return"), "", "", DataViewRowState.CurrentRows)

            Sql_FullQuery = "Sp_Acc_SaleRet_Tender"
            Con.Remove_DataTable("Acc_Sales_Return_Tender", False)
            ' Parameters are passed as a comma-joined name list, type list and value list that
            ' line up by position.
            Con.Fill_DataSet_Sp(Sql_FullQuery, "Acc_Sales_Return_Tender", "@Tran_Type,@Tran_No", "int,int", Val(Prop_Acc_Tran_Type) & "," & Val(Prop_Acc_Tran_No), False)
            DV_Acc_Tender = New DataView(Con_DataSet.Tables("Acc_Sales_Return_Tender"), "", "", DataViewRowState.CurrentRows)

            ' With no detail rows nothing is posted and no voucher number is consumed, and the
            ' method falls through to return the empty Error_Msg.
            If DV_Acc_Source.Count > 0 Then
                ' The number is only read here. It is stored back through Set_RefNum at the end,
                ' once posting and the header update have both succeeded.
                Voucher_No = Get_RefNum("Voucher Transaction", True) 'get new voucher number
                Voucher_RefNum = Val(DV_Acc_Source.Item(0).Item("SalRet_Ref_No") & "")
                Dim Paym_Ledger As String = ""
                Dim Paym_Amount As String = ""
                ' Each tender row adds its payment entry and, when non-zero, a service-charge
                ' entry and a balance entry, at the same position in Paym_Ledger and Paym_Amount.
                ' For example, tender ledger 501 paying 500 with a service amount of 10 gives
                ' "501,S" and "500,-10", where S is the service-charge ledger.
                For I As Integer = 0 To DV_Acc_Tender.Count - 1
                    Paym_Leg_Code = Val(DV_Acc_Tender.Item(I).Item("Bill_Paym_Ledger"))
                    ' For tender types 4 and 5 whose stored ledger is below 10000000, the ledger
                    ' is resolved by the master-data name instead; other rows keep the stored
                    ' ledger code.
                    If Val(DV_Acc_Tender.Item(I).Item("Bill_Paym_Ledger")) < 10000000 And (Val(DV_Acc_Tender.Item(I).Item("Bill_Paym_TenderType")) = 4 Or Val(DV_Acc_Tender.Item(I).Item("Bill_Paym_TenderType")) = 5) Then
                        Dim Paym_Led_Name As String = DV_Acc_Tender.Item(I).Item("Master_Data_Name")
                        Paym_Leg_Code = Get_Ledger_Code(Paym_Led_Name, "-3")
                    End If
                    ' The first tender's ledger becomes the voucher's minus-side opposite ledger;
                    ' with no tender rows it stays 0.
                    If I = 0 Then
                        Current_Leg_Code = Paym_Leg_Code
                    End If
                    If Paym_Ledger <> "" Then Paym_Ledger = Paym_Ledger & ","
                    If Paym_Amount <> "" Then Paym_Amount = Paym_Amount & ","

                    Paym_Ledger = Paym_Ledger & Paym_Leg_Code
                    Paym_Amount = Paym_Amount & Val(DV_Acc_Tender.Item(I).Item("Bill_Paym_Amount") & "")
                    ' Service amounts are entered negated so they offset the payment. Type 4 and
                    ' type 5 tenders get separate named ledgers, and any other type keeps the
                    ' tender's own ledger.
                    If Val(DV_Acc_Tender.Item(I).Item("Bill_Paym_SrvAmt")) <> 0 Then
                        Paym_Leg_Code = Val(DV_Acc_Tender.Item(I).Item("Bill_Paym_Ledger"))
                        If Val(DV_Acc_Tender.Item(I).Item("Bill_Paym_TenderType")) = 4 Then
                            Dim Paym_Led_Name As String = "Credit Card service charge"
                            Paym_Leg_Code = Get_Ledger_Code(Paym_Led_Name, "-9")
                        ElseIf Val(DV_Acc_Tender.Item(I).Item("Bill_Paym_TenderType")) = 5 Then
                            Dim Paym_Led_Name As String = "Coupon service charge"
                            Paym_Leg_Code = Get_Ledger_Code(Paym_Led_Name, "-9")
                        End If
                        If Paym_Ledger <> "" Then Paym_Ledger = Paym_Ledger & ","
                        If Paym_Amount <> "" Then Paym_Amount = Paym_Amount & ","

                        Paym_Ledger = Paym_Ledger & Paym_Leg_Code
                        Paym_Amount = Paym_Amount & Val(DV_Acc_Tender.Item(I).Item("Bill_Paym_SrvAmt") & "") * -1
                    End If
                    ' The balance is also negated; only type 5 tenders are redirected to the
                    ' "Coupon Excess Received" ledger.
                    If Val(DV_Acc_Tender.Item(I).Item("Bill_Paym_Balance")) <> 0 Then
                        Paym_Leg_Code = Val(DV_Acc_Tender.Item(I).Item("Bill_Paym_Ledger"))
                        If Val(DV_Acc_Tender.Item(I).Item("Bill_Paym_TenderType")) = 5 Then
                            Dim Paym_Led_Name As String = "Coupon Excess Received"
                            Paym_Leg_Code = Get_Ledger_Code(Paym_Led_Name, "-9")
                        End If
                        If Paym_Ledger <> "" Then Paym_Ledger = Paym_Ledger & ","
                        If Paym_Amount <> "" Then Paym_Amount = Paym_Amount & ","

                        Paym_Ledger = Paym_Ledger & Paym_Leg_Code
                        Paym_Amount = Paym_Amount & Val(DV_Acc_Tender.Item(I).Item("Bill_Paym_Balance") & "") * -1

                    End If
                Next

                Dim Current_Line_No As Integer
                Dim Item_Amt As Double
                Dim Ledger_Code As Long

                Dim Item_Ledger_Name As String
                Dim Item_Ledger_Code_List As String = ""
                Dim Item_Amt_List As String = ""
                Dim Minus_Ledger_Code As Long
                Dim RoundOff_Amt As Double


                Dim SGST_Amt As Double
                Dim CGST_Amt As Double
                Dim Item_Amt_Less As Double


                ' Builds one sales entry per line, with its ledger chosen by name from the bill
                ' type and rate. For example, an 18% bill type 2 line after the cutoff maps to
                ' "Sales IGST - 18%", a zero-rate line to "Sales non tax", and a 5% bill type 2
                ' line before the cutoff to "Sales CST - 5%".
                For I As Integer = 0 To DV_Acc_Source.Count - 1
                    Current_Line_No = I + 1
                    Item_Ledger_Name = "Sales"
                    ' The header date from the first row decides the scheme for every line, so all
                    ' lines of one return follow the same naming rules.
                    If CDate(DV_Acc_Source.Item(0).Item("SalRet_Date")) < New Date(2017, 7, 1) Then
                        If DV_Acc_Source.Item(I).Item("salRet_Bill_Type") = 2 Then
                            Item_Ledger_Name = Item_Ledger_Name & " CST"
                        End If
                    Else
                        If DV_Acc_Source.Item(I).Item("salRet_Bill_Type") = 2 Then
                            Item_Ledger_Name = Item_Ledger_Name & " IGST"
                        End If
                    End If
                    If Val(DV_Acc_Source.Item(I).Item("SalRet_Vat_Perc") & "") = 0 Then
                        Item_Ledger_Name = Item_Ledger_Name & " non tax"
                    Else
                        Item_Ledger_Name = Item_Ledger_Name & " - " & Val(DV_Acc_Source.Item(I).Item("SalRet_Vat_Perc") & "") & "%"
                    End If
                    Ledger_Code = Get_Ledger_Code(Item_Ledger_Name, "-15")
                    ' The first line's sales ledger becomes the plus-side opposite ledger of the
                    ' voucher.
                    If I = 0 Then
                        Minus_Ledger_Code = Ledger_Code
                    End If
                    Item_Amt_Less = 0
                    SGST_Amt = 0
                    CGST_Amt = 0
                    Item_Amt = Val(DV_Acc_Source.Item(I).Item("SalRet_Basic_Amt") & "")
                    ' After the cutoff, and for bill types other than 2, the base is reduced by
                    ' whatever rounding added to SGST and CGST, so the tax entries posted below
                    ' use rounded figures while the total stays the same. If rounding raised each
                    ' tax by 0.01, a base of 100 would post as 99.98.
                    If (CDate(DV_Acc_Source.Item(0).Item("SalRet_Date")) >= New Date(2017, 7, 1)) And DV_Acc_Source.Item(I).Item("salRet_Bill_Type") <> 2 Then
                        SGST_Amt = Val(DV_Acc_Source.Item(I).Item("SalRet_SGST_Amt") & "")
                        CGST_Amt = Val(DV_Acc_Source.Item(I).Item("SalRet_CGST_Amt") & "")
                        Item_Amt_Less = Val(roundedoff(1, SGST_Amt, 3)) - Val(SGST_Amt)
                        Item_Amt_Less = Item_Amt_Less + Val(roundedoff(1, CGST_Amt, 3)) - Val(CGST_Amt)
                        Item_Amt = Item_Amt - Val(Item_Amt_Less)
                    End If
                    If Item_Ledger_Code_List <> "" Then Item_Ledger_Code_List = Item_Ledger_Code_List & ","
                    If Item_Amt_List <> "" Then Item_Amt_List = Item_Amt_List & ","

                    Item_Ledger_Code_List = Item_Ledger_Code_List & Ledger_Code
                    ' Sales amounts are posted negated, opposite to the positive payment amounts.
                    Item_Amt_List = Item_Amt_List & Item_Amt * -1
                Next

                ' A second pass adds the tax entries after all the sales entries and skips
                ' zero-rate lines.
                For I As Integer = 0 To DV_Acc_Source.Count - 1
                    If Val(DV_Acc_Source.Item(I).Item("SalRet_Vat_Perc") & "") > 0 Then
                        If CDate(DV_Acc_Source.Item(0).Item("SalRet_Date")) < New Date(2017, 7, 1) Then
                            Item_Ledger_Name = "VAT"
                            If DV_Acc_Source.Item(I).Item("salRet_Bill_Type") = 2 Then
                                Item_Ledger_Name = "CST"
                            End If
                            Item_Ledger_Name = Item_Ledger_Name & " - " & Val(DV_Acc_Source.Item(I).Item("SalRet_Vat_Perc") & "") & "%"
                            Ledger_Code = Get_Ledger_Code(Item_Ledger_Name, "-30")
                            If Item_Ledger_Code_List <> "" Then Item_Ledger_Code_List = Item_Ledger_Code_List & ","
                            If Item_Amt_List <> "" Then Item_Amt_List = Item_Amt_List & ","

                            Item_Ledger_Code_List = Item_Ledger_Code_List & Ledger_Code
                            Item_Amt_List = Item_Amt_List & Val(DV_Acc_Source.Item(I).Item("SalRet_Vat_Amt") & "") * -1
                        Else
                            Item_Ledger_Name = "SGST"
                            If DV_Acc_Source.Item(I).Item("salRet_Bill_Type") = 2 Then
                                Item_Ledger_Name = "IGST"
                            End If
                            If DV_Acc_Source.Item(I).Item("salRet_Bill_Type") = 2 Then
                                Item_Ledger_Name = Item_Ledger_Name & " - " & Val(DV_Acc_Source.Item(I).Item("SalRet_Vat_Perc") & "") & "%"
                            Else
                                ' The rate is split in half between the two intrastate tax
                                ' ledgers, so 18% yields "SGST - 9%" and "CGST - 9%", while bill
                                ' type 2 posts the whole tax amount to "IGST - 18%".
                                Item_Ledger_Name = Item_Ledger_Name & " - " & (Val(DV_Acc_Source.Item(I).Item("SalRet_Vat_Perc") & "")) / 2 & "%"
                            End If
                            Ledger_Code = Get_Ledger_Code(Item_Ledger_Name, "-30")

                            If Item_Ledger_Code_List <> "" Then Item_Ledger_Code_List = Item_Ledger_Code_List & ","
                            If Item_Amt_List <> "" Then Item_Amt_List = Item_Amt_List & ","

                            Item_Ledger_Code_List = Item_Ledger_Code_List & Ledger_Code
                            If DV_Acc_Source.Item(I).Item("salRet_Bill_Type") = 2 Then
                                Item_Amt_List = Item_Amt_List & Val(DV_Acc_Source.Item(I).Item("SAlRet_Vat_Amt") & "") * -1
                            Else
                                ' SGST and CGST go through the same roundedoff call used when
                                ' adjusting the base above, which keeps the two passes consistent.
                                Item_Amt_List = Item_Amt_List & Val(roundedoff(1, Val(DV_Acc_Source.Item(I).Item("SalRet_SGST_Amt") & ""), 3)) * -1
                            End If

                            If DV_Acc_Source.Item(I).Item("salRet_Bill_Type") <> 2 Then
                                Item_Ledger_Name = "CGST"
                                Item_Ledger_Name = Item_Ledger_Name & " - " & (Val(DV_Acc_Source.Item(I).Item("SAlRet_Vat_Perc") & "")) / 2 & "%"
                                Ledger_Code = Get_Ledger_Code(Item_Ledger_Name, "-30")

                                If Item_Ledger_Code_List <> "" Then Item_Ledger_Code_List = Item_Ledger_Code_List & ","
                                If Item_Amt_List <> "" Then Item_Amt_List = Item_Amt_List & ","

                                Item_Ledger_Code_List = Item_Ledger_Code_List & Ledger_Code
                                Item_Amt_List = Item_Amt_List & Val(roundedoff(1, Val(DV_Acc_Source.Item(I).Item("SalRet_CGST_Amt") & ""), 3)) * -1

                            End If
                        End If
                    End If
                Next

                ' Round-off is read from the first row only, as a header-level value, and posted
                ' negated.
                RoundOff_Amt = Val(DV_Acc_Source.Item(0).Item("SalRet_Round_Off_Amt") & "")
                If Val(RoundOff_Amt) <> 0 Then
                    Ledger_Code = Get_Ledger_Code("Sales RoundOff", "-9")
                    If Item_Ledger_Code_List <> "" Then Item_Ledger_Code_List = Item_Ledger_Code_List & ","
                    If Item_Amt_List <> "" Then Item_Amt_List = Item_Amt_List & ","

                    Item_Ledger_Code_List = Item_Ledger_Code_List & Ledger_Code
                    Item_Amt_List = Item_Amt_List & Val(RoundOff_Amt) * -1
                End If
                ' Discount is summed across all detail rows and is the only item-side amount
                ' posted without negation. An empty sum comes back as DBNull, which becomes "" and
                ' then 0, so no entry is added.
                RoundOff_Amt = Val(DV_Acc_Source.Table.Compute("sum(SalRet_Disc_Amt)", "") & "")
                If Val(RoundOff_Amt) <> 0 Then
                    Ledger_Code = Get_Ledger_Code("Discount Received", "-9")
                    If Item_Ledger_Code_List <> "" Then Item_Ledger_Code_List = Item_Ledger_Code_List & ","
                    If Item_Amt_List <> "" Then Item_Amt_List = Item_Amt_List & ","

                    Item_Ledger_Code_List = Item_Ledger_Code_List & Ledger_Code
                    Item_Amt_List = Item_Amt_List & Val(RoundOff_Amt)
                End If
                ' Cess and additional cess are summed over all rows and posted negated, like the
                ' other tax amounts.
                RoundOff_Amt = Val(DV_Acc_Source.Table.Compute("sum(SalRet_Cess_Amt)", "") & "")
                If Val(RoundOff_Amt) <> 0 Then
                    Ledger_Code = Get_Ledger_Code("Cess Amount", "-30")
                    If Item_Ledger_Code_List <> "" Then Item_Ledger_Code_List = Item_Ledger_Code_List & ","
                    If Item_Amt_List <> "" Then Item_Amt_List = Item_Amt_List & ","

                    Item_Ledger_Code_List = Item_Ledger_Code_List & Ledger_Code
                    Item_Amt_List = Item_Amt_List & Val(RoundOff_Amt) * -1
                End If
                RoundOff_Amt = Val(DV_Acc_Source.Table.Compute("sum(SalRet_AddlCess_Amt)", "") & "")
                If Val(RoundOff_Amt) <> 0 Then
                    Ledger_Code = Get_Ledger_Code("Additional Cess Amount", "-30")
                    If Item_Ledger_Code_List <> "" Then Item_Ledger_Code_List = Item_Ledger_Code_List & ","
                    If Item_Amt_List <> "" Then Item_Amt_List = Item_Amt_List & ","

                    Item_Ledger_Code_List = Item_Ledger_Code_List & Ledger_Code
                    Item_Amt_List = Item_Amt_List & Val(RoundOff_Amt) * -1
                End If
                Dim Voucher_Date As Date = DV_Acc_Source.Item(0).Item("SalRet_Date")
                ' Looks up the transaction id configured for this screen and book type; if no row
                ' exists, Val turns the empty result into 0.
                Sql_FullQuery = "select Tran_Ref_Tran_Id from tran_ref_master where Tran_Ref_Screen_Code = " & Prop_Acc_Tran_Type & " and Tran_Ref_Book_Type = " & Val(DV_Acc_Source.Item(0).Item("SalRet_Book_Type") & "")
                Dim Voucher_Tran_Type As Integer = Val(Con.GetValue(Sql_FullQuery) & "")
                Dim Voucher_Book_Type As Integer = Val(DV_Acc_Source.Item(0).Item("SalRet_Book_Type") & "")
                Dim Voucher_Comp_Code As Integer = Val(DV_Acc_Source.Item(0).Item("SalRet_Comp") & "")
                Dim Voucher_Loca_Code As Integer = Val(DV_Acc_Source.Item(0).Item("SalRet_Loca") & "")

                Dim Voucher_User_ID As String = DV_Acc_Source.Item(0).Item("User_Id") & ""
                Dim Voucher_Ctr_Code As String = DV_Acc_Source.Item(0).Item("Ctr_Code") & ""
                If Paym_Cheque_Date = "" Then Paym_Cheque_Date = "1900-01-01"
                Dim Paym_Cheque_No As String = ""
                With Voucher_Tran
                    .Voucher_No = Voucher_No
                    .Voucher_Date = Voucher_Date
                    .Voucher_Tran_Type = Voucher_Tran_Type
                    .Voucher_Tran_No = Prop_Acc_Tran_No
                    .Voucher_RefNo = Voucher_RefNum
                    ' The payment list comes first and the item list after it. A separating comma
                    ' is added only when both parts are non-empty, which keeps ledger codes and
                    ' amounts aligned position by position.
                    .Voucher_Ledger_Code_List = Paym_Ledger & If(Paym_Ledger <> "" And Item_Ledger_Code_List <> "", ",", "") & Item_Ledger_Code_List
                    .Voucher_Amt_List = Paym_Amount & If(Paym_Amount <> "" And Item_Amt_List <> "", ",", "") & Item_Amt_List
                    .Voucher_Opp_Ledger_Code_Plus = Val(Minus_Ledger_Code)
                    .Voucher_Opp_Ledger_Code_Minus = Val(Current_Leg_Code)
                    .Voucher_DefEntry_Status = Voucher_Entry_Type.Auto_Mode
                    ' The remark carries the return's reference number and counter code from the
                    ' first detail row.
                    .Voucher_Remarks = "Ref Number : " & DV_Acc_Source.Item(0).Item("SalRet_Ref_No") & "" & ", Ctr : " & DV_Acc_Source.Item(0).Item("Ctr_Code") & ""
                    If Paym_Cheque_No <> "" Then
                        .Voucher_ChequeDate = CDate(Paym_Cheque_Date)
                        .Voucher_ChequeNumber = Paym_Cheque_No
                    Else
                        .Voucher_ChequeDate = CDate("1900-01-01")
                        .Voucher_ChequeNumber = ""
                    End If
                    .Voucher_Comp_Code = Voucher_Comp_Code
                    .Voucher_Loca_Code = Voucher_Loca_Code
                    .Voucher_User_ID = Voucher_User_ID
                    .Voucher_Ctr_Code = Voucher_Ctr_Code
                    ' On a non-empty message the method returns at once, so the header update and
                    ' the counter save below do not run.
                    Error_Msg = .Post_AccVoucher(Con)
                    If Error_Msg <> "" Then
                        Return Error_Msg
                    End If
                End With

                ' Links the return header to the posted voucher through its number.
                Sql_FullQuery = "Update Tran_SalesRet_Head set SalRet_AccVouc_No = " & Voucher_No & " where SalRet_No = " & Prop_Acc_Tran_No
                Con.Execute(Sql_FullQuery)

                ' Saving the counter last means a failed post or update leaves the stored voucher
                ' number unchanged.
                Set_RefNum("Voucher Transaction", Voucher_No)
            End If
            Return Error_Msg
        Catch ex As Exception
            Return ex.Message
        Finally
            ' Runs on every path, including the early return, so the shared dataset never keeps
            ' these two tables after the call.
            DV_Acc_Source.Dispose()
            Con.Remove_DataTable("Acc_Sales_Return", False)
            Con.Remove_DataTable("Acc_Sales_Return_Tender", False)
        End Try
    End Function
End Class
