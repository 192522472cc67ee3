' Shows an item's past purchases in a pop-up grid, and saves, prints and exports stock schedules.
' It also builds the reorder grids and fills them with a distributor's items, suggested
' quantities, branch stock and week-wise sales. Every query result passes through Con into a named
' table of Con_DataSet, and that table is removed before it is refilled so rows from the previous
' item or distributor do not remain. Dgv_Item serves both the reorder layout (FlexRord_ column
' names) and the schedule layout (FlexSch_ names). Design_Dgv assigns the reorder column names, so
' it has to run before the methods that fill those columns. Saving a schedule runs as one
' transaction: it reserves the next number, writes one transfer row per non-zero line, updates the
' schedule master and then commits.
Option Strict Off
Option Explicit On
Imports System
Imports System.Data.SqlClient
Imports System.Drawing

Partial Public Class FrmReorder
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Column positions in Dgv_Prvdtl, read only by Fill_Previous_Purc_Data; being integers, they
    ''' address columns by index, unlike the string column names below.
    ''' </summary>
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
    ''' <summary>
    ''' Column names of the schedule layout of Dgv_Item; validation and saving read cells through
    ''' these names, so they must match the names of the schedule grid's columns.
    ''' </summary>
    Private FlexSch_Item_code As String = "FlexSch_Item_code", FlexSch_Item_SugQty As String = "FlexSch_Item_SugQty", FlexSch_Item_Qty_send As String = "FlexSch_Item_Qty_send"
    ''' <summary>
    ''' One print helper kept for the form and reused by every call of Print_Schdeule_Dtl.
    ''' </summary>
    Private Sch_Print As New Cls_Print
    ''' <summary>
    ''' Pop-up grid of past purchases, placed and shown by Fill_Previous_Purc_Data and hidden again
    ''' by Dgv_LostFocus.
    ''' </summary>
    Private Dgv_Prvdtl As New DataGridView
    ''' <summary>
    ''' Item code of the current reorder line, set by Get_Item_Code and reset to 0 when the pop-up
    ''' loses focus.
    ''' </summary>
    Private It_Code As Integer
    ''' <summary>
    ''' Heading bar drawn above Dgv_Prvdtl in history mode; its bottom edge fixes the grid's top.
    ''' </summary>
    Private BtnHistory As New Button

    ''' <summary>
    ''' Fills Dgv_Prvdtl with the purchases of item Code, newest first. When Show_History is False,
    ''' only two rows are kept, as a short summary of the two latest purchases. When it is True, the
    ''' grid is resized under BtnHistory and gets one row per purchase. The DataView is disposed and
    ''' the work table dropped in Finally, so neither outlives the call.
    ''' </summary>
    Private Sub Fill_Previous_Purc_Data(ByVal Code As Integer, ByVal Show_History As Boolean)
        Dim Dv_Purctran As New DataView
        Try
            Sql = Get_Query_Previous_Purc_History(Code, Show_History, 0)
            ' Dropping the table first keeps the previous item's purchases from mixing into this
            ' result under the same table name.
            Con.Remove_DataTable("Fill_Prv_Purc_Dtl", False)
            Con.Fill_DataSet(Sql, "Fill_Prv_Purc_Dtl", False)
            ' Sorting on Purc_No descending puts the latest purchase at index 0, which is the row
            ' the summary mode always shows.
            Dv_Purctran = New DataView(Con_DataSet.Tables("Fill_Prv_Purc_Dtl"), "", "Purc_No Desc", DataViewRowState.CurrentRows)
            With Dgv_Prvdtl
                ' Row 0 is blanked because most cells below are written only when their value is
                ' non-zero, so a value left from the previous item would otherwise stay visible.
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
                ' Tag is cleared here and set to Code only when purchases are found, so it shows
                ' which item the grid currently holds.
                .Tag = String.Empty
                If Show_History = True Then
                    With BtnHistory
                        ' The button is two pixels wider than GrpFuncKey, and the grid below takes
                        ' the space from the button's bottom edge to the bottom of Pan_Bot.
                        .Width = GrpFuncKey.Width + 2
                        .Left = Dgv_Prvdtl.Left
                        .TextAlign = ContentAlignment.MiddleLeft
                        ' The leading & makes Alt+1 the access key. CChar keeps only the first
                        ' character of vbCrLf, so the split cuts the item name at its first
                        ' carriage return and only that first line is shown.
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
                        .Height = Pan_Bot.ClientSize.Height - .Top
                        .Visible = True
                        .BringToFront()
                        .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                        .Columns(FlexPrv_Dist_Name).Visible = True
                        .Columns(FlexPrv_GRNDt).Visible = True
                        .Columns(FlexPrv_GRNNo).Visible = True

                        ' Widths are fractions of the grid's width; for a 1000-pixel grid the
                        ' distributor column gets 160 pixels, the GRN date 70 and the quantity 35.
                        ' The invoice date and number get no share because they are shown inside
                        ' the distributor cell.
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
                        ' Setting RowCount to 1 and then to 2 drops every row after the first and
                        ' appends a fresh, empty second row; row 0 was blanked above.
                        .RowCount = 1
                        .RowCount = 2
                        If Show_History = True Then
                            .RowCount = Dv_Purctran.Count
                        End If
                        ' Math.Min stops at the smaller count. With one purchase in summary mode
                        ' the loop runs once and row 1 stays empty; with five purchases only the
                        ' two newest are written.
                        For intcntr As Integer = 0 To Math.Min(Dv_Purctran.Count, .RowCount) - 1
                            .Item(FlexPrv_Dist_Name, intcntr).Value = Trim(Dv_Purctran(intcntr)("Dist_Name") & "")
                            .Item(FlexPrv_GRNNo, intcntr).Value = Val(Dv_Purctran(intcntr)("Purc_Ref_No") & "")
                            .Item(FlexPrv_GRNDt, intcntr).Value = Format(Dv_Purctran(intcntr)("Purc_Date"), "dd/MM/yyyy")
                            .Item(FlexPrv_InvNo, intcntr).Value = Trim(Dv_Purctran(intcntr)("Purc_Inv_No") & "")
                            .Item(FlexPrv_InvDt, intcntr).Value = Format(Dv_Purctran(intcntr)("Purc_Inv_Dt"), "dd/MM/yyyy")
                            ' The distributor cell carries the invoice date and number on a second
                            ' line, which is why those two columns need no width of their own.
                            .Item(FlexPrv_Dist_Name, intcntr).Value = .Item(FlexPrv_Dist_Name, intcntr).Value & vbNewLine & _
                                                                        "Inv Dt : " & .Item(FlexPrv_InvDt, intcntr).Value & ", Inv No : " & .Item(FlexPrv_InvNo, intcntr).Value
                            ' The & "" turns a DBNull into an empty string, so Val yields 0 and
                            ' the cell stays blank instead of showing 0; the same guard applies to
                            ' each value below.
                            If Val(Dv_Purctran(intcntr)("Purc_Recd_Qty")) <> 0 Then .Item(FlexPrv_Qty, intcntr).Value = Val(Dv_Purctran(intcntr)("Purc_Recd_Qty") & "")
                            If Val(Dv_Purctran(intcntr)("Purc_Free_Qty")) <> 0 Then .Item(FlexPrv_Free, intcntr).Value = Val(Dv_Purctran(intcntr)("Purc_Free_Qty") & "")
                            If Val(Dv_Purctran(intcntr)("Purc_Cost")) <> 0 Then .Item(FlexPrv_Cost, intcntr).Value = Format(Val(Dv_Purctran(intcntr)("Purc_Cost") & ""), "#0.0000")
                            If Val(Dv_Purctran(intcntr)("Batch_Selling")) <> 0 Then .Item(FlexPrv_Selling, intcntr).Value = Format(Val(Dv_Purctran(intcntr)("Batch_Selling") & ""), Format_AmtWithPaise)
                            If Val(Dv_Purctran(intcntr)("Batch_Mrp")) <> 0 Then .Item(FlexPrv_Mrp, intcntr).Value = Format(Val(Dv_Purctran(intcntr)("Batch_Mrp") & ""), Format_AmtWithPaise)
                            If Val(Dv_Purctran(intcntr)("Purc_Item_Disc_Perc")) <> 0 Then .Item(FlexPrv_DiscPerc, intcntr).Value = Format(Val(Dv_Purctran(intcntr)("Purc_Item_Disc_Perc") & ""), "#0.00")
                            If Val(Dv_Purctran(intcntr)("Purc_Item_Disc_Amt")) <> 0 Then .Item(FlexPrv_DistAmt, intcntr).Value = Format(Val(Dv_Purctran(intcntr)("Purc_Item_Disc_Amt") & ""), "#0.00")
                            ' The second discount is appended after a line feed to whatever the
                            ' cell already holds, rather than replacing it.
                            If Val(Dv_Purctran(intcntr)("Purc_Item_Disc2_Perc")) <> 0 Then .Item(FlexPrv_Item_disc2_perc, intcntr).Value &= vbLf & Format(Val(Dv_Purctran(intcntr)("Purc_Item_Disc2_Perc") & ""), "#0.00")
                            If Val(Dv_Purctran(intcntr)("Purc_Item_Disc2_amt")) <> 0 Then .Item(FlexPrv_Item_disc2_Amt, intcntr).Value &= vbLf & Format(Val(Dv_Purctran(intcntr)("Purc_Item_Disc2_Amt") & ""), "#0.00")
                            If Val(Dv_Purctran(intcntr)("Purc_Vat_Perc")) <> 0 Then .Item(FlexPrv_VatPerc, intcntr).Value = Format(Val(Dv_Purctran(intcntr)("Purc_Vat_Perc") & ""), "#0.00")
                            If Val(Dv_Purctran(intcntr)("Purc_Cess_Amt")) <> 0 Then .Item(FlexPrv_CessPerc, intcntr).Value = Format(Val(Dv_Purctran(intcntr)("Purc_Cess_Amt") & ""), "#0.00")
                            If Val(Dv_Purctran(intcntr)("Purc_AddlCess_Amt")) <> 0 Then .Item(FlexPrv_Addlcess, intcntr).Value = Format(Val(Dv_Purctran(intcntr)("Purc_AddlCess_Amt") & ""), "#0.00")
                            If Val(Dv_Purctran(intcntr)("Purc_Cash_Disc1_Perc")) <> 0 Then .Item(FlexPrv_CashDiscPerc, intcntr).Value = Format(Val(Dv_Purctran(intcntr)("Purc_Cash_Disc1_Perc") & ""), "#0.00")
                            If Val(Dv_Purctran(intcntr)("Batchdtl_Roi")) <> 0 Then .Item(FlexPrv_Roi, intcntr).Value = Format(Val(Dv_Purctran(intcntr)("Batchdtl_Roi") & ""), "#0.00")
                            If Val(Dv_Purctran(intcntr)("Batchdtl_Profit")) <> 0 Then .Item(FlexPrv_Profit, intcntr).Value = Format(Val(Dv_Purctran(intcntr)("Batchdtl_profit") & ""), "#0.00")
                            ' Net cost is written even when it is zero: taxable value plus tax, to
                            ' four decimals. For example, 100 plus 12 gives "112.0000".
                            .Item(FlexPrv_NetCost, intcntr).Value = Format(Val(Dv_Purctran(intcntr)("BatchDtl_Pur_Taxable") & "") + Val(Dv_Purctran(intcntr)("BatchDtl_Pur_Tax_Amt") & ""), "#0.0000")
                        Next
                        If Show_History = True Then
                            ' In history mode the first row is selected and focus moves into the
                            ' grid, so the user can move through the purchases with the keyboard
                            ' straight away.
                            .CurrentCell.Selected = True
                            .Focus()
                        End If
                    End With
                Else
                    With Dgv_Prvdtl
                        ' When there are no purchases, the grid keeps one empty row and Tag stays
                        ' empty.
                        .Rows.Clear()
                        .RowCount = 1
                        .Focus()
                    End With
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Previous_Purc_Data", ex, "", MsgBoxStyle.Critical)
        Finally
            ' Runs on success and on failure alike, so the work table never stays in Con_DataSet
            ' after the call.
            Con.Remove_DataTable("Fill_Prv_Purc_Dtl", False)
            Dv_Purctran.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Hides the history button and grid together and forgets the item code, so the next display
    ''' has to read the current line again.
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
    ''' Reads the item code of Dgv_Item's current row into It_Code and returns it only when it is
    ''' positive. Otherwise nothing is assigned and the untyped function returns Nothing. A failed
    ''' read (for example, no current row) shows the exception's message in a message box.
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
    ''' <summary>
    ''' Checks run in this order and the first failure shows its message and returns False. A send
    ''' column 5 pixels wide means the schedule was loaded but not uploaded, because
    ''' Fill_Item_Schedule shrinks that column to its MinimumWidth (5 by default). A distributor
    ''' code of 0 means no schedule is chosen. An exception returns the Boolean default, False.
    ''' </summary>
    Private Function Validate_Insert_Schedule_Item_Dtl() As Boolean
        Try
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
    ''' <summary>
    ''' Saves the uploaded schedule under a new transfer number. Lines with a non-zero send quantity
    ''' get a row in Tran_Schedule_Item_Dtl. Every line, zero or not, updates its master row. The
    ''' new number is stored back only for a new entry. Any failure rolls everything back, including
    ''' the counter.
    ''' </summary>
    Private Sub Insert_Schedule_Item_Dtl()
        Dim Tran_No As Integer

        Try
            Con.Open()
            Con.BeginTransaction()
            Dim Intr As Integer

            ' This update changes nothing, but it takes SQL Server's row lock on the counter
            ' inside the transaction. A second save therefore waits at this point until commit and
            ' cannot read the same next number.
            Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Schedule Transfer'")
            ' The next number is the stored one plus 1, so 41 gives 42 and a NULL counter gives 1.
            Tran_No = CInt(Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'Schedule Transfer'"))

            For Intr = 0 To Dgv_Item.Rows.Count - 1
                ' A zero send quantity skips the transfer row only; the master update below still
                ' runs for that line.
                If Dgv_Item.Item(FlexSch_Item_Qty_send, Intr).Value <> 0 Then

                    ' The insert has no column list, so the values must follow the table's column
                    ' order: transfer number, item code, schedule code, date, quantity sent, date.
                    Sql = "Insert Into Tran_Schedule_Item_Dtl Values ("
                    Sql = Sql & Tran_No & ","
                    Sql = Sql & "" & Val(Dgv_Item.Item(FlexSch_Item_code, Intr).Value & "") & ","
                    Sql = Sql & Val(Txt_DistCode.Text) & ","
                    Sql = Sql & "getdate(),"
                    Sql = Sql & "" & Val(Dgv_Item.Item(FlexSch_Item_Qty_send, Intr).Value & "") & ","
                    Sql = Sql & "getdate())"
                    Con.Execute(Sql)

                End If

                ' The quantity column's name is built from the schedule code; code 2 targets
                ' SchItem_Sch2_Qty. Only codes 1 to 4 match the quantity columns read in
                ' Fill_Item_Schedule.
                Sql = "Update Mast_Schedule_Item_Dtl set" & _
                        " SchItem_Sch" & Val(Txt_DistCode.Text) & "_Qty =" & Val(Dgv_Item.Item(FlexSch_Item_Qty_send, Intr).Value & "") & ","

                ' The refill time moves forward only when stock is actually sent.
                ' Fill_Item_Schedule counts Sold_Qty from that time, so an item sent nothing keeps
                ' adding up its sales.
                If Dgv_Item.Item(FlexSch_Item_Qty_send, Intr).Value > 0 Then Sql = Sql & "SchItem_LastUpdt_Time=getdate(),"

                ' The suggested and sent quantities are kept as the "last" values shown when the
                ' schedule is next loaded.
                Sql = Sql & "SchItem_Last_Suggest_Qty=" & Val(Dgv_Item.Item(FlexSch_Item_SugQty, Intr).Value & "") & "," & _
                            "SchItem_LastTrans_Qty=" & Val(Dgv_Item.Item(FlexSch_Item_Qty_send, Intr).Value & "") & "" & _
                            " Where SchItem_Item_Code=" & Val(Dgv_Item.Item(FlexSch_Item_code, Intr).Value & "") & ""
                Con.Execute(Sql)
            Next

            ' The counter is advanced only for a new entry (empty ActionType); otherwise Tran_No
            ' is used for the rows but not stored.
            If ActionType = "" Then
                Con.Execute("Update Ref_Number set ref_number = " & Tran_No & " where Ref_Type = 'Schedule Transfer'")
            End If

            Con.CommitTransaction()
            ' The number is shown only after commit, so a number that gets shown has been saved.
            Bp_Confirm("Please Note Down the Schedule Transer No : " & Tran_No & "", "Insert Schedule_Item_Dtl", MessageBoxIcon.Asterisk)
        Catch ex As Exception

            ' Rollback undoes the rows written so far and the counter update, so a failed save
            ' uses up no number.
            Con.RollBack()
            ShowErrorMsg(Me.Name, "Insert_Schedule_Item_Dtl", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the source and target keys and the quantity into Tracking_Tran, then inserts the
    ''' detail through the shared connection only when the quantity is non-zero, and returns the new
    ''' detail's code. With a zero quantity nothing is inserted and the String result is Nothing;
    ''' the object still keeps the values set here.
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
    ''' <summary>
    ''' Hands Dgv_Item and the name shown in Txt_DistName to the print helper and prints. The form
    ''' is cleared only when printing raised no exception.
    ''' </summary>
    Private Sub Print_Schdeule_Dtl()
        Try
            Dim dgv As New DataGridView
            dgv = Dgv_Item
            Sch_Print.get_datagridivew(Dgv_Item)
            Sch_Print.Print_Schedule_Name = Txt_DistName.Text
            Sch_Print.Print_Schedule_Entry()

            ClearAll(True, False)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Print_Schdeule_Dtl", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Exports Dgv_Item through ModGridView using the DataView taken from the grid's DataSource. A
    ''' title and distributor heading are set only for the purchase reorder screen; for any other
    ''' type they stay empty.
    ''' </summary>
    Private Sub MenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim Title As String = String.Empty
        Dim TitleHdr As String = String.Empty
        Dim Titlebtm As String = String.Empty
        Dim Dv_Exp As New DataView
        Dv_Exp = Dgv_Item.DataSource
        Try
            With sender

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
#Region " Reorder grid and its data "
    ''' <summary>
    ''' The grids of the screen: the schedule grid in schedule upload, else the reorder grid (item,
    ''' MRP, cost, stock, month sales, suggested and ordered quantity, remarks), the month-wise sales
    ''' of the current item (Dgv_Sales) and its stock by branch (Dgv_Branch).
    ''' </summary>
    Private Sub Design_Dgv()
        Try
            ' The schedule upload screen gets its own layout, so none of the reorder column names
            ' below are assigned in that case.
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Schelude_Upload Then
                Design_Schedule_Dgv()
                Exit Sub
            End If
            ' These names are the keys every reorder fill method uses to address cells, so
            ' renaming one here moves it for all of them.
            FlexRord_Item_Code = "Item_Code" : FlexRord_Item_Name = "Item_Name" : FlexRord_Mrp = "Mrp" : FlexRord_Net_Cost = "Net_Cost"
            FlexRord_Cur_Stock = "Cur_Stock" : FlexRord_Sug_Qty = "Sug_Qty" : FlexRord_Ord_Qty = "Ord_Qty" : FlexRord_Remarks = "Remarks"
            ' Each entry holds the column name, header, width as a fraction of the grid and
            ' alignment. A fraction of 0 hides the column, as with Code; on a 1000-pixel grid the
            ' name column gets 340 pixels.
            Dim Cols As String(,) = {{FlexRord_Item_Code, "Code", "0", "L"}, {FlexRord_Item_Name, "Name", "0.34", "L"}, {FlexRord_Mrp, "MRP", "0.08", "R"},
                                     {FlexRord_Net_Cost, "Cost", "0.08", "R"}, {FlexRord_Cur_Stock, "Stock", "0.08", "R"}, {FlexRord_StockSales, "Sales", "0.1", "R"},
                                     {FlexRord_Sug_Qty, "Sug Qty", "0.08", "R"}, {FlexRord_Ord_Qty, "Order Qty", "0.08", "R"}, {FlexRord_Remarks, "Remarks", "0.14", "L"}}
            With Dgv_Item
                .RowCount = 0
                .ColumnCount = Cols.GetLength(0)
                For C As Integer = 0 To Cols.GetLength(0) - 1
                    With .Columns(C)
                        .Name = Cols(C, 0)
                        .HeaderText = Cols(C, 1)
                        .Visible = Val(Cols(C, 2)) > 0
                        If .Visible Then .Width = Dgv_Item.Width * Val(Cols(C, 2))
                        ' Every column except Ord_Qty is read-only and tagged DISABLED, so the
                        ' order quantity is the only cell the user can type in.
                        .Tag = If(.Name = FlexRord_Ord_Qty, "", "DISABLED")
                        .DefaultCellStyle.Alignment = If(Cols(C, 3) = "R", DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.MiddleLeft)
                        .ReadOnly = .Name <> FlexRord_Ord_Qty
                    End With
                Next
            End With
            With Dgv_Sales
                .ColumnCount = 7
                For C As Integer = 0 To 6
                    ' Seven equal columns by integer division; the six rows match the at most six
                    ' months Fill_Stock_Sales reads.
                    .Columns(C).HeaderText = {"Month", "Week 1", "Week 2", "Week 3", "Week 4", "Week 5", "Total"}(C)
                    .Columns(C).Width = .Width \ 7
                Next
                .RowCount = 6
            End With
            Con.Remove_DataTable("Reorder_Branch", False)
            ' Branch columns are named by Branch_Code so Fill_Hq_Stock can place each outlet's
            ' stock by name.
            Con.Fill_DataSet("Select Branch_Code, Branch_Name From Mast_Branch with (nolock) where Branch_Status = 1 order by Branch_Code", "Reorder_Branch", False)
            With Dgv_Branch
                ' Math.Max keeps at least one column when no branch is active; that column has no
                ' name, so no stock is ever placed in it.
                .ColumnCount = Math.Max(Con_DataSet.Tables("Reorder_Branch").Rows.Count, 1)
                For C As Integer = 0 To Con_DataSet.Tables("Reorder_Branch").Rows.Count - 1
                    .Columns(C).Name = Con_DataSet.Tables("Reorder_Branch").Rows(C)("Branch_Code") & ""
                    .Columns(C).HeaderText = Con_DataSet.Tables("Reorder_Branch").Rows(C)("Branch_Name") & ""
                Next
                .RowCount = 1
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Design_Dgv", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The code of the distributor whose Id is Data in the lookup's rows (loading them first), or -1.
    ''' </summary>
    Private Function Lookup_DistCode(ByVal Data As String, ByVal Lov As ZendeNo.Bp_Lov, ByRef Lov_Dv As DataView) As Long
        ' Blank input returns -1 without loading the lookup.
        If Trim(Data) = "" Then Return -1
        ' The lookup's rows are loaded through Display only when its grid is still empty.
        If Lov.Mast_Lov.RowCount <= 0 Then Lov.Display()
        Lov_Dv = Lov.Get_DataView
        If Lov_Dv Is Nothing Then Return -1
        For Each Drv As DataRowView In Lov_Dv
            ' The comparison ignores case and surrounding spaces, so " ab " matches "AB", and the
            ' first matching row wins. Lov_Dv is returned to the caller by reference even when -1
            ' comes back.
            If Trim(Drv("Dist_Id") & "").ToUpper = Trim(Data).ToUpper Then Return Val(Drv("Dist_Code") & "")
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Takes the distributor (Code, or the lookup row Row_Index) and, with Load_Items, lists its items:
    ''' stock and MRP of their batches, cost, the sales of the last Cfg_Reorder_Average_Month_Sales months
    ''' (suggested quantity: a month's average sales less the stock, filled in as the order when
    ''' Cfg_Fill_Suggested_Qty is set), or the quantities and remarks of the order being edited.
    ''' </summary>
    Private Sub Fill_Dist_Data(ByVal Row_Index As Integer, ByVal Lov_Dv As DataView, ByVal Load_Items As Boolean, ByVal Code As Long, ByVal Clear_Items As Boolean)
        Try
            ' When no Code is passed, it is taken from the lookup row; an index past the view's
            ' end leaves it 0 and the next line exits.
            If Code = 0 AndAlso Lov_Dv IsNot Nothing AndAlso Row_Index < Lov_Dv.Count Then Code = Val(Lov_Dv(Row_Index)("Dist_Code") & "")
            If Code = 0 Then Exit Sub
            Txt_DistCode.Text = Code
            ' An indent request (8016) is a branch's: its name is the branch's, and its list every active item at the item's cost.
            Dim Indent As Boolean = Prop_Tran_Type = ClsTransaction.Transaction.Nt_IndentRequest
            Txt_DistName.Text = Con.GetValue_Params(If(Indent, "Select Branch_Name From Mast_Branch with (nolock) where Branch_Code = @P0", "Select Dist_Name From Mast_Distributor with (nolock) where Dist_Code = @P0"), Code) & ""
            If Not Load_Items Then Exit Sub
            ' At least one month is used, so the average below never divides by zero.
            Dim Months As Integer = Math.Max(Cfg_Reorder_Average_Month_Sales, 1)
            Con.Remove_DataTable("Reorder_Dist_Items", False)
            ' Sales are summed from the date Months before Prop_SystemDate. The MRP is the highest
            ' of the item's batches, falling back to the distributor item's MRP when there is no
            ' batch. Only active items are listed.
            Con.Fill_DataSet_Params("Select D.DistItem_Item_Code As Item_Code, Item_Name, isnull(D.DistItem_Cost, 0) As Net_Cost" &
                                    ", isnull((Select max(Batch_Mrp) From Mast_Item_Batch B where B.Batch_Item_Code = D.DistItem_Item_Code), D.DistItem_Mrp) As Mrp" &
                                    ", isnull((Select sum(Batch_Cur_Stock) From Mast_Item_Batch B where B.Batch_Item_Code = D.DistItem_Item_Code), 0) As Cur_Stock" &
                                    ", isnull((Select sum(Bill_Qty) From Tran_Sales_Dtl S where S.Bill_Item_Code = D.DistItem_Item_Code and S.Bill_No in (Select Bill_No from Tran_Sales_Head where Bill_Date >= @P1)), 0) As Sales_Qty" &
                                    " From " & If(Indent, "(Select Item_Code As DistItem_Item_Code, Item_Net_Cost As DistItem_Cost, Item_Mrp As DistItem_Mrp, @P0 As DistItem_Dist_Code From Mast_Item)", "Mast_Dist_Item_Dtl") & " D Inner join Mast_Item I with (nolock) on I.Item_Code = D.DistItem_Item_Code and I.Item_Status = 1" &
                                    " where D.DistItem_Dist_Code = @P0 Order by Item_Name", "Reorder_Dist_Items", Code, Prop_SystemDate.AddMonths(-Months))
            Dim Items As DataTable = Con_DataSet.Tables("Reorder_Dist_Items")
            With Dgv_Item
                ' Without Clear_Items the existing rows are kept and overwritten in place; every
                ' column of each row is set below, so no old value survives.
                If Clear_Items Then .RowCount = 0
                .RowCount = Items.Rows.Count
                For R As Integer = 0 To Items.Rows.Count - 1
                    Dim Row As DataRow = Items.Rows(R)
                    Dim Sales As Double = Val(Row("Sales_Qty") & ""), Stock As Double = Val(Row("Cur_Stock") & "")
                    ' The suggestion is one month's average sales less the stock, rounded up and
                    ' never below 0. 90 sold over 3 months with 12 in stock gives 18; 10 sold over
                    ' 3 months with none in stock gives 4; 40 in stock gives 0.
                    Dim Sug_Qty As Double = Math.Max(Math.Ceiling(Sales / Months - Stock), 0)
                    .Item(FlexRord_Item_Code, R).Value = Row("Item_Code")
                    .Item(FlexRord_Item_Name, R).Value = Row("Item_Name") & ""
                    .Item(FlexRord_Mrp, R).Value = Format(Val(Row("Mrp") & ""), Format_AmtWithPaise)
                    .Item(FlexRord_Net_Cost, R).Value = Format(Val(Row("Net_Cost") & ""), Format_AmtWithPaise)
                    .Item(FlexRord_Cur_Stock, R).Value = Stock
                    .Item(FlexRord_StockSales, R).Value = Sales
                    .Item(FlexRord_Sug_Qty, R).Value = Sug_Qty
                    ' The order is prefilled only when the setting equals 1 and the suggestion is
                    ' positive; otherwise the cell starts empty.
                    .Item(FlexRord_Ord_Qty, R).Value = If(Cfg_Fill_Suggested_Qty = 1 AndAlso Sug_Qty > 0, CObj(Sug_Qty), "")
                    .Item(FlexRord_Remarks, R).Value = ""
                    ' When editing, the whole edit view is scanned for each item; a saved quantity
                    ' of 0 is shown as empty, and a later matching row overwrites an earlier one.
                    If Edit_Dw IsNot Nothing AndAlso ActionType = "Edit" Then
                        For Each Drv As DataRowView In Edit_Dw
                            If Val(Drv("DistItem_Item_Code") & "") = Val(Row("Item_Code") & "") Then
                                .Item(FlexRord_Ord_Qty, R).Value = If(Val(Drv("Qty") & "") = 0, "", Drv("Qty") & "")
                                .Item(FlexRord_Remarks, R).Value = Drv("Remarks") & ""
                            End If
                        Next
                    End If
                Next
                ' Puts the cursor on the first line's order quantity, the only editable column.
                If .RowCount > 0 Then .CurrentCell = .Item(FlexRord_Ord_Qty, 0)
            End With
            Show_order_values("Order Value : ")
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Dist_Data", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>The stock of the line's item at each branch (its batches by outlet).</summary>
    Private Sub Fill_Hq_Stock(ByVal Row As Integer)
        Try
            ' A negative row (no current line) or a grid with no branch columns ends the call
            ' before any query.
            If Row < 0 OrElse Dgv_Branch.ColumnCount = 0 Then Exit Sub
            Con.Remove_DataTable("Reorder_Branch_Stock", False)
            Con.Fill_DataSet_Params("Select Batch_Outlet_Code, sum(Batch_Cur_Stock) As Stock From Mast_Item_Batch with (nolock) where Batch_Item_Code = @P0 group by Batch_Outlet_Code",
                                    "Reorder_Branch_Stock", Val(Dgv_Item.Item(FlexRord_Item_Code, Row).Value & ""))
            ' Recreating the single row blanks the previous item's figures, so branches with no
            ' stock show empty.
            Dgv_Branch.RowCount = 0 : Dgv_Branch.RowCount = 1
            For Each Stock_Row As DataRow In Con_DataSet.Tables("Reorder_Branch_Stock").Rows
                ' Outlets with no column (not an active branch) are skipped.
                If Dgv_Branch.Columns.Contains(Stock_Row("Batch_Outlet_Code") & "") Then Dgv_Branch.Item(Stock_Row("Batch_Outlet_Code") & "", 0).Value = Stock_Row("Stock")
            Next
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Hq_Stock", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The line's item's sales by month and week (Tmp_Stock_Sales, which Sp_StockSales writes) in
    ''' Dgv_Sales, and the smallest sales of each week under it.
    ''' </summary>
    Private Sub Fill_Stock_Sales(ByVal Row As Integer)
        Try
            If Row < 0 Then Exit Sub
            Lbl_Prod_Name.Text = Dgv_Item.Item(FlexRord_Item_Name, Row).Value & ""
            Dgv_Sales.RowCount = 0 : Dgv_Sales.RowCount = 6
            ' OBJECT_ID is NULL when Tmp_Stock_Sales does not exist. The grid then stays as six
            ' empty rows, and the minimum labels keep their earlier values.
            If Con.GetValue("Select OBJECT_ID('dbo.Tmp_Stock_Sales')") Is DBNull.Value Then Exit Sub
            Con.Remove_DataTable("Reorder_Stock_Sales", False)
            ' Newest month first, six at most, filling the six rows prepared above.
            Con.Fill_DataSet_Params("Select Top 6 Sales_Year, Sales_Month, Week_1, Week_2, Week_3, Week_4, Week_5, Month_Qty From Tmp_Stock_Sales where Item_Code = @P0 order by Sales_Year desc, Sales_Month desc",
                                    "Reorder_Stock_Sales", Val(Dgv_Item.Item(FlexRord_Item_Code, Row).Value & ""))
            Dim Sales As DataTable = Con_DataSet.Tables("Reorder_Stock_Sales")
            ' Four slots, one for each of weeks 1 to 4; week 5 has no minimum.
            Dim Min_Week(3) As Double
            For R As Integer = 0 To Sales.Rows.Count - 1
                Dgv_Sales.Item(0, R).Value = MonthName(Val(Sales.Rows(R)("Sales_Month") & ""), True) & " " & Sales.Rows(R)("Sales_Year")
                For W As Integer = 1 To 5
                    Dgv_Sales.Item(W, R).Value = Sales.Rows(R)("Week_" & W)
                    ' The first month seeds each minimum and later months can only lower it; week
                    ' 1 sales of 5, 3 and 8 give 3.
                    If W <= 4 Then Min_Week(W - 1) = If(R = 0, Val(Sales.Rows(R)("Week_" & W) & ""), Math.Min(Min_Week(W - 1), Val(Sales.Rows(R)("Week_" & W) & "")))
                Next
                Dgv_Sales.Item(6, R).Value = Sales.Rows(R)("Month_Qty")
            Next
            Lbl_Min_Week1.Text = Min_Week(0) : Lbl_Min_Week2.Text = Min_Week(1) : Lbl_Min_Week3.Text = Min_Week(2) : Lbl_Min_Week4.Text = Min_Week(3)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Stock_Sales", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The items of a stock schedule (Mast_Schedule_Item_Dtl, any of its four schedules) in the
    ''' schedule grid, with their stock, prices, last quantities and the quantity sold since their
    ''' last refill, which is suggested. Upload (the upload key) shows the quantity to send, the
    ''' suggested one, which Accept then saves; the Load button hides it again.
    ''' </summary>
    Private Sub Fill_Item_Schedule(ByVal Sch_Code As Long, ByVal Upload As Boolean)
        Try
            ' The schedule is read from the database unless this is an upload on a grid that
            ' already holds items; in that case only the send column below changes.
            If Not Upload OrElse Dgv_Item.RowCount = 0 OrElse Dgv_Item.Item(FlexSch_Item_code, 0).Value & "" = "" Then
                Con.Remove_DataTable("Reorder_Schedule_Items", False)
                ' Sold_Qty counts sales from the date part of the last refill time. A NULL time
                ' matches no bill, so isnull makes it 0.
                Con.Fill_DataSet_Params("Select S.*, Item_Id, Item_Name, (Select sum(Batch_Cur_Stock) From Mast_Item_Batch B where B.Batch_Item_Code = S.SchItem_Item_Code) As Cur_Stock" &
                                        ", (Select sum(Batch_Damage_Stock) From Mast_Item_Batch B where B.Batch_Item_Code = S.SchItem_Item_Code) As Damage_Stock" &
                                        ", (Select max(Batch_Selling) From Mast_Item_Batch B where B.Batch_Item_Code = S.SchItem_Item_Code) As Selling" &
                                        ", (Select max(Batch_Mrp) From Mast_Item_Batch B where B.Batch_Item_Code = S.SchItem_Item_Code) As Mrp" &
                                        ", isnull((Select sum(Bill_Qty) From Tran_Sales_Dtl D where D.Bill_Item_Code = S.SchItem_Item_Code and D.Bill_No in (Select Bill_No from Tran_Sales_Head where Bill_Date >= Cast(S.SchItem_LastUpdt_Time As Date))), 0) As Sold_Qty" &
                                        " From Mast_Schedule_Item_Dtl S Inner join Mast_Item I on I.Item_Code = S.SchItem_Item_Code" &
                                        " where @P0 in (S.SchItem_sch1, S.SchItem_sch2, S.SchItem_sch3, S.SchItem_sch4) Order by Item_Name", "Reorder_Schedule_Items", Sch_Code)
                Dim Items As DataTable = Con_DataSet.Tables("Reorder_Schedule_Items")
                ' An empty schedule still clears the grid after the message.
                If Items.Rows.Count = 0 Then Bp_Confirm("No items in this schedule", "Schedule", MessageBoxIcon.Information)
                With Dgv_Item
                    .RowCount = 0
                    .RowCount = Items.Rows.Count
                    For R As Integer = 0 To Items.Rows.Count - 1
                        Dim Row As DataRow = Items.Rows(R)
                        .Item(FlexSch_Sno, R).Value = R + 1
                        .Item(FlexSch_Item_code, R).Value = Row("SchItem_Item_Code")
                        .Item(FlexSch_Item_Id, R).Value = Row("Item_Id")
                        .Item(FlexSch_Item_Name, R).Value = Row("Item_Name")
                        .Item(FlexSch_Lastupdt_Date, R).Value = Row("SchItem_LastUpdt_Time")
                        .Item(FlexSch_Sch1_Qty, R).Value = Row("SchItem_Sch1_Qty") & "" : .Item(FlexSch_Sch2_Qty, R).Value = Row("SchItem_Sch2_Qty") & ""
                        .Item(FlexSch_Sch3_Qty, R).Value = Row("SchItem_Sch3_Qty") & "" : .Item(FlexSch_Sch4_Qty, R).Value = Row("SchItem_Sch4_Qty") & ""
                        ' The suggestion starts as the quantity sold since the last refill.
                        .Item(FlexSch_Item_SoldQty, R).Value = Row("Sold_Qty") : .Item(FlexSch_Item_SugQty, R).Value = Row("Sold_Qty")
                        .Item(FlexSch_Item_Selling, R).Value = Row("Selling") & "" : .Item(FlexSch_Item_Mrp, R).Value = Row("Mrp") & ""
                        .Item(FlexSch_Item_Stock, R).Value = Row("Cur_Stock") & "" : .Item(FlexSch_Damage_Stock, R).Value = Row("Damage_Stock") & ""
                        .Item(FlexSch_Item_LastTransQty, R).Value = Row("SchItem_LastTrans_Qty") & ""
                        .Item(Flexsch_Item_LastSug_qty, R).Value = Row("SchItem_Last_Suggest_Qty") & ""
                    Next
                End With
            End If
            With Dgv_Item
                ' An upload widens the send column to 6% of the grid; otherwise it drops to its
                ' MinimumWidth, which the width check in Validate_Insert_Schedule_Item_Dtl reads
                ' as "not uploaded".
                .Columns(FlexSch_Item_Qty_send).Width = If(Upload, .Width * 0.06, .Columns(FlexSch_Item_Qty_send).MinimumWidth)
                ' The upper bound is -1 without an upload, so the loop runs only when uploading.
                ' It then copies the suggestion into every line's send quantity, replacing any
                ' earlier entry.
                For R As Integer = 0 To If(Upload, .RowCount - 1, -1)
                    .Item(FlexSch_Item_Qty_send, R).Value = Val(.Item(FlexSch_Item_SugQty, R).Value & "")
                Next
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Item_Schedule", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>Whether the order goes to the distributor by mail (Mast_Email_Dtl of this screen), in Email_Status.</summary>
    Private Sub Check_Email_Settings(ByVal Dist_Code As Long)
        ' A NULL status becomes "" through & "" and Val turns that into 0.
        Email_Status = Val(Con.GetValue_Params("Select Email_Status From Mast_Email_Dtl with (nolock) where Email_Screen_Code = @P0 and Email_Ledger_Code = @P1", ScreenCode, Dist_Code) & "")
    End Sub
#End Region
End Class
