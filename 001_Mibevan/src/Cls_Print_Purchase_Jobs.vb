' Each public entry point first loads, for the number in Prop_Print_RefNo, the views that its
' layouts read (Dv_Head, Dv_Dtl, batches, items, the distributor or branch) into the class's
' shared Dv_ fields. Only then does it choose a layout by Prop_Print_Job_Id and
' Prop_DosMode_Print. The order matters, because the layouts read those fields while printing, not
' when the document is built. Jobs without a layout of their own fall back to the plain layout
' with the document's print profile. Windows documents go through Print_Or_Preview, and any
' exception along the way ends the print through ShowErrorMsg.
Imports System.Drawing.Printing

''' <summary>
''' The entry points of the purchase, purchase order and pick list prints: each loads the views
''' its layouts read (Dv_Head, Dv_Dtl, the batches, items and distributor) for Print_RefNo, then
''' prints the layout of Print_Job_Id, or the plain layout for a job without one.
''' </summary>
Partial Public Class Cls_Print

#Region "Views"
    ''' <summary>The rows of Sql (values as @P0, @P1 ...) as a view sorted by Sort.</summary>
    Private Function Load_Print_Dv(ByVal Sql As String, ByVal Table_Name As String, ByVal Sort As String, ByVal ParamArray Values() As Object) As DataView
        ' Each call clears and refills the table under Table_Name, and the view wraps
        ' Con_DataSet's table by that name. So views that are held at the same time need different
        ' names, as every call here gives them.
        Con.Remove_DataTable(Table_Name, False)
        Con.Fill_DataSet_Params(Sql, Table_Name, Values)
        ' The empty filter keeps every row. Sort readies the view for Find on that column, for
        ' example Dv_Batch.Find by Batch_Code. With an empty Sort the rows stay in the query's
        ' order, which is how the detail lines keep their serial order.
        Return New DataView(Con_DataSet.Tables(Table_Name), "", Sort, DataViewRowState.CurrentRows)
    End Function

    ''' <summary>Prints Doc, or shows it in a preview.</summary>
    Private Sub Print_Or_Preview(ByVal Doc As PrintDocument)
        ' The preview draws through the same PrintPage handlers that Print would run, and the
        ' dialog is disposed once the user closes it.
        If Prop_Preview Then
            Dim Preview As New PrintPreviewDialog With {.Document = Doc, .WindowState = FormWindowState.Maximized}
            Preview.ShowDialog()
            Preview.Dispose()
        Else
            Doc.Print()
        End If
    End Sub
#End Region

#Region "Entry points"
    Public Sub Print_Purchase()
        Try
            ' Val turns the reference text into a number, and text that is not numeric becomes 0.
            Dv_Head = Load_Print_Dv("Select * From Tran_Purc_Head with (nolock) where Purc_No = @P0", "Purchase_Print_Head", "", Val(Prop_Print_RefNo))
            Dv_Dtl = Load_Print_Dv("Select * From Tran_Purc_Dtl with (nolock) where Purc_No = @P0 order by Purc_Sno", "Purchase_Print_Dtl", "", Val(Prop_Print_RefNo))
            ' The union takes in both each line's batch detail and the previous batch detail it
            ' refers to, so either code can be found in this view.
            Dv_Batch_Dtl = Load_Print_Dv("Select * From Mast_Item_Batch_Dtl with (nolock) where BatchDtl_Code in (Select Purc_BatchDtl_Code From Tran_Purc_Dtl where Purc_No = @P0 union Select Purc_Prev_BatchDtl_Code From Tran_Purc_Dtl where Purc_No = @P0)", "Purchase_Print_BatchDtl", "BatchDtl_Code", Val(Prop_Print_RefNo))
            Dv_Batch = Load_Print_Dv("Select * From Mast_Item_Batch with (nolock) where Batch_Code in (Select BatchDtl_Batch_Code From Mast_Item_Batch_Dtl where BatchDtl_Code in (Select Purc_BatchDtl_Code From Tran_Purc_Dtl where Purc_No = @P0 union Select Purc_Prev_BatchDtl_Code From Tran_Purc_Dtl where Purc_No = @P0))", "Purchase_Print_Batch", "Batch_Code", Val(Prop_Print_RefNo))
            ' These are the earlier purchase lines that created each previous batch detail, sorted
            ' so they can be found by that batch detail code.
            Dv_PrvDtl = Load_Print_Dv("Select * From Tran_Purc_Dtl with (nolock) where Purc_BatchDtl_Code in (Select Purc_Prev_BatchDtl_Code From Tran_Purc_Dtl where Purc_No = @P0)", "Purchase_Print_PrvDtl", "Purc_BatchDtl_Code", Val(Prop_Print_RefNo))
            ' The bill's margin: selling less purchase taxable value of its batches, as a share of cost (ROI) and of selling (profit).
            Dv_Sales = Load_Print_Dv("Select Profit_Amt, Profit_Amt * 100 / case when Pur_Amt <> 0 then Pur_Amt else 1 end as ROI_Perc, Profit_Amt * 100 / case when Sal_Amt <> 0 then Sal_Amt else 1 end as Profit_Perc" &
                " From (Select isnull(Sum((BatchDtl_Sal_Taxable - BatchDtl_Pur_Taxable) * (Purc_Recd_Qty + isnull(Purc_Free_Qty, 0))), 0) as Profit_Amt, isnull(Sum(BatchDtl_Pur_Taxable * (Purc_Recd_Qty + isnull(Purc_Free_Qty, 0))), 0) as Pur_Amt" &
                ", isnull(Sum(BatchDtl_Sal_Taxable * (Purc_Recd_Qty + isnull(Purc_Free_Qty, 0))), 0) as Sal_Amt From Tran_Purc_Dtl inner join Mast_Item_Batch_Dtl on BatchDtl_Code = Purc_BatchDtl_Code where Purc_No = @P0) Margin", "Purchase_Print_Sales", "", Val(Prop_Print_RefNo))
            Dv_Item = Get_Item_Master_Print_Dv()
            ' The distributor is loaded only when the purchase head exists. Otherwise Dv_Cust
            ' keeps whatever it held before.
            If Dv_Head.Count > 0 Then Dv_Cust = Get_Dist_Master_Print_Dv(Val(Dv_Head(0)("Purc_Dist_Code") & ""))
            ' In text mode only job 6 has its own layout, and every other job prints job 2.
            If Prop_DosMode_Print Then
                Select Case Prop_Print_Job_Id
                    Case 6 : Purchase_DosPrint_Job_06()
                    Case Else : Purchase_DosPrint_Job_02()
                End Select
            Else
                ' Jobs 4 and 5 have their own documents. Any other job prints the plain layout,
                ' whose lines come from Dv_Dtl through Set_Plain_Rows.
                Select Case Prop_Print_Job_Id
                    Case 4 : Print_Or_Preview(Purchase_WinPrint_Job_04())
                    Case 5 : Print_Or_Preview(Purchase_WinPrint_Job_05())
                    Case Else : Print_Or_Preview(Plain_WinPrint(Purchase_Print_Ini, "PURCHASE"))
                End Select
            End If
        Catch ex As Exception
            ShowErrorMsg("Printing", "Print_Purchase", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Sub Print_Purchase_Order()
        Try
            Dv_Head = Load_Print_Dv("Select * From Tran_PurcOrd_Head with (nolock) where PurOrd_No = @P0", "PurchaseOrd_Print_Head", "", Val(Prop_Print_RefNo))
            Dv_Dtl = Load_Print_Dv("Select * From Tran_PurcOrd_Dtl with (nolock) where PurOrd_No = @P0 order by PurOrd_Sno", "PurchaseOrd_Print_Dtl", "", Val(Prop_Print_RefNo))
            ' Here Dv_Batch holds one row per item rather than per batch: its stock summed over
            ' all batches, plus the highest MRP and the highest selling price.
            Dv_Batch = Load_Print_Dv("Select Batch_Item_Code, Sum(Batch_Cur_Stock) As Batch_Cur_Stock, Max(Batch_Mrp) As Batch_Mrp, Max(Batch_Selling) As Batch_Selling From Mast_Item_Batch with (nolock) where Batch_Item_Code in (Select PurOrd_Item_Code From Tran_PurcOrd_Dtl where PurOrd_No = @P0) group by Batch_Item_Code", "PurchaseOrd_Print_Batch", "Batch_Item_Code", Val(Prop_Print_RefNo))
            Dv_Item = Get_Item_Master_Print_Dv()
            Dv_Outlet = Get_Outlet_Details_Dv()
            If Dv_Head.Count > 0 Then Dv_Cust = Get_Dist_Master_Print_Dv(Val(Dv_Head(0)("PurOrd_Dist_Code") & ""))
            ' Purchase orders have no text-mode branch, so Prop_DosMode_Print is not read here.
            Select Case Prop_Print_Job_Id
                Case 3 : Print_Or_Preview(Purchase_Order_WinPrint_Job_03())
                Case 4 : Print_Or_Preview(Purchase_Order_WinPrint_Job_04())
                Case 5 : Print_Or_Preview(Purchase_Order_WinPrint_Job_05())
                Case Else : Print_Or_Preview(Plain_WinPrint(PurchaseOrd_Print_Ini, "PURCHASE ORDER"))
            End Select
        Catch ex As Exception
            ShowErrorMsg("Printing", "Print_Purchase_Order", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>A pick list (Tran_PickList_Head/Dtl) in the plain layout.</summary>
    Public Sub Print_PickList()
        Try
            Dv_Head = Load_Print_Dv("Select * From Tran_PickList_Head with (nolock) where Pl_No = @P0", "PickList_Print_Head", "", Val(Prop_Print_RefNo))
            Dv_Dtl = Load_Print_Dv("Select * From Tran_PickList_Dtl with (nolock) where Pl_No = @P0 order by PL_Sno", "PickList_Print_Dtl", "", Val(Prop_Print_RefNo))
            Dv_Item = Get_Item_Master_Print_Dv()
            ' Both modes print the plain layout. Dv_Item is loaded so that Set_Plain_Rows can show
            ' a name for a line that carries only an item code.
            If Prop_DosMode_Print Then Plain_DosPrint(PickList_Print_Ini, "PICK LIST", "PickList.txt") Else Print_Or_Preview(Plain_WinPrint(PickList_Print_Ini, "PICK LIST"))
        Catch ex As Exception
            ShowErrorMsg("Printing", "Print_PickList", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' A stock transfer out (Tran_STO_Head/Dtl) with the branch it goes to, its batches, items and
    ''' variants: the layout of job 1, or the plain layout in text mode.
    ''' </summary>
    Public Sub Print_Sto()
        Try
            Dv_Head = Load_Print_Dv("Select * From Tran_STO_Head with (nolock) where Sto_No = @P0", "Sto_Print_Head", "", Val(Prop_Print_RefNo))
            Dv_Dtl = Load_Print_Dv("Select * From Tran_Sto_Dtl with (nolock) where Sto_No = @P0 order by Sto_Sno", "Sto_Print_Dtl", "", Val(Prop_Print_RefNo))
            ' Only the batches that this transfer's lines use are loaded, sorted by Batch_Code for
            ' lookup.
            Dv_Batch = Load_Print_Dv("Select * From Mast_Item_Batch with (nolock) where Batch_Code in (Select Sto_Batch_Code From Tran_Sto_Dtl where Sto_No = @P0)", "Sto_Print_Batch", "Batch_Code", Val(Prop_Print_RefNo))
            Dv_Branch = Load_Print_Dv("Select * From Mast_Branch with (nolock) where Branch_Code in (Select Sto_Branch_Code From Tran_STO_Head where Sto_No = @P0)", "Sto_Print_Branch", "", Val(Prop_Print_RefNo))
            ' The variant view is sorted by Var_Code so a layout can find a batch's variant names.
            Dv_Variant = Get_Sto_Print_Variant_Dv()
            Dv_Item = Get_Item_Master_Print_Dv()
            ' The Windows print always uses job 1 whatever Prop_Print_Job_Id is, while text mode
            ' prints the plain layout under its own title.
            If Prop_DosMode_Print Then Plain_DosPrint(Sto_Print_Ini, "STOCK TRANSFER OUT", "Sto.txt") Else Print_Or_Preview(Sto_WinPrint_Job_01())
        Catch ex As Exception
            ShowErrorMsg("Printing", "Print_Sto", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

End Class
