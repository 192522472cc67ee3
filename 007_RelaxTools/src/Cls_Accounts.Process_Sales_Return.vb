' Posts the accounting voucher for one sales return. The return's detail rows and tender rows are
' loaded from two stored procedures into the shared Con_DataSet. They are then turned into two
' parallel comma-separated lists, one of ledger codes and one of signed amounts, in this order:
' tenders, sales ledgers, tax ledgers, round-off, discount, cess and additional cess. Each ledger
' is found by building a name and passing it to Get_Ledger_Code. The lists and header fields go
' into Voucher_Tran and are posted through Post_AccVoucher, and only after that succeeds is the
' voucher number written to the return's head row and recorded with Set_RefNum.
Imports System.Math
Imports Relax_DataLayer
Imports Relax_Support

Partial Public Class Cls_Accounts

#Region "Variable Declaration"

#End Region

#Region "Accounts Sales Return From SalesRet"
    ''' <summary>
    ''' Reads Prop_Acc_Tran_No and Prop_Acc_Tran_Type, which must be set before the call. Returns an
    ''' empty string when the voucher is posted or when the return has no detail rows, the text from
    ''' Post_AccVoucher when posting fails, or an exception message. It never throws to the caller.
    ''' </summary>
    Private Function Process_Sales_Return() As Object
        Dim Post_Res As String = String.Empty
        Dim Voucher As Int64
        Dim Acc_Vouc_Date As Date
        Dim Master_TaxName As String
        Dim Opp_Ledger_Code_Plus As Int64
        Dim Opp_Ledger_Code_Minus As Int64
        Dim Sales_Ref_No As Int64
        Dim Amount_Net As Double
        Dim Discount_Amt As Double
        Dim Cess_Amount As Double
        Dim TaxRounding As Double
        Dim SGST_Amount As Double
        Dim CGST_Amount As Double
        Dim Bill_Bank_Amount As Double
        Dim AddlCess_Amount As Double
        ' Ledger_Code_List and Amt_List are parallel: the nth code pairs with the nth amount, so
        ' every append below adds a comma to both lists before adding one entry to each.
        Dim Ledger_Code_List As String = ""
        Dim Amt_List As String = ""
        Dim Tran_Type As Integer
        Dim Book_Type As Integer
        Dim Comp_Code As Integer
        Dim Loca_Code As Integer
        Dim User_Id As String
        Dim Ctr_Code As String
        Dim Ref_No As String = ""
        Dim Cheque_Date As String = ""
        Dim Dt_VouType_Ledger As New DataView
        Dim Dt_VouType_Ledger1 As New DataView
        Try
            Sql_FullQuery = "Sp_Acc_SaleRet_Detail"
            ' Any table left by an earlier run is dropped first so the fill does not mix old rows
            ' with this return's rows.
            Con.Remove_DataTable("Acc_Sales_Return", False)
            Con.Fill_DataSet_Sp(Sql_FullQuery, "Acc_Sales_Return", "@Tran_No", "int", CStr(Val(Prop_Acc_Tran_No)), False)
            Dt_VouType_Ledger = New DataView(Con_DataSet.Tables("Acc_Sales_Return"), "", "", DataViewRowState.CurrentRows)

            Sql_FullQuery = "Sp_Acc_SaleRet_Tender"
            Con.Remove_DataTable("Acc_Sales_Return_Tender", False)
            Con.Fill_DataSet_Sp(Sql_FullQuery, "Acc_Sales_Return_Tender", "@Tran_Type,@Tran_No", "int,int", CStr(Val(Prop_Acc_Tran_Type)) & "," & CStr(Val(Prop_Acc_Tran_No)), False)
            Dt_VouType_Ledger1 = New DataView(Con_DataSet.Tables("Acc_Sales_Return_Tender"), "", "", DataViewRowState.CurrentRows)
            ' With no detail rows nothing is posted, no voucher number is taken and the tender
            ' rows are ignored.
            If Dt_VouType_Ledger.Count > 0 Then
                Voucher = Get_RefNum("Voucher Transaction", True)
                Sales_Ref_No = Val(Dt_VouType_Ledger(0)("SalRet_Ref_No") & "")

                Dim Ln As Integer
                Dim Ledger_Code2 As Int64
                Dim Ledger_Code3 As Int64
                Dim Ln1 As Integer
                Dim Ln2 As Integer
                Dim Ledger_Name As String
                ' One tender row can add up to three entries: its paid amount with a positive
                ' sign, then its service charge and its balance, each negated and each added only
                ' when non-zero.
                For Ln1 = 0 To Dt_VouType_Ledger1.Count - 1
                    Ledger_Code3 = Val(Dt_VouType_Ledger1(Ln1)("Bill_Paym_Ledger"))
                    ' For tender types 4 and 5, a stored ledger below 10000000 is not used
                    ' directly; the ledger is looked up by the row's Master_Data_Name instead.
                    If Val(Dt_VouType_Ledger1(Ln1)("Bill_Paym_Ledger")) < 10000000 And (Val(Dt_VouType_Ledger1(Ln1)("Bill_Paym_TenderType")) = 4 Or Val(Dt_VouType_Ledger1(Ln1)("Bill_Paym_TenderType")) = 5) Then
                        Ledger_Name = Dt_VouType_Ledger1(Ln1)("Master_Data_Name")
                        Ledger_Code3 = Get_Ledger_Code(Ledger_Name, "-3")
                    End If
                    ' The first tender's resolved ledger becomes the voucher's minus-side opposite
                    ' ledger.
                    If Ln1 = 0 Then Opp_Ledger_Code_Minus = Ledger_Code3
                    If Ledger_Code_List <> "" Then Ledger_Code_List &= ","
                    If Amt_List <> "" Then Amt_List &= ","
                    Ledger_Code_List &= Ledger_Code3
                    Amt_List &= Val(Dt_VouType_Ledger1(Ln1)("Bill_Paym_Amount") & "")
                    If (Not Val(Dt_VouType_Ledger1(Ln1)("Bill_Paym_SrvAmt")) = 0) Then
                        ' Starts again from the tender's own ledger, so tender types other than 4
                        ' and 5 book the service charge to that ledger.
                        Ledger_Code3 = Val(Dt_VouType_Ledger1(Ln1)("Bill_Paym_Ledger"))
                        If Val(Dt_VouType_Ledger1(Ln1)("Bill_Paym_TenderType")) = 4 Then
                            Ledger_Name = "Credit Card service charge"
                            Ledger_Code3 = Get_Ledger_Code(Ledger_Name, "-9")
                        ElseIf Val(Dt_VouType_Ledger1(Ln1)("Bill_Paym_TenderType")) = 5 Then
                            Ledger_Name = "Coupon service charge"
                            Ledger_Code3 = Get_Ledger_Code(Ledger_Name, "-9")
                        End If
                        If Ledger_Code_List <> "" Then Ledger_Code_List &= ","
                        If Amt_List <> "" Then Amt_List &= ","
                        Ledger_Code_List &= Ledger_Code3
                        Amt_List &= Val(Dt_VouType_Ledger1(Ln1)("Bill_Paym_SrvAmt") & "") * -1
                    End If
                    If (Not Val(Dt_VouType_Ledger1(Ln1)("Bill_Paym_Balance")) = 0) Then
                        Ledger_Code3 = Val(Dt_VouType_Ledger1(Ln1)("Bill_Paym_Ledger"))
                        ' Only type 5 balances move to a named ledger; other types keep the
                        ' tender's own ledger.
                        If Val(Dt_VouType_Ledger1(Ln1)("Bill_Paym_TenderType")) = 5 Then
                            Ledger_Name = "Coupon Excess Received"
                            Ledger_Code3 = Get_Ledger_Code(Ledger_Name, "-9")
                        End If
                        If Ledger_Code_List <> "" Then Ledger_Code_List &= ","
                        If Amt_List <> "" Then Amt_List &= ","
                        Ledger_Code_List &= Ledger_Code3
                        Amt_List &= Val(Dt_VouType_Ledger1(Ln1)("Bill_Paym_Balance") & "") * -1
                    End If
                Next
                ' Adds one sales ledger entry per detail row, named from the bill type, the date
                ' rule and the rate. For example, a row dated on or after 1 July 2017 with bill
                ' type 2 and rate 18 gives "Sales IGST - 18%", bill type 1 gives "Sales - 18%",
                ' and rate 0 gives "Sales non tax".
                For Ln = 0 To Dt_VouType_Ledger.Count - 1
                    Ln2 = Ln + 1
                    Master_TaxName = "Sales"
                    ' The first row's date decides the naming for every row.
                    If CDate(Dt_VouType_Ledger(0)("SalRet_Date")).Date < New Date(2017, 7, 1) Then
                        If Dt_VouType_Ledger(Ln)("salRet_Bill_Type") = 2 Then Master_TaxName = Master_TaxName & " CST"
                    Else
                        If Dt_VouType_Ledger(Ln)("salRet_Bill_Type") = 2 Then Master_TaxName = Master_TaxName & " IGST"
                    End If

                    If Val(Dt_VouType_Ledger(Ln)("SalRet_Vat_Perc") & "") = 0 Then
                        Master_TaxName &= " non tax"
                    Else
                        Master_TaxName &= " - " & Val(Dt_VouType_Ledger(Ln)("SalRet_Vat_Perc") & "") & "%"
                    End If
                    Ledger_Code2 = Get_Ledger_Code(Master_TaxName, "-15")
                    ' The first row's sales ledger becomes the voucher's plus-side opposite
                    ' ledger.
                    If Ln = 0 Then Opp_Ledger_Code_Plus = Ledger_Code2
                    TaxRounding = 0
                    SGST_Amount = 0
                    CGST_Amount = 0
                    Amount_Net = Val(Dt_VouType_Ledger(Ln)("SalRet_Basic_Amt") & "")
                    ' SGST and CGST are posted below in their rounded form, so the rounding
                    ' difference is taken out of the net amount. If rounding raised SGST by 0.01
                    ' and CGST by 0.01, Amount_Net drops by 0.02 and net plus tax keeps the same
                    ' total.
                    If CDate(Dt_VouType_Ledger(0)("SalRet_Date")).Date >= New Date(2017, 7, 1) And Dt_VouType_Ledger(Ln)("salRet_Bill_Type") <> 2 Then
                        SGST_Amount = Val(Dt_VouType_Ledger(Ln)("SalRet_SGST_Amt") & "")
                        CGST_Amount = Val(Dt_VouType_Ledger(Ln)("SalRet_CGST_Amt") & "")
                        TaxRounding = Val(roundedoff(1, SGST_Amount, 3)) - Val(SGST_Amount)
                        TaxRounding += Val(roundedoff(1, CGST_Amount, 3)) - Val(CGST_Amount)
                        Amount_Net -= Val(TaxRounding)
                    End If
                    If Ledger_Code_List <> "" Then Ledger_Code_List &= ","
                    If Amt_List <> "" Then Amt_List &= ","
                    Ledger_Code_List &= Ledger_Code2
                    Amt_List &= Amount_Net * -1

                Next
                ' Adds tax entries only for rows with a rate above zero. Before 1 July 2017 a row
                ' adds one VAT or CST entry with SalRet_Vat_Amt. From that date, bill type 2 adds
                ' one IGST entry; other bill types add an SGST and a CGST entry, each at half the
                ' rate. So rate 18 gives "SGST - 9%" and "CGST - 9%", and rate 5 gives "2.5%".
                For Ln = 0 To Dt_VouType_Ledger.Count - 1
                    If Val(Dt_VouType_Ledger(Ln)("SalRet_Vat_Perc") & "") > 0 Then
                        If CDate(Dt_VouType_Ledger(0)("SalRet_Date")).Date < New Date(2017, 7, 1) Then
                            Master_TaxName = "VAT"
                            If Dt_VouType_Ledger(Ln)("salRet_Bill_Type") = 2 Then Master_TaxName = "CST"
                            Master_TaxName &= " - " & Val(Dt_VouType_Ledger(Ln)("SalRet_Vat_Perc") & "") & "%"
                            Ledger_Code2 = Get_Ledger_Code(Master_TaxName, "-30")
                            If Ledger_Code_List <> "" Then Ledger_Code_List &= ","
                            If Amt_List <> "" Then Amt_List &= ","
                            Ledger_Code_List &= Ledger_Code2
                            Amt_List &= Val(Dt_VouType_Ledger(Ln)("SalRet_Vat_Amt") & "") * -1
                        Else
                            Master_TaxName = "SGST"
                            If Dt_VouType_Ledger(Ln)("salRet_Bill_Type") = 2 Then Master_TaxName = "IGST"
                            If Dt_VouType_Ledger(Ln)("salRet_Bill_Type") = 2 Then
                                Master_TaxName &= " - " & Val(Dt_VouType_Ledger(Ln)("SalRet_Vat_Perc") & "") & "%"
                            Else
                                Master_TaxName &= " - " & Val(Dt_VouType_Ledger(Ln)("SalRet_Vat_Perc") & "") / 2 & "%"
                            End If
                            Ledger_Code2 = Get_Ledger_Code(Master_TaxName, "-30")
                            If Ledger_Code_List <> "" Then Ledger_Code_List &= ","
                            If Amt_List <> "" Then Amt_List &= ","
                            Ledger_Code_List &= Ledger_Code2
                            If Dt_VouType_Ledger(Ln)("salRet_Bill_Type") = 2 Then
                                Amt_List &= Val(Dt_VouType_Ledger(Ln)("SAlRet_Vat_Amt") & "") * -1
                            Else
                                ' Uses the same roundedoff call as the net adjustment above, so
                                ' the tax posted matches the amount taken out of the sales entry.
                                Amt_List &= Val(roundedoff(1, Val(Dt_VouType_Ledger(Ln)("SalRet_SGST_Amt") & ""), 3)) * -1
                            End If
                            ' Bill type 2 adds nothing more here; other bill types add the CGST
                            ' half.
                            If Dt_VouType_Ledger(Ln)("salRet_Bill_Type") = 2 Then
                            Else
                                Master_TaxName = "CGST"
                                Master_TaxName &= " - " & Val(Dt_VouType_Ledger(Ln)("SAlRet_Vat_Perc") & "") / 2 & "%"
                                Ledger_Code2 = Get_Ledger_Code(Master_TaxName, "-30")
                                If Ledger_Code_List <> "" Then Ledger_Code_List &= ","
                                If Amt_List <> "" Then Amt_List &= ","
                                Ledger_Code_List &= Ledger_Code2
                                Amt_List &= Val(roundedoff(1, Val(Dt_VouType_Ledger(Ln)("SalRet_CGST_Amt") & ""), 3)) * -1
                            End If
                        End If
                    End If
                Next
                ' Round-off is read from the first row only, as one value for the whole return.
                Bill_Bank_Amount = Val(Dt_VouType_Ledger(0)("SalRet_Round_Off_Amt") & "")
                If Val(Bill_Bank_Amount) <> 0 Then
                    Ledger_Code2 = Get_Ledger_Code("Sales RoundOff", "-9")
                    If Ledger_Code_List <> "" Then Ledger_Code_List &= ","
                    If Amt_List <> "" Then Amt_List &= ","
                    Ledger_Code_List &= Ledger_Code2
                    Amt_List &= Val(Bill_Bank_Amount) * -1
                End If
                ' Discount, cess and additional cess are summed over all detail rows. A sum with
                ' no values comes back as DBNull, which becomes 0 through & "" and Val, so the
                ' entry is skipped. Discount is the only entry in this group added without
                ' negation.
                Discount_Amt = Val(Dt_VouType_Ledger.Table.Compute("sum(SalRet_Disc_Amt)", "") & "")
                If Val(Discount_Amt) <> 0 Then
                    Ledger_Code2 = Get_Ledger_Code("Discount Received", "-9")
                    If Ledger_Code_List <> "" Then Ledger_Code_List &= ","
                    If Amt_List <> "" Then Amt_List &= ","
                    Ledger_Code_List &= Ledger_Code2
                    Amt_List &= Val(Discount_Amt)
                End If
                Cess_Amount = Val(Dt_VouType_Ledger.Table.Compute("sum(SalRet_Cess_Amt)", "") & "")
                If Val(Cess_Amount) <> 0 Then
                    Ledger_Code2 = Get_Ledger_Code("Cess Amount", "-30")
                    If Ledger_Code_List <> "" Then Ledger_Code_List &= ","
                    If Amt_List <> "" Then Amt_List &= ","
                    Ledger_Code_List &= Ledger_Code2
                    Amt_List &= Val(Cess_Amount) * -1
                End If

                AddlCess_Amount = Val(Dt_VouType_Ledger.Table.Compute("sum(SalRet_AddlCess_Amt)", "") & "")
                If Val(AddlCess_Amount) <> 0 Then
                    Ledger_Code2 = Get_Ledger_Code("Additional Cess Amount", "-30")
                    If Ledger_Code_List <> "" Then Ledger_Code_List &= ","
                    If Amt_List <> "" Then Amt_List &= ","
                    Ledger_Code_List &= Ledger_Code2
                    Amt_List &= Val(AddlCess_Amount) * -1
                End If

                Acc_Vouc_Date = CDate(Dt_VouType_Ledger(0)("SalRet_Date"))
                ' The voucher's transaction type is looked up from tran_ref_master by the screen
                ' code in Prop_Acc_Tran_Type and the return's book type; a null or empty result
                ' gives 0.
                Sql_FullQuery = "select Tran_Ref_Tran_Id from tran_ref_master where Tran_Ref_Screen_Code = " & Prop_Acc_Tran_Type & " and Tran_Ref_Book_Type = " & Val(Dt_VouType_Ledger(0)("SalRet_Book_Type") & "")
                Tran_Type = Val(Con.GetValue(Sql_FullQuery) & "")
                Book_Type = Val(Dt_VouType_Ledger(0)("SalRet_Book_Type") & "")
                Comp_Code = Val(Dt_VouType_Ledger(0)("SalRet_Comp") & "")
                Loca_Code = Val(Dt_VouType_Ledger(0)("SalRet_Loca") & "")
                User_Id = Dt_VouType_Ledger(0)("User_Id") & ""
                Ctr_Code = Dt_VouType_Ledger(0)("Ctr_Code") & ""
                If Cheque_Date = "" Then Cheque_Date = "1900-01-01"
                Ref_No = ""
                With Voucher_Tran
                    .Voucher_No = Voucher
                    .Voucher_Date = Acc_Vouc_Date
                    .Voucher_Tran_Type = Tran_Type
                    .Voucher_Tran_No = Prop_Acc_Tran_No
                    .Voucher_RefNo = Sales_Ref_No
                    .Voucher_Ledger_Code_List = Ledger_Code_List
                    .Voucher_Amt_List = Amt_List
                    .Voucher_Opp_Ledger_Code_Plus = Val(Opp_Ledger_Code_Plus)
                    .Voucher_Opp_Ledger_Code_Minus = Val(Opp_Ledger_Code_Minus)
                    .Voucher_DefEntry_Status = 1
                    .Voucher_Remarks = "Ref Number : " & Dt_VouType_Ledger(0)("SalRet_Ref_No") & "" & ", Ctr : " & Dt_VouType_Ledger(0)("Ctr_Code") & ""
                    ' Ref_No is always empty at this point, so the voucher always gets the
                    ' 1900-01-01 cheque date and an empty cheque number.
                    If Ref_No <> "" Then
                        .Voucher_ChequeDate = CDate(Cheque_Date)
                        .Voucher_ChequeNumber = Ref_No
                    Else
                        .Voucher_ChequeDate = CDate("1900-01-01")
                        .Voucher_ChequeNumber = ""
                    End If
                    .Voucher_Comp_Code = Comp_Code
                    .Voucher_Loca_Code = Loca_Code
                    .Voucher_User_ID = User_Id
                    .Voucher_Ctr_Code = Ctr_Code
                    ' A non-empty result from posting is returned at once. The head update and
                    ' Set_RefNum are then skipped, while the Finally block still clears the
                    ' tables.
                    Post_Res = .Post_AccVoucher(Con)
                    If Not Post_Res = "" Then
                        Return Post_Res
                    End If
                End With
                ' Links the return's head row to the posted voucher.
                Sql_FullQuery = "Update Tran_SalesRet_Head set SalRet_AccVouc_No = " & Voucher & " where SalRet_No = " & Prop_Acc_Tran_No
                Con.Execute(Sql_FullQuery)
                ' The voucher number is recorded only after posting and the head update have both
                ' completed.
                Set_RefNum("Voucher Transaction", Voucher)
            End If
            Return Post_Res
        Catch Ex As Exception
            ' Any exception, including one from the update or Set_RefNum after a successful post,
            ' comes back as its message text.
            Return Ex.Message
        Finally
            Dt_VouType_Ledger.Dispose()
            ' Both working tables are dropped on every exit path, including early returns and
            ' exceptions.
            Con.Remove_DataTable("Acc_Sales_Return", False)
            Con.Remove_DataTable("Acc_Sales_Return_Tender", False)
        End Try
    End Function
#End Region

End Class
