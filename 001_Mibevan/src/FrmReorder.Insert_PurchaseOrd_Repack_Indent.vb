' This partial form code checks whether an existing order may be edited or cancelled, and builds
' purchase order, repack schedule and indent request records from the Dgv_Item grid and the form's
' fields. Each insert function fills a transaction object and returns the string result of that
' object's own insert method, passing it the shared connection Con. Header functions take a
' document number and a reference number. Detail functions take the same number, a grid row index
' and a serial number. The purchase order header total and the on-screen order value are both
' summed from quantity times net cost over rows with a positive quantity.
Imports System.Data.SqlClient
Imports Bpartner.Cls_Tran_PurchaseOrder
Imports Bpartner.Cls_Tran_RepackScheduler
Imports Bpartner.Cls_Tran_IndentRequest
Imports Bpartner.Cls_Tran_OutletIndent
Partial Public Class FrmReorder
    Inherits System.Windows.Forms.Form

#Region " Variables "


    ''' <summary>
    ''' Running order total, rebuilt from zero on each call to Show_order_values and shown in
    ''' Lbl_ordvalue.
    ''' </summary>
    Private order_value As Double
    ''' <summary>
    ''' These hold the column keys used to read Dgv_Item cells by name in the insert functions and
    ''' in the order-value sum.
    ''' </summary>
    Private FlexRord_Item_Code As String
    Private FlexRord_Mrp As String
    Private FlexRord_Net_Cost As String
    Private FlexRord_Remarks As String


#Region " Designer "

    ''' <summary>
    ''' Its value becomes the purchase order header's expiry date in Insert_PurchaseOrd_Head.
    ''' </summary>
    Private Dtp_Expiry As New System.Windows.Forms.DateTimePicker
    Private Lbl_ordvalue As New System.Windows.Forms.Label

#End Region

#End Region

#Region " Validation "

    ''' <summary>
    ''' Returns False after showing a message if any check fails. The checks are: the distributor is
    ''' blank or "0"; Notify_Transaction holds a POREQ row for this order number whose action is not
    ''' 99; or Tran_Track_Transaction records the order as a PO target with an AUTOIND source. Any
    ''' exception also returns False, so a failed query blocks the edit.
    ''' </summary>
    Private Function validate_Edit_Reorder() As Boolean
        Try
            If Txt_DistCode.Text = "" Or Txt_DistCode.Text = "0" Then
                Bp_Confirm("Distributor Can't be Empty", "Validate_Edit_Reorder", System.Windows.Forms.MessageBoxIcon.Exclamation)
                Return False
            End If


            'CHECKING WETHER THE PO REQUEST IS ALREADY UPLOADED
            Sql = "select count(*) Count from Notify_Transaction where Notify_Tran_No = " & Val(Order_No) & " and Notify_Tran_Type = 'POREQ' and Notify_Action_Taken <> 99"
            ' The named table is dropped before being filled again under the same name, so the
            ' view below reads only this query's result.
            Con.Remove_DataTable("Check_PoReq_Notification", False)
            Con.Fill_DataSet(Sql, "Check_PoReq_Notification", False)
            Tmp_Dv = New DataView(Con_DataSet.Tables("Check_PoReq_Notification"), "", "", DataViewRowState.CurrentRows)
            ' count(*) always yields one row, so Tmp_Dv(0) exists. Appending "" turns a null into
            ' an empty string, which Val reads as 0.
            If Val(Tmp_Dv(0)("Count") & "") > 0 Then
                ' Both sides are upper-cased, so "cancel" or "CANCEL" picks the cancel message.
                ' Any other ActionType gets the edit message.
                If ActionType.ToUpper = "Cancel".ToUpper Then
                    ShowMsg(Me.Name, "Purchase Order Request Cancel", "Uploaded purchase order rquest cannot be cancelled", MsgBoxStyle.Critical)
                Else
                    ShowMsg(Me.Name, "Purchase Order Request Edit", "Uploaded purchase order rquest cannot be Edited", MsgBoxStyle.Critical)
                End If
                Return False
            End If

            'CHECKING WETHER THE PO IS CREATED BY AUTO INDENT
            Sql = "select count(*) Count from Tran_Track_Transaction where Target_Tran_No = " & Val(Order_No) & " and Target_Type = 'PO' and Source_Type = 'AUTOIND'"
            Con.Remove_DataTable("Check_IndentReq_Tracking", False)
            Con.Fill_DataSet(Sql, "Check_IndentReq_Tracking", False)
            Tmp_Dv = New DataView(Con_DataSet.Tables("Check_IndentReq_Tracking"), "", "", DataViewRowState.CurrentRows)
            ' A nonzero count means the order was produced from an auto indent. The message again
            ' follows ActionType, as in the check above.
            If Val(Tmp_Dv(0)("Count") & "") > 0 Then
                If ActionType.ToUpper = "Cancel".ToUpper Then
                    ShowMsg(Me.Name, "Purchase Order Cancel", "Purchase order from Auto Indent cannot be cancelled", MsgBoxStyle.Critical)
                Else
                    ShowMsg(Me.Name, "Purchase Order Edit", "Purchase order from Auto Indent cannot be Edited", MsgBoxStyle.Critical)
                End If
                Return False
            End If

            Return True

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "UpdateData_Indent_Request", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

#End Region

#Region " Insert Purchase Order Function "

    ''' <summary>
    ''' Sums quantity times net cost over the grid. For example, rows with quantity 3 at 12.5 and
    ''' quantity 0 at 40 give 37.5. The sum is stored as both net and basic amount, and every
    ''' discount and VAT field is set to zero, so the two amounts agree.
    ''' </summary>
    Private Function Insert_PurchaseOrd_Head(ByVal PurcOrd_Tran As Cls_Tran_PurchaseOrder, ByVal Code As Long, ByVal RefCode As Long, ByVal Comp_Code As Integer, ByVal Loca_Code As Integer) As String
        Dim RowCount As Integer
        Dim Net_Amt As Double

        For RowCount = 0 To Dgv_Item.RowCount - 1
            ' Val turns blank or non-numeric quantities into 0, and negatives also fail this test,
            ' so such rows add nothing to the total.
            If Val(Dgv_Item(FlexRord_Ord_Qty, RowCount).Value) > 0 Then
                Net_Amt = Net_Amt + Val(Dgv_Item(FlexRord_Ord_Qty, RowCount).Value) * Val(Dgv_Item(FlexRord_Net_Cost, RowCount).Value)
            End If
        Next

        With PurcOrd_Tran
            .PurcOrd_Head_No = Code
            .PurcOrd_Head_RefNo = RefCode
            .PurcOrd_Head_Date = Prop_SystemDate
            .PurcOrd_Head_Expiry_Date = Dtp_Expiry.Value
            .PurcOrd_Head_Dist_Code = Val(Txt_DistCode.Text)
            .PurcOrd_Head_Net_Amt = Val(Net_Amt)
            .PurcOrd_Head_Basic_Amt = Val(Net_Amt)
            .PurcOrd_Head_Item_Disc_Amt = 0
            .PurcOrd_Head_Item_Disc2_Amt = 0
            .PurcOrd_Head_Vat_Amt = 0
            .PurcOrd_Head_Cash_Disc1_Perc = 0
            .PurcOrd_Head_Cash_Disc1_Amt = 0
            .PurcOrd_Head_Cash_Disc2_Perc = 0
            .PurcOrd_Head_Cash_Disc2_Amt = 0
            .PurcOrd_Head_From_Reorder = 1
            .PurcOrd_Head_Comp_Code = Val(Comp_Code)
            .PurcOrd_Head_Loca_Code = Val(Loca_Code)
            .PurcOrd_Head_User_ID = Login_Id
            .PurcOrd_Head_Ctr_Code = Till_Name
            ' Outlet fields are only set when Is_Outlet is True. Otherwise they are left as the
            ' object already holds them, since the flag is never set to False here.
            If Is_Outlet = True Then
                .PurcOrd_Head_Outlet_Code = Val(Cmb_OutletName.SelectedValue)
                .Insert_Purord_Outlet_Dtl = True
            End If
            Insert_PurchaseOrd_Head = .Insert_Purchase_Order_Header(Con)
        End With
    End Function

    ''' <summary>
    ''' Builds one detail line from one grid row. No quantity check is made here. Basic and net
    ''' amount are both quantity times net cost, and the net cost also serves as the taxable cost.
    ''' </summary>
    Private Function Insert_PurchaseOrd_Dtl(ByVal PurcOrd_Tran As Cls_Tran_PurchaseOrder, ByVal RowCount As Integer, ByVal Code As Long, ByVal Comp_Code As Integer, ByVal Loca_Code As Integer, ByVal Sno As Integer) As String

        With PurcOrd_Tran
            .PurcOrd_Dtl_No = Code
            .PurcOrd_Dtl_Sno = Val(Sno)
            .PurcOrd_Dtl_Item_Code = Val(Dgv_Item(FlexRord_Item_Code, RowCount).Value)
            .PurcOrd_Dtl_Qty = Val(Dgv_Item(FlexRord_Ord_Qty, RowCount).Value)
            .PurcOrd_Dtl_Cost = Val(Dgv_Item(FlexRord_Net_Cost, RowCount).Value)
            .PurcOrd_Dtl_Mrp = Val(Dgv_Item(FlexRord_Mrp, RowCount).Value)
            .PurcOrd_Dtl_Taxable_Cost = Val(Dgv_Item(FlexRord_Net_Cost, RowCount).Value)
            .PurcOrd_Dtl_Formula_Id = 5
            .PurcOrd_Dtl_BasicAmt = Val(Dgv_Item(FlexRord_Ord_Qty, RowCount).Value) * Val(Dgv_Item(FlexRord_Net_Cost, RowCount).Value)
            .PurcOrd_Dtl_Item_Disc_Perc = 0
            .PurcOrd_Dtl_Item_Disc_Amt = 0
            .PurcOrd_Dtl_Item_Disc2_Perc = 0
            .PurcOrd_Dtl_Item_Disc2_Amt = 0
            .PurcOrd_Dtl_Vat_Perc = 0
            .PurcOrd_Dtl_Vat_Amt = 0
            .PurcOrd_Dtl_Cash_Disc1_Amt = 0
            .PurcOrd_Dtl_Cash_Disc2_Amt = 0
            .PurcOrd_Dtl_Net_Amt = Val(Dgv_Item(FlexRord_Ord_Qty, RowCount).Value) * Val(Dgv_Item(FlexRord_Net_Cost, RowCount).Value)
            .PurcOrd_Dtl_Comp_Code = Val(Comp_Code)
            .PurcOrd_Dtl_Loca_Code = Val(Loca_Code)
            ' A note is inserted only when the trimmed remark is non-empty. Setting the flag to
            ' False otherwise stops a True left from an earlier row from adding a note, if the
            ' same object is reused.
            If Trim(Dgv_Item(FlexRord_Remarks, RowCount).Value) <> "" Then
                .PurcOrd_Dtl_Remarks = Trim(Dgv_Item(FlexRord_Remarks, RowCount).Value)
                .Insert_Purord_Dtl_Note = True
            Else
                .Insert_Purord_Dtl_Note = False
            End If
            Insert_PurchaseOrd_Dtl = .Insert_Purchase_Order_Detail(Con)
        End With
    End Function
#End Region


#Region " Insert Repack Scheduler Function "

    ''' <summary>
    ''' Stamps the header with Prop_SystemDate as its date and the value from GetSqlDateTime as its
    ''' time. The distributor comes from the text box.
    ''' </summary>
    Private Function Insert_RepackScheduler_Head(ByVal RepkSch_Tran As Cls_Tran_RepackScheduler, ByVal Code As Long, ByVal RefCode As Long) As String
        With RepkSch_Tran
            .RepackSch_Head_No = Code
            .RepackSch_Head_RefNo = RefCode
            .RepackSch_Head_Date = Prop_SystemDate
            .RepackSch_Head_Time = GetSqlDateTime()
            .RepackSch_Head_Dist_Code = Val(Txt_DistCode.Text)
            .RepackSch_Head_User_ID = Login_Id
            .RepackSch_Head_Ctr_Code = Till_Name
            Insert_RepackScheduler_Head = .Insert_Repack_Scheduler_Header(Con)
        End With
    End Function

    ''' <summary>
    ''' Copies only the item code and ordered quantity of the given grid row into the detail.
    ''' </summary>
    Private Function Insert_RepackScheduler_Dtl(ByVal RepkSch_Tran As Cls_Tran_RepackScheduler, ByVal RowCount As Integer, ByVal Code As Long, ByVal Sno As Integer) As String
        With RepkSch_Tran
            .RepackSch_Dtl_No = Code
            .RepackSch_Dtl_Sno = Val(Sno)
            .RepackSch_Dtl_Item_Code = Val(Dgv_Item(FlexRord_Item_Code, RowCount).Value)
            .RepackSch_Dtl_Qty = Val(Dgv_Item(FlexRord_Ord_Qty, RowCount).Value)
            Insert_RepackScheduler_Dtl = .Insert_Repack_Scheduler_Detail(Con)
        End With
    End Function
#End Region

#Region " Insert Indent Request Function "
    ''' <summary>
    ''' The distributor code text is stored as the indent's branch code.
    ''' </summary>
    Private Function Insert_IndentRequest_Head(ByVal IndReq_Tran As Cls_Tran_IndentRequest, ByVal Code As Long, ByVal RefCode As Long) As String
        With IndReq_Tran
            .IndentReq_Head_No = Code
            .IndentReq_Head_RefNo = RefCode
            .IndentReq_Head_Date = Prop_SystemDate
            .IndentReq_Head_Branch_Code = Val(Txt_DistCode.Text)
            .IndentReq_Head_User_ID = Login_Id
            .IndentReq_Head_Ctr_Code = Till_Name
            Insert_IndentRequest_Head = .Insert_Indent_Request_Header(Con)
        End With
    End Function

    ''' <summary>
    ''' A nonzero Item_Code or Item_Qty overrides the grid value. Zero, the default, falls back to
    ''' the grid row, so an explicit quantity of 0 cannot be passed. For example, Item_Code 0 and
    ''' Item_Qty 4 take the item from the grid and use 4 as the quantity.
    ''' </summary>
    Private Function Insert_IndentRequest_Dtl(ByVal IndReq_Tran As Cls_Tran_IndentRequest, ByVal RowCount As Integer, ByVal Code As Long, ByVal Sno As Integer, Optional ByVal Item_Code As Integer = 0, Optional ByVal Item_Qty As Double = 0) As String

        With IndReq_Tran
            .IndentReq_Dtl_No = Code
            .IndentReq_Dtl_Sno = Val(Sno)
            If Item_Code <> 0 Then
                .IndentReq_Dtl_Item_Code = Val(Item_Code)
            Else
                .IndentReq_Dtl_Item_Code = Val(Dgv_Item(FlexRord_Item_Code, RowCount).Value)
            End If
            If Item_Qty <> 0 Then
                .IndentReq_Dtl_Qty = Val(Item_Qty)
            Else
                .IndentReq_Dtl_Qty = Val(Dgv_Item(FlexRord_Ord_Qty, RowCount).Value)
            End If
            Insert_IndentRequest_Dtl = .Insert_Indent_Request_Detail(Con)
        End With
    End Function

#End Region

#Region " Order Value "

    ''' <summary>
    ''' Uses the same positive-quantity rule and quantity times net cost as the purchase order
    ''' header, so the label matches the header's net amount.
    ''' </summary>
    Private Sub Show_order_values(ByVal Head_Title As String)
        Try
            order_value = 0
            For Rcount As Integer = 0 To Dgv_Item.RowCount - 1
                If Val(Dgv_Item(FlexRord_Ord_Qty, Rcount).Value) > 0 Then
                    ' order_value is a Double, so the total keeps the decimals, as the header's
                    ' Net_Amt does.
                    order_value += Val(Dgv_Item(FlexRord_Ord_Qty, Rcount).Value) * Val(Dgv_Item(FlexRord_Net_Cost, Rcount).Value)
                End If
            Next
            ' The Double is concatenated with its default string conversion, with no fixed number
            ' of decimals. For example, a total of 37.5 shows as the title followed by "37.5".
            Lbl_ordvalue.Text = Head_Title & order_value
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Show_order_values", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub


#End Region

#Region " Columns and settings "
    ''' <summary>
    ''' The columns of the schedule grid (Fill_Item_Schedule), named as they are set in Design_Dgv,
    ''' and the stock/sales column of the reorder grid.
    ''' </summary>
    Private Const FlexSch_Columns As Integer = 20
    ''' <summary>
    ''' Each field's value is the name string used for its grid column.
    ''' </summary>
    Private FlexSch_Sno As String = "FlexSch_Sno", FlexSch_Item_Id As String = "FlexSch_Item_Id", FlexSch_Item_Name As String = "FlexSch_Item_Name"
    Private FlexSch_Lastupdt_Date As String = "FlexSch_Lastupdt_Date", FlexSch_Sch1_Qty As String = "FlexSch_Sch1_Qty", FlexSch_Sch2_Qty As String = "FlexSch_Sch2_Qty"
    Private FlexSch_Sch3_Qty As String = "FlexSch_Sch3_Qty", FlexSch_Sch4_Qty As String = "FlexSch_Sch4_Qty", FlexSch_Item_SoldQty As String = "FlexSch_Item_SoldQty"
    Private FlexSch_Item_Selling As String = "FlexSch_Item_Selling", FlexSch_Item_Mrp As String = "FlexSch_Item_Mrp", FlexSch_Item_Stock As String = "FlexSch_Item_Stock"
    Private FlexSch_Damage_Stock As String = "FlexSch_Damage_Stock", FlexSch_Item_LastTransQty As String = "FlexSch_Item_LastTransQty"
    Private Flexsch_Item_LastSug_qty As String = "Flexsch_Item_LastSug_qty", FlexSch_Item_DiffStock As String = "FlexSch_Item_DiffStock"
    Private FlexSch_Decimal_Format As String = "FlexSch_Decimal_Format", FlexRord_StockSales As String = "FlexRord_StockSales"

    ''' <summary>Reorder settings (Mast_Config 51 and 59), read on load.</summary>
    Private Cfg_Show_Floor, Cfg_Calculate_Sales_Accumulate, Cfg_Consider_Sto_Qty, Cfg_Reorder_Average_Month_Sales As Integer
    ''' <summary>
    ''' Like the settings above, these are integer codes whose values come from configuration.
    ''' </summary>
    Private Cfg_Fill_Suggested_Qty, Cfg_Consider_Repack_Stock As Integer
    Private Cfg_Damage_Caption As String

    ''' <summary>The gap between controls on a row (DesignForm).</summary>
    Dim Column_Space As Integer = 20
    Dim PBar As New ProgressBar
    Dim menuitem As ContextMenuStrip
#End Region
End Class
