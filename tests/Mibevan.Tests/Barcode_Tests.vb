Imports System.IO
Imports Xunit
Imports Mibevan

''' <summary>
''' The barcode label print (2005) as FrmMain opens it: a batch picked into the grid, its sticker count
''' typed, F2 prints through UpdateData with the BarPrint.Ini profile to the RawPrint spool.
''' </summary>
Public Class Barcode_Tests

    Private Const Item As Long = 987721

    Shared Sub New()
        Back_Office.Main_Form()
    End Sub

    Private Shared Sub Remove_Item()
        Con.Execute_Params("Delete from Tran_Purc_Dtl where Purc_No = @P0", Item)
        Con.Execute_Params("Delete from Mast_iBarCode where ibar_Item_Code = @P0", Item)
        Con.Execute_Params("Delete from Mast_Item_Batch where Batch_Item_Code = @P0", Item)
        Con.Execute_Params("Delete from Mast_Item where Item_Code = @P0", Item)
    End Sub

    <Fact>
    Public Sub Labels_Of_A_Picked_Batch_Hold_Its_Name_Price_And_Barcode()
        Remove_Item()
        Con.Execute_Params("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Short_Name, Item_Status, Item_Type, Item_Selling, Item_Mrp) values (@P0, 'BC987721', 'Test label 987721', 'Label 987721', 1, 1, 55, 60)", Item)
        Con.Execute_Params("Insert into Mast_Item_Batch (Batch_Code, Batch_Item_Code, Batch_Batch_No, Batch_Mrp, Batch_Selling, Batch_Cur_Stock, Batch_Book_Type, Batch_Comp, Batch_Loca, Batch_Status) values (@P0, @P0, 'LB21', 60, 55, 5, 1, 1, 1, 1)", Item)
        Dim App_Path As String = MyappPath, Old_Spool As String = Environment.GetEnvironmentVariable("RAWPRINT_SPOOL")
        Dim Spool As String = Path.Combine(Path.GetTempPath(), "Barcode_Tests_Spool"), Frm As FrmBarCode = Nothing
        If Directory.Exists(Spool) Then Directory.Delete(Spool, True)
        Try
            Environment.SetEnvironmentVariable("RAWPRINT_SPOOL", Spool)
            MyappPath = AppDomain.CurrentDomain.BaseDirectory
            Get_Bar_Print_Config()
            Using Closer As New Modal_Closer
                ' The menu shows the form's default instance, with no menu tag.
                Back_Office.Main_Form().Call_Menu(2005)
                Frm = Back_Office.Main_Form().MdiChildren.OfType(Of FrmBarCode).Single
                Application.DoEvents()
                Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item("UD_Id", 0)
                Back_Office.Type_Key(Frm.Bp_Item, Nothing)
                Back_Office.Type_Key(Frm.Lov_Item.TxtSearch, "BC987721")
                ' No sticker count is the mistake the screen checks: nothing is printed.
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Assert.Contains(Closer.Texts, Function(T) T.Contains("qty cannot be ZERO"))
                Assert.False(Directory.Exists(Spool) AndAlso Directory.GetFiles(Spool).Any)
                Frm.Bp_Item.Item("Qty", 0).Value = 3
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Dim Label As String = File.ReadAllText(Directory.GetFiles(Spool).Single)
                ' The design prints the short name; the barcode is the item's short code when the
                ' configuration asks for one (Mast_iBarCode), else its item id.
                Dim Easy As Object = Con.GetValue_Params("Select ibar_barcode_value from Mast_iBarCode where ibar_Item_Code = @P0", Item)
                Assert.Equal("Label 987721" & vbCrLf & "MRP 60.00  Price 55.00" & vbCrLf & If(Easy Is Nothing, "BC987721", "ZZ" & Val(Easy & "")) & vbCrLf & "Copies 1" & vbCrLf, Label)
            End Using
        Finally
            Environment.SetEnvironmentVariable("RAWPRINT_SPOOL", Old_Spool)
            MyappPath = App_Path
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Item()
        End Try
    End Sub

    ''' <summary>A purchase saved with its barcode print ticked opens the screen on its lines (FromMaster, Tran_Number).</summary>
    <Fact>
    Public Sub A_Purchase_Opens_The_Screen_On_Its_Lines()
        Remove_Item()
        Con.Execute_Params("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status, Item_Type) values (@P0, 'BC987721', 'Test label 987721', 1, 1)", Item)
        Con.Execute_Params("Insert into Tran_Purc_Dtl (Purc_No, Purc_Sno, Purc_Item_Code, Purc_Recd_Qty, Purc_Free_Qty, Purc_Selling, Purc_Mrp, Purc_Cost) values (@P0, 1, @P0, 4, 1, 55, 60, 40)", Item)
        Dim Frm As New FrmBarCode With {.FromMaster = True, .Tran_Number = Item}
        Try
            Frm.Show()
            Application.DoEvents()
            Assert.Equal("BC987721", Frm.Bp_Item.Item("UD_Id", 0).Value & "")
            Assert.Equal({5.0, 55.0, 60.0}, {"Qty", "Rate", "Mrp"}.Select(Function(C) Val(Frm.Bp_Item.Item(C, 0).Value & "")))
        Finally
            Frm.Dispose()
            Remove_Item()
        End Try
    End Sub
End Class
