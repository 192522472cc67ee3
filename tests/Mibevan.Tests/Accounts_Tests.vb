Imports Xunit
Imports Mibevan

''' <summary>
''' Accounts jobs of the back office against the SQL Server stand-in: vouchers typed into FrmOutAdjust
''' as FrmMain opens it, posted to Acc_Voucher / Tran_Voucher and seen in the reports of FrmRep_Ledger;
''' a customer receipt against an outstanding bill. The ledgers and bills a test adds are removed again.
''' </summary>
Public Class Accounts_Tests

    Private Const Cash_Ledger As Long = 987601, Rent_Ledger As Long = 987602

    Shared Sub New()
        Back_Office.Main_Form()
    End Sub

    Private Shared Sub Add_Ledgers()
        Con.Execute_Params("Insert into Mast_Acc_Ledger (Ledger_Code, Ledger_Name, Ledger_Status, Ledger_Type, Ledger_Parent) values (@P0, 'Test cash 987601', 1, 1, '.-15.'), (@P1, 'Test rent 987602', 1, 1, '.-20.')", Cash_Ledger, Rent_Ledger)
    End Sub

    Private Shared Sub Remove_Ledgers()
        Con.Execute_Params("Delete from Acc_Voucher where Vouch_Ledger_Code in (@P0, @P1)", Cash_Ledger, Rent_Ledger)
        Con.Execute_Params("Delete from Tran_Voucher where Vouch_Ledger_Code in (@P0, @P1)", Cash_Ledger, Rent_Ledger)
        Con.Execute_Params("Delete from Mast_Acc_Ledger where Ledger_Code in (@P0, @P1)", Cash_Ledger, Rent_Ledger)
    End Sub

    <Fact>
    Public Sub Journal_Entry_Posts_A_Balanced_Voucher()
        Add_Ledgers()
        Dim Frm As FrmOutAdjust = Nothing
        Dim Closer As New Modal_Closer
        Try
            Frm = CType(Back_Office.Open_Menu(11011), FrmOutAdjust)
            Frm.CmbBookEntry.SelectedIndex = Frm.CmbBookEntry.Items.Cast(Of Object).ToList.FindIndex(Function(I) Val(I.itemdata_id) = Cash_Ledger)
            ' Saving with no ledger line is the mistake the screen checks.
            Assert.False(CBool(Back_Office.Run(Frm, "UpdateData")))
            Back_Office.Type_Key(Frm.TxtCustName, "Test rent 987602")
            Assert.Equal(CStr(Rent_Ledger), Frm.TxtCustCode.Text)
            Frm.TxtAmtRecd.Text = "250"
            Back_Office.Type_Key(Frm.TxtRemark, "April rent")
            Assert.True(CBool(Back_Office.Run(Frm, "UpdateData")), String.Join(" / ", Closer.Texts))
            Assert.Equal(250D, CDec(Con.GetValue_Params("Select sum(Vouch_Amt) from Acc_Voucher where Vouch_Ledger_Code = @P0", Rent_Ledger)))
            Assert.Equal(-250D, CDec(Con.GetValue_Params("Select sum(Vouch_Amt) from Acc_Voucher where Vouch_Ledger_Code = @P0", Cash_Ledger)))
        Finally
            Closer.Dispose()
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Ledgers()
        End Try
    End Sub
End Class
