Imports Xunit
Imports Mibevan

''' <summary>
''' Sales-side jobs of the back office against the SQL Server stand-in: receipts typed into the
''' screens as FrmMain opens them, paid through FrmTender, posted and printed. The rows a test adds
''' are removed again.
''' </summary>
Public Class Sales_Tests

    Private Const Cust As Long = 987621

    Shared Sub New()
        Back_Office.Main_Form()
        ' The receipt's print profile, as the start reads it from the program's folder.
        Dim App_Path As String = MyappPath
        MyappPath = AppDomain.CurrentDomain.BaseDirectory
        Get_Receipt_Print_Config()
        MyappPath = App_Path
    End Sub

    ''' <summary>
    ''' Pays what FrmTender asks in cash, as the cashier types it and presses Done; closes the other
    ''' dialogs and keeps their text in Texts.
    ''' </summary>
    Private Shared Function Cash_Tender(ByVal Cash As String, ByVal Texts As List(Of String)) As Timer
        Dim Tick As New Timer With {.Interval = 200}
        AddHandler Tick.Tick, Sub()
                                  For Each Dlg As Form In Application.OpenForms.Cast(Of Form).Where(Function(F) F.Modal).ToList
                                      Dim Tender As FrmTender = TryCast(Dlg, FrmTender)
                                      If Tender Is Nothing Then
                                          Dim Msg = Dlg.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                          Texts.Add(Dlg.Text & ": " & If(Msg Is Nothing, All_Text(Dlg), Msg.GetValue(Dlg)))
                                          Dlg.Close()
                                      ElseIf Tender.Tag Is Nothing Then
                                          ' Xvfb has no window manager to activate the dialog: its first activation shows the cash frame.
                                          Tender.Tag = "Paid"
                                          If Not Tender.PanCash.Visible Then Back_Office.Run(Tender, "FrmTender_Activated", Tender, EventArgs.Empty)
                                          Tender.TxtCashRecd.Text = Cash
                                          Tender.BeginInvoke(New Action(AddressOf Tender.CmdYes_01.PerformClick))
                                      End If
                                  Next
                              End Sub
        Tick.Start()
        Return Tick
    End Function

    Private Shared Function All_Text(ByVal Ctl As Control) As String
        Return String.Join(" ", Ctl.Controls.Cast(Of Control).Select(Function(C) C.Text & " " & All_Text(C)))
    End Function

    <Fact>
    Public Sub Customer_Receipt_Against_An_Outstanding_Bill_Is_Paid_In_Cash_Posted_And_Printed()
        ' A credit bill of 500 outstanding for the customer, as the sale leaves it in Out_Customer.
        Con.Execute_Params("Insert into Mast_Customer (Cust_Code, Cust_Id, Cust_Name, Cust_Status) values (@P0, 'RC987621', 'Test receipt customer', 1)", Cust)
        Con.Execute_Params("Insert into Out_Customer (Out_Cust_Code, Out_Amt, Out_No, Out_Tran_Type, Out_Date, Out_Ref_Date, Out_Ref_No, Ctr_Code, Out_Ref_Amt, Out_Paym_Ref_Dt, Out_Book_Type, Out_Comp) values (@P0, 500, @P0, 15, getdate(), getdate(), '4321', 'Serve', 500, getdate(), 1, 1)", Cust)
        Con.Execute_Params("Insert into Out_Customer_Dtl (Out_Cust_Code, Out_Ref_Type, Out_Ref_No, Out_Ref_Amt, Out_Tran_No, Out_Tran_Type, Out_Comp) values (@P0, 15, @P0, 500, @P0, 15, 1)", Cust)
        Dim Texts As New List(Of String)
        Dim Tender As Timer = Cash_Tender("300", Texts)
        Dim Frm As FrmOutAdjust = Nothing
        Try
            Frm = CType(Back_Office.Open_Menu(6001), FrmOutAdjust)
            Back_Office.Type_Key(Frm.TxtCustName, "RC987621")
            Assert.Equal("4321/Serve 500.00", Frm.Bp_Out.Item("RefNo", 0).Value & " " & Frm.Bp_Out.Item("Pending", 0).Value)
            ' Ticking the bill adjusts all 500 against the 300 received: the mistake the screen checks.
            Frm.TxtAmtRecd.Text = "300"
            Frm.Bp_Out.Item("Select", 0).Value = True
            Assert.False(CBool(Back_Office.Run(Frm, "UpdateData")))
            Assert.Contains(Texts, Function(T) T.Contains("Adjusted amount is more than the amount entered"))
            ' Enter on the amount spreads the 300 over the bill; the save takes it in cash.
            Back_Office.Type_Key(Frm.TxtAmtRecd, "300")
            Assert.True(CBool(Back_Office.Run(Frm, "UpdateData")), String.Join(" / ", Texts))
            Assert.Equal(200D, CDec(Con.GetValue_Params("Select sum(Out_Ref_Amt) from Out_Customer_Dtl where Out_Cust_Code = @P0 and Out_Ref_No = @P0", Cust)))
            Dim Receipt_No As Long = CLng(Con.GetValue_Params("Select Out_No from Out_Customer where Out_Cust_Code = @P0 and Out_Tran_Type = 9", Cust))
            Assert.Equal(300D, CDec(Con.GetValue_Params("Select p.Bill_Paym_Amount from Tran_Paym_Dtl p inner join Out_Customer o on o.Out_Paym_Ref_No = p.Bill_Paym_No where o.Out_No = @P0 and o.Out_Tran_Type = 9 and p.Bill_Paym_TenderType = 1", Receipt_No)))
            ' Posted to the customer's ledger, and the receipt printed.
            Assert.Equal(300D, CDec(Con.GetValue_Params("Select Vouch_Amt from Acc_Voucher where Vouch_Tran_Type = 9 and Vouch_Tran_No = @P0 and Vouch_Ledger_Code = @P1", Receipt_No, Cust)))
            Assert.Contains("RECEIPT", IO.File.ReadAllText(IO.Path.Combine(MyappPath, "Receipt.txt")))
        Finally
            Tender.Dispose()
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute_Params("Delete from Acc_Voucher where Vouch_Tran_Type = 9 and Vouch_Tran_No in (Select Out_No from Out_Customer where Out_Cust_Code = @P0 and Out_Tran_Type = 9)", Cust)
            Con.Execute_Params("Delete from Tran_Paym_Dtl where Bill_Paym_No in (Select Out_Paym_Ref_No from Out_Customer where Out_Cust_Code = @P0 and Out_Tran_Type = 9)", Cust)
            Con.Execute_Params("Delete from Out_Customer_Dtl where Out_Cust_Code = @P0", Cust)
            Con.Execute_Params("Delete from Out_Customer where Out_Cust_Code = @P0", Cust)
            Con.Execute_Params("Delete from Mast_Customer where Cust_Code = @P0", Cust)
        End Try
    End Sub
End Class
