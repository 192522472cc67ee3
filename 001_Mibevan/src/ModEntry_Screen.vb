''' <summary>
''' What the entry screens written on their designers (FrmStockUpdate, FrmRepack, FrmBarCode, FrmStockTransfer) do
''' alike: their head and function-key panel on load, the item list of the latest batches, the item grid filling the
''' form once it has its size, their keys, opening a list over the lines, and stock taken into a batch with its detail row.
''' </summary>
Module ModEntry_Screen

    ''' <summary>The screen's theme, its title and the function-key panel of its screen code.</summary>
    Public Sub Entry_Screen_Load(ByVal Frm As Form, ByVal Lblformhead As CButtonLib.CButton, ByVal Title As String, ByVal GrpFuncKey As Panel, ByVal ScreenCode As Integer)
        SetThemes(Frm, True)
        Set_FormHead_Label(Lblformhead, Frm.Width, Title)
        Design_Function_Key(Frm, GrpFuncKey, ScreenCode)
    End Sub

    ''' <summary>An item list of each item's latest batch (Latest_Batch_Item_Sql and Extra_Condition) with its id, name, stock and prices.</summary>
    Public Sub Latest_Batch_Lov(ByVal Lov As ZendeNo.Bp_Lov, ByVal Extra_Condition As String, ByVal Table_Name As String)
        With Lov
            .Sql_Query = Latest_Batch_Item_Sql & Extra_Condition
            .Column_Caption = ",Id,Name,,Stock,Selling,MRP,,"
            .Column_Width = "0,0.2,0.5,0,0.1,0.1,0.1,0,0"
            .Column_Sort = "Item_Id" : .Column_Sort_Order = ""
            .DataTableName = Table_Name
        End With
    End Sub

    ''' <summary>
    ''' The lines fill the form between the header and the bottom panel (Bottom: its top, where Pan_Bot goes), in the
    ''' grid's layout of the transaction; the lists (Pan_Lov) open over them.
    ''' </summary>
    Public Sub Entry_Screen_Fill(ByVal Frm As Form, ByVal Pan_Fill As Panel, ByVal Top As Integer, ByVal Bottom As Integer, ByVal Bp_Item As Bp_dataGridView, ByVal Tran_Type As ClsTransaction.Transaction,
                                 Optional ByVal Pan_Bot As Panel = Nothing, Optional ByVal Pan_Lov As Panel = Nothing)
        Pan_Fill.SetBounds(0, Top, Frm.ClientSize.Width, Math.Max(200, Bottom - Top))
        If Pan_Bot IsNot Nothing Then Pan_Bot.Location = New Point(0, Pan_Fill.Bottom)
        If Pan_Lov IsNot Nothing Then Pan_Lov.Bounds = Pan_Fill.Bounds
        Bp_Item.Dock = DockStyle.Fill
        Bp_Item.Transaction_type = Tran_Type
    End Sub

    ''' <summary>
    ''' Escape closes the open list, else asks to exit; F1..F12 run the program code of the function-key
    ''' panel (ScreenCode * 10 + the key's place): 2 save (Save, and Clear once it is saved), 3 clear, 4 exit.
    ''' </summary>
    Public Sub Entry_Screen_KeyDown(ByVal Frm As Form, ByVal e As KeyEventArgs, ByVal GrpFuncKey As Panel, ByVal ScreenCode As Integer, ByVal Pan_Lov As Panel,
                                    ByVal Lov As Control, ByVal Save As Func(Of Boolean), ByVal Clear As Action)
        Try
            Dim Place As Integer = 0
            If e.KeyCode = Keys.Escape Then
                e.Handled = True
                If Lov.Visible Then Lov.Visible = False : Pan_Lov.Visible = False Else Place = 4
            ElseIf e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 And Not (e.Shift Or e.Control Or e.Alt) Then
                Dim Pgm_Code As Integer = Get_Function_Prg_Code(GrpFuncKey, e.KeyCode - 111, ScreenCode)
                If Pgm_Code <> 0 Then e.Handled = True : Place = Pgm_Code - ScreenCode * 10
            End If
            Select Case Place
                Case 2 : If Save() Then Clear()
                Case 3 : If Bp_Confirm("Do you want to clear the screen ?", "Clear Screen", MessageBoxIcon.Question, 2, "Yes", "No") = MsgBoxResult.Yes Then Clear()
                Case 4 : If Bp_Confirm("Do you want to exit ?", "Exit", MessageBoxIcon.Question, 2, "Yes", "No") = MsgBoxResult.Yes Then Frm.Close()
            End Select
        Catch ex As Exception
            ShowErrorMsg(Frm.Name, Frm.Name & "_KeyDown", ex)
        End Try
    End Sub


    ''' <summary>Each active item with its latest batch, that batch's stock and prices, and the item's cost and type.</summary>
    Public Const Latest_Batch_Item_Sql As String = "Select Item_Code, Item_Id, Item_Name, Batch_Code, isnull(Batch_Cur_Stock, 0) as Batch_Cur_Stock, Batch_Selling, Batch_Mrp, Item_Net_Cost, Item_Type" &
        " from Mast_Item inner join (Select Batch_Item_Code, max(Batch_Code) as Max_Batch from Mast_Item_Batch group by Batch_Item_Code) Mb on Batch_Item_Code = Item_Code" &
        " inner join Mast_Item_Batch on Batch_Code = Max_Batch where isnull(Item_Status, 1) = 1"

    ''' <summary>Shows a list alone on its panel, laid out to the panel's size (its own Width and Height), searched for what was typed.</summary>
    Public Sub Open_Lov(ByVal Pan_Lov As Panel, ByVal Lov As ZendeNo.Bp_Lov, ByVal Search As String)
        Pan_Lov.Visible = True : Pan_Lov.BringToFront()
        Lov.Location = Point.Empty : Lov.Width = Pan_Lov.ClientSize.Width : Lov.Height = Pan_Lov.ClientSize.Height
        For Each Other As ZendeNo.Bp_Lov In Pan_Lov.Controls.OfType(Of ZendeNo.Bp_Lov)()
            Other.Visible = Other Is Lov
        Next
        Lov.Display()
        Lov.TxtSearch.Text = Search
        Lov.Focus()
    End Sub

    ''' <summary>
    ''' Takes Qty of an item into stock at Unit_Cost: into its batch of this MRP and selling price
    ''' (found, or made, by Find_Batch_Summary_Code; Batch_Head_Code keeps it) and the new batch detail
    ''' row Dtl_Code of the transaction's line. Returns the error text, empty on success.
    ''' </summary>
    Public Function Receive_Into_Batch(ByVal Batch_Tran As Cls_Tran_Batch, ByVal Dtl_Code As Long, ByVal Item_Code As Long, ByVal Item_Type As Integer, ByVal Mrp As Double,
                                       ByVal Selling As Double, ByVal Qty As Double, ByVal Unit_Cost As Double, ByVal Voucher_Code As Integer, ByVal Tran_Date As Date,
                                       ByVal Tran_No As Long, ByVal Ref_No As Long, ByVal Sno As Integer, ByVal Book_Type As Integer, ByVal Comp_Code As Integer, ByVal Loca_Code As Integer) As String
        With Batch_Tran
            .Batch_Head_Item_Code = Item_Code : .Batch_Head_ItemType = Item_Type : .Batch_Head_Mrp = Mrp
            .Batch_Head_Selling = Selling : .Batch_Head_Variant_Code = 0 : .Batch_Head_Batch_No = ""
            .Batch_Head_Exp_Dt = DatePharse("01/01/1900", True) : .Batch_Head_Pkd_Dt = Tran_Date.Date : .Batch_Head_Cur_Stock = Qty
            .Batch_Head_Cust_Off = "" : .Batch_Head_Stock_Class = 1 : .Batch_Head_Book_type = Book_Type : .Batch_Head_StockPlusMinus = 1
            .Batch_Head_Comp_Code = Comp_Code : .Batch_Head_Loca_Code = Loca_Code
            Dim Msg As String = .Find_Batch_Summary_Code(Con)
            If Msg <> "" Then Return Msg
            .Batch_Dtl_Code = Dtl_Code : .Batch_Dtl_Batch_Code = .Batch_Head_Code : .Batch_Dtl_Item_Code = Item_Code
            .Batch_Dtl_Tran_Type = Voucher_Code : .Batch_Dtl_Tran_Dt = Tran_Date.Date : .Batch_Dtl_Tran_No = Tran_No : .Batch_Dtl_Tran_RefNo = Ref_No
            .Batch_Dtl_Tran_Sno = Sno : .Batch_Dtl_Recd_Qty = Qty : .Batch_Dtl_Free_Qty = 0 : .Batch_Dtl_StockPlusMinus = 1
            .Batch_Dtl_Pur_Cost = Unit_Cost : .Batch_Dtl_Pur_Taxable = Unit_Cost : .Batch_Dtl_Pur_Tax_Amt = 0
            .Batch_Dtl_Sal_Taxable = Selling : .Batch_Dtl_Sal_Tax_Amt = 0
            .Batch_Dtl_Profit = If(Selling <> 0, Math.Round((Selling - Unit_Cost) * 100 / Selling, 2), 0)
            .Batch_Dtl_ROI = If(Unit_Cost <> 0, Math.Round((Selling - Unit_Cost) * 100 / Unit_Cost, 2), 0)
            .Batch_Dtl_Comp_Code = Comp_Code : .Batch_Dtl_Loca_Code = Loca_Code
            Return .Insert_Batch_Detail(Con, True)
        End With
    End Function

End Module
