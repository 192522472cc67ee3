''' <summary>
''' Barcode label print (menu 2005, Nt_BarCodePrint): items and batches are picked into the grid, or
''' the lines of a purchase when the purchase opens it (FromMaster, Tran_Number), and F2 prints their
''' stickers through UpdateData with the profile of BarPrint.Ini.
''' </summary>
Partial Public Class FrmBarCode

#Region "Load"
    Private Const ScreenCode As Integer = ClsTransaction.Transaction.Nt_BarCodePrint
    Private Lov_Row As Integer
    Private Const Item_Columns As String = "Select Item_Code as Code, Item_Id as UD_Id, Item_Name as Name, Item_Short_Name as ShortName, Item_Type, isnull(Item_Weight, 0) as Item_Weight"

    Private Sub FrmBarCode_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Entry_Screen_Load(Me, Lblformhead, "Bar Code Print", GrpFuncKey, ScreenCode)
            ' The label designs and mapping files beside the program; a combo with none stays hidden.
            For Each Cmb As ComboBox In {Cmb_BarDesign, Cmb_BarSource}
                Cmb.Items.Clear()
                For Each File_Name As String In IO.Directory.GetFiles(MyAppPath, If(Cmb Is Cmb_BarDesign, "BarDesign*.ini", "BarSource*.Txt"))
                    Cmb.Items.Add(New ItemData(IO.Path.GetFileNameWithoutExtension(File_Name), IO.Path.GetFileName(File_Name)))
                Next
                Cmb.Visible = Cmb.Items.Count > 0 : If Cmb.Visible Then Cmb.SelectedIndex = 0
            Next
            Lbl_BarDesign.Visible = Cmb_BarDesign.Visible : Lbl_BarSource.Visible = Cmb_BarSource.Visible
            AddHandler Bp_Item.Item_Selected, AddressOf Bp_Item_Selected
            With Lov_Item
                .Sql_Query = Item_Columns & ", Batch_Batch_No as BatchNo, Batch_Selling as Rate, Batch_Mrp as Mrp, Batch_Code as BatchSumId" &
                    " from Mast_Item inner join Mast_Item_Batch on Batch_Item_Code = Item_Code where isnull(Item_Status, 1) = 1"
                .Column_Caption = ",Id,Name,,,,Batch,Selling,MRP,"
                .Column_Width = "0,0.2,0.4,0,0,0,0.15,0.1,0.1,0"
                .Column_Sort = "UD_Id" : .Column_Sort_Order = ""
                .DataTableName = "BarCode_Lov_Item"
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmBarCode_Load", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>The grid takes its columns (Nt_BarCodePrint layout); a purchase's lines come in with their qty.</summary>
    Private Sub FrmBarCode_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            Entry_Screen_Fill(Me, Pan_Fill, Pan_Top.Bottom, GrpFuncKey.Top, Bp_Item, ScreenCode)
            Bp_Item.Clear_Rows(-1)
            If FromMaster And Tran_Number <> 0 Then
                Con.Fill_DataSet_Params(Item_Columns & ", Purc_Selling as Rate, Purc_Mrp as Mrp, Purc_Cost as NetCost, Purc_Recd_Qty + isnull(Purc_Free_Qty, 0) as Qty" &
                    " from Tran_Purc_Dtl inner join Mast_Item on Item_Code = Purc_Item_Code where Purc_No = @P0 order by Purc_Sno", "BarCode_Purchase", Tran_Number)
                For Each Dr As DataRow In Con_DataSet.Tables("BarCode_Purchase").Rows
                    Fill_Line(Con_DataSet.Tables("BarCode_Purchase").Rows.IndexOf(Dr), Dr)
                Next
            End If
            Bp_Item.Focus()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmBarCode_Shown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Keys"
    ''' <summary>F2 prints the lines' stickers, then clears them.</summary>
    Private Sub FrmBarCode_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Entry_Screen_KeyDown(Me, e, GrpFuncKey, ScreenCode, Pan_Lov, Lov_Item, AddressOf UpdateData, Sub() Bp_Item.Clear_Rows(-1))
    End Sub
#End Region

#Region "Item list"
    Private Sub Bp_Item_Selected(sender As Object, ByVal Allow_Empty_Data As Boolean)
        Lov_Row = Bp_Item.CurrentCell.RowIndex
        Open_Lov(Pan_Lov, Lov_Item, If(Bp_Item.IsCurrentCellInEditMode, Bp_Item.EditingControl.Text, ""))
    End Sub

    ''' <summary>The picked batch goes to the line with its price; the sticker count is typed into Qty.</summary>
    Private Sub Lov_Item_Picked(ByVal sender As Object, ByVal e As EventArgs) Handles Lov_Item.Selected
        Try
            Dim Grid As DataGridView = sender
            If Grid.CurrentRow Is Nothing Then Exit Sub
            Fill_Line(Lov_Row, Lov_Item.Get_DataView(Grid.CurrentRow.Index).Row)
            Lov_Item.Visible = False : Pan_Lov.Visible = False
            Bp_Item.CurrentCell = Bp_Item.Item("Qty", Lov_Row)
            Bp_Item.Focus()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Lov_Item_Picked", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>Each column of Dr goes to the grid column of its name (a null as an empty cell); Selling follows Rate.</summary>
    Private Sub Fill_Line(ByVal Row As Integer, ByVal Dr As DataRow)
        For Each Col As DataColumn In Dr.Table.Columns
            Bp_Item.Item(Col.ColumnName, Row).Value = If(IsDBNull(Dr(Col)), Nothing, Dr(Col))
        Next
        Bp_Item.Item("Selling", Row).Value = Dr("Rate")
        Bp_Item.Item("Sno", Row).Value = Row + 1
    End Sub
#End Region

End Class
