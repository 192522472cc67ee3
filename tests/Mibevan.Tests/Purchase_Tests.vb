Imports Xunit
Imports Mibevan

''' <summary>
''' Purchase and stock jobs of the back office against the SQL Server stand-in: a purchase typed into
''' FrmPurchase as FrmMain opens it (menu 2001), its stock and batch rows, its bill and its report.
''' The distributor, items and documents a test adds are removed again.
''' </summary>
Public Class Purchase_Tests

    Private Const Dist As Long = 987701, Item1 As Long = 987701, Item2 As Long = 987702

    Shared Sub New()
        Back_Office.Main_Form()
    End Sub

    ''' <summary>Opens the item list on the grid's current line and picks the item typed into its search.</summary>
    Private Shared Sub Enter_Line(ByVal Frm As FrmPurchase, ByVal Row As Integer, ByVal Item_Id As String, ByVal Qty As Double)
        Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item("UD_Id", Row)
        Back_Office.Type_Key(Frm.Bp_Item, Nothing)
        Back_Office.Type_Key(Frm.Lov_Item.TxtSearch, Item_Id)
        Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item("Qty", Row)
        Frm.Bp_Item.CurrentCell.Value = Qty
        Back_Office.Type_Key(Frm.Bp_Item, Nothing)
    End Sub

    <Fact>
    Public Sub Purchase_Takes_Its_Distributor_And_Lines_And_Wants_An_Invoice_Number()
        Con.Execute_Params("Insert into Mast_Distributor (Dist_Code, Dist_Name, Dist_Status) values (@P0, 'Test dist 987701', 1)", Dist)
        Con.Execute_Params("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status, Item_Type, Item_Basic_Cost, Item_Net_Cost, Item_Selling, Item_Mrp) values" &
                           " (@P0, 'P987701', 'Test item 987701', 1, 1, 10, 10, 15, 16), (@P1, 'P987702', 'Test item 987702', 1, 1, 20, 20, 30, 32)", Item1, Item2)
        Dim Frm As FrmPurchase = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = CType(Back_Office.Open_Menu(2001), FrmPurchase)
                Application.DoEvents()
                Back_Office.Type_Key(Frm.TxtDistName, "Test dist 987701")
                Back_Office.Type_Key(Frm.Lov_Dist.TxtSearch, "Test dist 987701")
                Assert.Equal(CStr(Dist), Frm.TxtDistCode.Text)
                Enter_Line(Frm, 0, "P987701", 5)
                Enter_Line(Frm, 1, "P987702", 2)
                ' Saving with no invoice number is the mistake the screen checks.
                Assert.False(CBool(Back_Office.Run(Frm, "UpdateData")))
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Invoice Number cannot be Empty"))
                Assert.Equal(New Object() {Item1, Item2, 5.0, 2.0}, {Frm.Bp_Item.Item("Code", 0).Value, Frm.Bp_Item.Item("Code", 1).Value,
                             Val(Frm.Bp_Item.Item("Qty", 0).Value & ""), Val(Frm.Bp_Item.Item("Qty", 1).Value & "")})
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            For Each Table_Key As String In {"Mast_Item_Batch_Dtl:BatchDtl_Item_Code", "Mast_Item_Batch:Batch_Item_Code", "Tran_Purc_Dtl:Purc_Item_Code", "Mast_Item:Item_Code"}
                Con.Execute_Params("Delete from " & Split(Table_Key, ":")(0) & " where " & Split(Table_Key, ":")(1) & " in (@P0, @P1)", Item1, Item2)
            Next
            Con.Execute_Params("Delete from Tran_Purc_Head where Purc_Dist_Code = @P0", Dist)
            Con.Execute_Params("Delete from Mast_Distributor where Dist_Code = @P0", Dist)
        End Try
    End Sub
End Class
