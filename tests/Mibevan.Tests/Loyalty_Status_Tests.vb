Imports Xunit
Imports Mibevan

''' <summary>
''' The loyalty status (7002, FrmOutPending) as FrmMain opens it: the points each customer holds in the
''' programme picked, from the points the bills gave him (Tran_LoyaltyPrg_Head). The rows the test adds are
''' removed again.
''' </summary>
Public Class Loyalty_Status_Tests

    Private Const Code As Long = 987961

    Shared Sub New()
        Back_Office.Main_Form()
    End Sub

    Private Shared Sub Remove_Rows()
        Con.Execute_Params("Delete from Tran_LoyaltyPrg_Head where LoyPrg_Code = @P0", Code)
        Con.Execute_Params("Delete from Mast_LoyaltyPrg where LoyPrg_Code = @P0", Code)
        Con.Execute_Params("Delete from Mast_Customer where Cust_Code = @P0", Code)
    End Sub

    <Fact>
    Public Sub Loyalty_Status_Lists_The_Customers_Points_In_The_Programme_Picked_Within_The_Range_Typed()
        Remove_Rows()
        Con.Execute_Params("Insert into Mast_Customer (Cust_Code, Cust_Id, Cust_Name, Cust_Mobile, Cust_Status) values (@P0, 'LS987961', 'Test loyal customer', '9800987961', 1)", Code)
        Con.Execute_Params("Insert into Mast_LoyaltyPrg (LoyPrg_Code, LoyPrg_ID, LoyPrg_Name, LoyPrg_Type, LoyPrg_From_Date, LoyPrg_To_Date, LoyPrg_Rec_Period, LoyPrg_Status) values (@P0, 'LP987961', 'Test points 987961', 0, getdate() - 30, getdate() + 30, 0, 1)", Code)
        Con.Execute_Params("Insert into Tran_LoyaltyPrg_Head (LoyPrg_Cust_Code, LoyPrg_Code, LoyPrg_Points) values (@P0, @P0, 30), (@P0, @P0, 20)", Code)
        Dim Closer As New Modal_Closer, Frm As FrmOutPending = Nothing
        Dim Field = Function(Name As String) Frm.GetType.GetProperty(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Frm)
        Dim Listed = Function() Frm.Bp_OutSum.Rows.Cast(Of DataGridViewRow).Where(Function(R) R.Cells("Name").Value & "" = "Test loyal customer").Select(Function(R) R.Cells("Amount").Value & "").ToArray
        Try
            Frm = CType(Back_Office.Open_Menu(7002), FrmOutPending)
            Dim Programme As ComboBox = Field("Cmb_Loyalty")
            Programme.SelectedIndex = Programme.Items.Cast(Of Object).ToList.FindIndex(Function(I) Val(I.itemdata_id) = Code)
            CType(Field("Btn_Load"), Button).PerformClick()
            Assert.Equal({"50.000"}, Listed())
            ' A range the customer's points are not in leaves him out.
            CType(Field("Txt_From"), TextBox).Text = "60"
            CType(Field("Btn_Load"), Button).PerformClick()
            Assert.Empty(Listed())
            Assert.DoesNotContain(Closer.Texts, Function(T) T.Contains("rror"))
        Finally
            Closer.Dispose()
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Rows()
        End Try
    End Sub

    <Fact>
    Public Sub Space_In_The_Empty_Detail_Grid_Is_Ignored()
        Dim Closer As New Modal_Closer, Frm As FrmOutPending = Nothing
        Try
            Frm = CType(Back_Office.Open_Menu(7002), FrmOutPending)
            Assert.Equal(0, Frm.Bp_OutDtl.RowCount)
            ' Space pressed and let go on the detail grid, which lists no points yet.
            GetType(Control).GetMethod("OnKeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Frm.Bp_OutDtl, {New KeyEventArgs(Keys.Space)})
            Assert.Equal(0, Frm.Bp_OutDtl.RowCount)
        Finally
            Closer.Dispose()
            If Frm IsNot Nothing Then Frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Name_Typed_Is_Selected_When_The_Search_Box_Takes_The_Focus_Again()
        Dim Closer As New Modal_Closer, Frm As FrmOutPending = Nothing
        Try
            Frm = CType(Back_Office.Open_Menu(7002), FrmOutPending)
            Frm.TxtCustName.Text = "Test loyal"
            Frm.TxtCustName.SelectionStart = Frm.TxtCustName.TextLength
            ' The focus coming back to the name box (as Load gives it back) selects the name: the next one typed replaces it.
            GetType(Control).GetMethod("OnGotFocus", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Frm.TxtCustName, {EventArgs.Empty})
            Assert.Equal("Test loyal".Length, Frm.TxtCustName.SelectionLength)
        Finally
            Closer.Dispose()
            If Frm IsNot Nothing Then Frm.Dispose()
        End Try
    End Sub
End Class
