Option Strict Off
Option Explicit On
Imports System
Imports System.Data.SqlClient
Imports System.Drawing

Partial Public Class FrmReorder
    Inherits System.Windows.Forms.Form

    Private FlexPrv_Dist_Name As Integer
    Private FlexPrv_GRNDt As Integer
    Private FlexPrv_GRNNo As Integer
    Private FlexPrv_InvDt As Integer
    Private FlexPrv_InvNo As Integer
    Private FlexPrv_Qty As Integer
    Private FlexPrv_Free As Integer
    Private FlexPrv_Cost As Integer
    Private FlexPrv_Selling As Integer
    Private FlexPrv_Mrp As Integer
    Private FlexPrv_DiscPerc As Integer
    Private FlexPrv_DistAmt As Integer
    Private FlexPrv_Item_disc2_perc As Integer
    Private FlexPrv_Item_disc2_Amt As Integer
    Private FlexPrv_VatPerc As Integer
    Private FlexPrv_CessPerc As Integer
    Private FlexPrv_Addlcess As Integer
    Private FlexPrv_CashDiscPerc As Integer
    Private FlexPrv_Profit As Integer
    Private FlexPrv_Roi As Integer
    Private FlexPrv_NetCost As Integer
    Private FlexSch_Item_code, FlexSch_Item_SugQty, FlexSch_Item_Qty_send As String
    Private Sch_Print As Cls_Print
    Private Dgv_Prvdtl As DataGridView
    Private It_Code As Integer
    Private BtnHistory As Button

    Private Sub Fill_Previous_Purc_Data(ByVal Code As Integer, ByVal Show_History As Boolean)
        Dim Dv_Purctran As New DataView
        Try
            Sql = Get_Query_Previous_Purc_History(Code, Show_History, 0)
            ' Any stale copy of the table is dropped before filling. The Finally block drops it
            ' again whether or not the fill succeeded.
            Con.Remove_DataTable("Fill_Prv_Purc_Dtl", False)
            Con.Fill_DataSet(Sql, "Fill_Prv_Purc_Dtl", False)
            ' Purchases are sorted by Purc_No descending, so row 0 holds the latest purchase.
            Dv_Purctran = New DataView(Con_DataSet.Tables("Fill_Prv_Purc_Dtl"), "", "Purc_No Desc", DataViewRowState.CurrentRows)
            With Dgv_Prvdtl
                ' Row 0 is blanked first, so a product with no purchases does not keep the
                ' previous product's figures. This needs the grid to have at least one row.
                .Item(FlexPrv_Dist_Name, 0).Value = String.Empty
                .Item(FlexPrv_GRNDt, 0).Value = String.Empty
                .Item(FlexPrv_GRNNo, 0).Value = String.Empty
                .Item(FlexPrv_InvDt, 0).Value = String.Empty
                .Item(FlexPrv_InvNo, 0).Value = String.Empty
                .Item(FlexPrv_Qty, 0).Value = String.Empty
                .Item(FlexPrv_Free, 0).Value = String.Empty
                .Item(FlexPrv_Cost, 0).Value = String.Empty
                .Item(FlexPrv_Selling, 0).Value = String.Empty
                .Item(FlexPrv_Mrp, 0).Value = String.Empty
                .Item(FlexPrv_DiscPerc, 0).Value = String.Empty
                .Item(FlexPrv_DistAmt, 0).Value = String.Empty
                .Item(FlexPrv_Item_disc2_perc, 0).Value = String.Empty
                .Item(FlexPrv_Item_disc2_Amt, 0).Value = String.Empty
                .Item(FlexPrv_VatPerc, 0).Value = String.Empty
                .Item(FlexPrv_CessPerc, 0).Value = String.Empty
                .Item(FlexPrv_Addlcess, 0).Value = String.Empty
                .Item(FlexPrv_CashDiscPerc, 0).Value = String.Empty
                .Item(FlexPrv_Roi, 0).Value = String.Empty
                .Item(FlexPrv_Profit, 0).Value = String.Empty
                .Item(FlexPrv_NetCost, 0).Value = String.Empty
                ' Tag is cleared here and set to the item code only when purchases are found.
                .Tag = String.Empty
                If Show_History = True Then
                    With BtnHistory
                        .Width = GrpFuncKey.Width + 2
                        .Left = Dgv_Prvdtl.Left
                        .TextAlign = ContentAlignment.MiddleLeft
                        ' CChar of vbCrLf yields only the carriage return, so the split keeps the
                        ' first line of the name. For example, "Soap 100g" & vbCrLf & "Pack of 4"
                        ' shows "Soap 100g".
                        .Text = "&1. Purchase History for the product : " & Trim(Dgv_Item.Item(FlexRord_Item_Name, Dgv_Item.CurrentRow.Index).Value).Split(CChar(vbCrLf))(0)
                        .Font = New Font("verdana", 8, FontStyle.Bold)
                        .BringToFront()
                        .Visible = True
                        .BackColor = Color.White
                    End With
                    With Dgv_Prvdtl
                        .Width = GrpFuncKey.Width
                        .Left = GrpFuncKey.Left
                        .Top = BtnHistory.Top + BtnHistory.Height
                        ' The grid fills the rest of the bottom panel below the history button.
                        .Height = Pan_Bot.ClientSize.Height - .Top
                        .Visible = True
                        .BringToFront()
                        .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                        .Columns(FlexPrv_Dist_Name).Visible = True
                        .Columns(FlexPrv_GRNDt).Visible = True
                        .Columns(FlexPrv_GRNNo).Visible = True

                        ' Widths are fractions of the grid width and together come to about the
                        ' full width. For example, a 1000-pixel grid gives the distributor column
                        ' 160. The invoice date and number get no width of their own because they
                        ' are shown inside the distributor cell.
                        .Columns(FlexPrv_Dist_Name).Width = .Width * 0.16
                        .Columns(FlexPrv_GRNDt).Width = .Width * 0.07
                        .Columns(FlexPrv_GRNNo).Width = .Width * 0.06
                        .Columns(FlexPrv_Qty).Width = .Width * 0.035
                        .Columns(FlexPrv_Free).Width = .Width * 0.03
                        .Columns(FlexPrv_Cost).Width = .Width * 0.06
                        .Columns(FlexPrv_Selling).Width = .Width * 0.05
                        .Columns(FlexPrv_Mrp).Width = .Width * 0.05
                        .Columns(FlexPrv_DiscPerc).Width = .Width * 0.04
                        .Columns(FlexPrv_DistAmt).Width = .Width * 0.045
                        .Columns(FlexPrv_Item_disc2_perc).Width = .Width * 0.04
                        .Columns(FlexPrv_Item_disc2_Amt).Width = .Width * 0.04
                        .Columns(FlexPrv_VatPerc).Width = .Width * 0.04
                        .Columns(FlexPrv_CessPerc).Width = .Width * 0.04
                        .Columns(FlexPrv_Addlcess).Width = .Width * 0.04
                        .Columns(FlexPrv_CashDiscPerc).Width = .Width * 0.055
                        .Columns(FlexPrv_Roi).Width = .Width * 0.04
                        .Columns(FlexPrv_Profit).Width = .Width * 0.04
                        .Columns(FlexPrv_NetCost).Width = .Width * 0.07


                    End With
                End If

                If Dv_Purctran.Count > 0 Then
                    With Dgv_Prvdtl
                        .Tag = Code
                        ' Dropping to one row first removes leftover rows from an earlier product.
                        ' The grid then grows to one row per purchase only in history mode.
                        .RowCount = 1
                        .RowCount = 2
                        If Show_History = True Then
                            .RowCount = Dv_Purctran.Count
                        End If
                        For intcntr As Integer = 0 To Dv_Purctran.Count - 1
                            .Item(FlexPrv_Dist_Name, intcntr).Value = Trim(Dv_Purctran(intcntr)("Dist_Name") & "")
                            .Item(FlexPrv_GRNNo, intcntr).Value = Val(Dv_Purctran(intcntr)("Purc_Ref_No") & "")
                            .Item(FlexPrv_GRNDt, intcntr).Value = Format(Dv_Purctran(intcntr)("Purc_Date"), "dd/MM/yyyy")
                            .Item(FlexPrv_InvNo, intcntr).Value = Trim(Dv_Purctran(intcntr)("Purc_Inv_No") & "")
                            .Item(FlexPrv_InvDt, intcntr).Value = Format(Dv_Purctran(intcntr)("Purc_Inv_Dt"), "dd/MM/yyyy")
                            ' The invoice date and number are added to the distributor cell on a
                            ' second line.
                            .Item(FlexPrv_Dist_Name, intcntr).Value = .Item(FlexPrv_Dist_Name, intcntr).Value & vbNewLine & _
                                                                        "Inv Dt : " & .Item(FlexPrv_InvDt, intcntr).Value & ", Inv No : " & .Item(FlexPrv_InvNo, intcntr).Value
                            ' Zero values are left blank rather than shown as 0.
                            If Val(Dv_Purctran(intcntr)("Purc_Recd_Qty")) <> 0 Then .Item(FlexPrv_Qty, intcntr).Value = Val(Dv_Purctran(intcntr)("Purc_Recd_Qty") & "")
                            If Val(Dv_Purctran(intcntr)("Purc_Free_Qty")) <> 0 Then .Item(FlexPrv_Free, intcntr).Value = Val(Dv_Purctran(intcntr)("Purc_Free_Qty") & "")
                            If Val(Dv_Purctran(intcntr)("Purc_Cost")) <> 0 Then .Item(FlexPrv_Cost, intcntr).Value = Format(Val(Dv_Purctran(intcntr)("Purc_Cost") & ""), "#0.0000")
                            If Val(Dv_Purctran(intcntr)("Batch_Selling")) <> 0 Then .Item(FlexPrv_Selling, intcntr).Value = Format(Val(Dv_Purctran(intcntr)("Batch_Selling") & ""), Format_AmtWithPaise)
                            If Val(Dv_Purctran(intcntr)("Batch_Mrp")) <> 0 Then .Item(FlexPrv_Mrp, intcntr).Value = Format(Val(Dv_Purctran(intcntr)("Batch_Mrp") & ""), Format_AmtWithPaise)
                            If Val(Dv_Purctran(intcntr)("Purc_Item_Disc_Perc")) <> 0 Then .Item(FlexPrv_DiscPerc, intcntr).Value = Format(Val(Dv_Purctran(intcntr)("Purc_Item_Disc_Perc") & ""), "#0.00")
                            If Val(Dv_Purctran(intcntr)("Purc_Item_Disc_Amt")) <> 0 Then .Item(FlexPrv_DistAmt, intcntr).Value = Format(Val(Dv_Purctran(intcntr)("Purc_Item_Disc_Amt") & ""), "#0.00")
                            If Val(Dv_Purctran(intcntr)("Purc_Item_Disc2_Perc")) <> 0 Then .Item(FlexPrv_Item_disc2_perc, intcntr).Value &= vbLf & Format(Val(Dv_Purctran(intcntr)("Purc_Item_Disc2_Perc") & ""), "#0.00")
                            If Val(Dv_Purctran(intcntr)("Purc_Item_Disc2_amt")) <> 0 Then .Item(FlexPrv_Item_disc2_Amt, intcntr).Value &= vbLf & Format(Val(Dv_Purctran(intcntr)("Purc_Item_Disc2_Amt") & ""), "#0.00")
                            If Val(Dv_Purctran(intcntr)("Purc_Vat_Perc")) <> 0 Then .Item(FlexPrv_VatPerc, intcntr).Value = Format(Val(Dv_Purctran(intcntr)("Purc_Vat_Perc") & ""), "#0.00")
                            If Val(Dv_Purctran(intcntr)("Purc_Cess_Amt")) <> 0 Then .Item(FlexPrv_CessPerc, intcntr).Value = Format(Val(Dv_Purctran(intcntr)("Purc_Cess_Amt") & ""), "#0.00")
                            If Val(Dv_Purctran(intcntr)("Purc_AddlCess_Amt")) <> 0 Then .Item(FlexPrv_Addlcess, intcntr).Value = Format(Val(Dv_Purctran(intcntr)("Purc_AddlCess_Amt") & ""), "#0.00")
                            If Val(Dv_Purctran(intcntr)("Purc_Cash_Disc1_Perc")) <> 0 Then .Item(FlexPrv_CashDiscPerc, intcntr).Value = Format(Val(Dv_Purctran(intcntr)("Purc_Cash_Disc1_Perc") & ""), "#0.00")
                            If Val(Dv_Purctran(intcntr)("Batchdtl_Roi")) <> 0 Then .Item(FlexPrv_Roi, intcntr).Value = Format(Val(Dv_Purctran(intcntr)("Batchdtl_Roi") & ""), "#0.00")
                            If Val(Dv_Purctran(intcntr)("Batchdtl_Profit")) <> 0 Then .Item(FlexPrv_Profit, intcntr).Value = Format(Val(Dv_Purctran(intcntr)("Batchdtl_profit") & ""), "#0.00")
                            ' Net cost is always filled and is taxable value plus tax. For
                            ' example, 100.5 + 12.06 shows 112.5600.
                            .Item(FlexPrv_NetCost, intcntr).Value = Format(Val(Dv_Purctran(intcntr)("BatchDtl_Pur_Taxable") & "") + Val(Dv_Purctran(intcntr)("BatchDtl_Pur_Tax_Amt") & ""), "#0.0000")
                        Next
                        If Show_History = True Then
                            .CurrentCell.Selected = True
                            .Focus()
                        End If
                    End With
                Else
                    With Dgv_Prvdtl
                        ' With no purchases, a single blank row is kept so the grid can still take
                        ' focus.
                        .Rows.Clear()
                        .RowCount = 1
                        .Focus()
                    End With
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Previous_Purc_Data", ex, "", MsgBoxStyle.Critical)
        Finally
            Con.Remove_DataTable("Fill_Prv_Purc_Dtl", False)
            Dv_Purctran.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Leaving the grid hides the history button and grid and resets It_Code, so the next item
    ''' look-up starts from zero.
    ''' </summary>
    Private Sub Dgv_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim Dgv As DataGridView = CType(sender, DataGridView)
            BtnHistory.Visible = False
            Dgv_Prvdtl.Visible = False
            It_Code = 0
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Dgv_LostFocus", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' This also stores the code in It_Code. It returns Nothing when the code is not positive or
    ''' the read fails.
    ''' </summary>
    Private Function Get_Item_Code(ByVal Result As Integer)

        Try
            Dim intRowPos As Integer
            intRowPos = Dgv_Item.CurrentRow.Index
            It_Code = Dgv_Item.Item(FlexRord_Item_Code, intRowPos).Value
            If It_Code > 0 Then
                Get_Item_Code = It_Code
            End If
            Exit Try

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function
    Private Function Validate_Insert_Schedule_Item_Dtl() As Boolean
        Try
            ' A quantity column exactly 5 wide is taken as the state where stock must go through
            ' the upload key, so saving is refused.
            If Dgv_Item.Columns(FlexSch_Item_Qty_send).Width = 5 Then
                Bp_Confirm("Please Use Upload Key to upload the stock", "Validate_Insert_Schedule_Item_Dtl", MessageBoxIcon.Asterisk)
                Return False
            ElseIf Val(Txt_DistCode.Text) = 0 Then
                Bp_Confirm("Schedule Can't be empty", "Validate_Insert_Schedule_Item_Dtl", MessageBoxIcon.Asterisk)
                Return False
            ElseIf Dgv_Item.Rows.Count = 0 Then
                Bp_Confirm("Empty Grid Can't be saved", "Validate_Insert_Schedule_Item_Dtl", MessageBoxIcon.Asterisk)
                Return False
            ElseIf (Dgv_Item.Rows.Count = 1 Or (Dgv_Item.Item(FlexSch_Item_code, 0).Value & "" = "")) Then
                Bp_Confirm("Empty Grid Can't be saved", "Validate_Insert_Schedule_Item_Dtl", MessageBoxIcon.Asterisk)
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validate_Insert_Schedule_Item_Dtl", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function
    Private Sub Insert_Schedule_Item_Dtl()
        Dim Tran_No As Integer

        Try
            Con.Open()
            Con.BeginTransaction()
            Dim Intr As Integer

            ' This no-op update takes a write lock on the counter row inside the transaction, so a
            ' second save blocks here until this one commits or rolls back. Without it, two users
            ' could read the same counter and save under the same number.
            Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Schedule Transfer'")
            ' The next number is the stored counter plus one. A null counter gives 1.
            Tran_No = CInt(Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'Schedule Transfer'"))

            For Intr = 0 To Dgv_Item.Rows.Count - 1
                ' Rows with a zero quantity get no transfer line. The master update below still
                ' runs for every row.
                If Dgv_Item.Item(FlexSch_Item_Qty_send, Intr).Value <> 0 Then

                    Sql = "Insert Into Tran_Schedule_Item_Dtl Values ("
                    Sql = Sql & Tran_No & ","
                    Sql = Sql & "" & Val(Dgv_Item.Item(FlexSch_Item_code, Intr).Value & "") & ","
                    Sql = Sql & Val(Txt_DistCode.Text) & ","
                    Sql = Sql & "getdate(),"
                    Sql = Sql & "" & Val(Dgv_Item.Item(FlexSch_Item_Qty_send, Intr).Value & "") & ","
                    Sql = Sql & "getdate())"
                    Con.Execute(Sql)

                End If

                ' The column name is built from the distributor code. For example, code 3 updates
                ' SchItem_Sch3_Qty, so the code must match an existing schedule column. A zero
                ' quantity also writes 0 here.
                Sql = "Update Mast_Schedule_Item_Dtl set" & _
                        " SchItem_Sch" & Val(Txt_DistCode.Text) & "_Qty =" & Val(Dgv_Item.Item(FlexSch_Item_Qty_send, Intr).Value & "") & ","

                ' The last-update time moves only when a positive quantity is sent.
                If Dgv_Item.Item(FlexSch_Item_Qty_send, Intr).Value > 0 Then Sql = Sql & "SchItem_LastUpdt_Time=getdate(),"

                Sql = Sql & "SchItem_Last_Suggest_Qty=" & Val(Dgv_Item.Item(FlexSch_Item_SugQty, Intr).Value & "") & "," & _
                            "SchItem_LastTrans_Qty=" & Val(Dgv_Item.Item(FlexSch_Item_Qty_send, Intr).Value & "") & "" & _
                            " Where SchItem_Item_Code=" & Val(Dgv_Item.Item(FlexSch_Item_code, Intr).Value & "") & ""
                Con.Execute(Sql)
            Next

            ' The counter is advanced only when ActionType is empty. Otherwise the stored value
            ' stays put and the next save reads the same number again.
            If ActionType = "" Then
                Con.Execute("Update Ref_Number set ref_number = " & Tran_No & " where Ref_Type = 'Schedule Transfer'")
            End If

            Con.CommitTransaction()
            ' The number is shown only after the commit, so it always refers to saved rows.
            Bp_Confirm("Please Note Down the Schedule Transer No : " & Tran_No & "", "Insert Schedule_Item_Dtl", MessageBoxIcon.Asterisk)
        Catch ex As Exception

            ' Rolling back discards the transfer rows, the schedule updates and the counter change
            ' together, so a failed save uses up no number.
            Con.RollBack()
            ShowErrorMsg(Me.Name, "Insert_Schedule_Item_Dtl", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' A tracking row is inserted only for a non-zero target quantity. Otherwise the function
    ''' returns Nothing.
    ''' </summary>
    Private Function Insert_Transaction_Tracking_Dtl(ByVal Tracking_Tran As Cls_Tran_Tracking, ByVal Source_No As Long, ByVal Source_Sno As Long, ByVal TarGet_No As Long, ByVal TarGet_Sno As Long, ByVal TarGet_Qty As Double, ByVal Source_Tran_Type As String, ByVal Target_Tran_Type As String) As String
        With Tracking_Tran
            .Track_Dtl_Source_Type = Source_Tran_Type
            .Track_Dtl_Source_No = Source_No
            .Track_Dtl_Source_Sno = Source_Sno
            .Track_Dtl_Target_Type = Target_Tran_Type
            .Track_Dtl_Target_No = TarGet_No
            .Track_Dtl_Target_Sno = TarGet_Sno
            .Track_Dtl_Target_Qty = TarGet_Qty
            If .Track_Dtl_Target_Qty <> 0 Then
                Dim Tran_Tracking_Detail_Code As String = .Insert_TranTracking_Detail(Con)
                Return Tran_Tracking_Detail_Code
            End If
        End With
    End Function
    Private Sub Print_Schdeule_Dtl()
        Try
            Dim dgv As New DataGridView
            dgv = Dgv_Item
            Sch_Print.get_datagridivew(Dgv_Item)
            Sch_Print.Print_Schedule_Name = Txt_DistName.Text
            Sch_Print.Print_Schedule_Entry()

            ' The form is cleared only after the schedule has been printed. If printing throws,
            ' the entries stay on screen.
            ClearAll(True, False)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Print_Schdeule_Dtl", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub MenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim Title As String = String.Empty
        Dim TitleHdr As String = String.Empty
        Dim Titlebtm As String = String.Empty
        Dim Dv_Exp As New DataView
        ' The grid's DataSource must be a DataView, because the export works from that view.
        Dv_Exp = Dgv_Item.DataSource
        Try
            With sender

                ' The title and distributor header are filled only for reorder; other transaction
                ' types export with empty titles.
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Reorder Then
                    Title = "Purchase Reorder"
                    TitleHdr = "Distributor : " & Txt_DistName.Text
                End If


                ModGridView.Export_DataGridView(Dgv_Item, Dv_Exp, "", "Po", "Reorder", Title, TitleHdr, Titlebtm, "")
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "MenuItem_Click", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
