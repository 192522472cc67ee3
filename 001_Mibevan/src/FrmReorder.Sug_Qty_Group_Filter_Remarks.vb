' Supports the reorder grid with three steps: a check that a distributor is chosen and items are
' loaded before group filtering, a pass that hides or zeroes rows by comparing current stock with
' order quantity, and a prompt for per-item remarks. The filter pass reads three radio buttons and
' a checkbox held as form fields, so their state must be set before it runs. The enum lists
' suggested-quantity modes and weekdays shared by the reorder and repack screens.
Imports Mibevan.Cls_Reorder
Imports System.Data.SqlClient
Imports Mibevan.Constants
Imports Mibevan.ClsTransaction

Partial Public Class FrmReorder
    Inherits System.Windows.Forms.Form

    Private Radio_Zero_Stock As New RadioButton
    Private Radio_Ord_Less_Stock As New RadioButton
    Private Radio_Ord_Great_Stock As New RadioButton
    ''' <summary>
    ''' Repack members reuse the reorder values, so Last_Repack_Qty equals 1 and Reschedule_Days
    ''' equals 6. Weekday members start at 100, apart from the quantity modes 1 to 8.
    ''' </summary>
    Public Enum Reorder_Sug_Qty
        'Common Values for Reorder and Repack
        Last_Purchase_Qty = 1
        Sold_Qty_from_last_purchase = 2
        Sales_for_the_period = 3
        Last_N_day_sales = 4

        'Reorder alone
        Reorder_Qty = 5
        Reorder_Days = 6
        Auto_Indent_Outlet = 7
        Auto_Indent_All_Outlets = 8

        'Repack alone
        Last_Repack_Qty = Last_Purchase_Qty
        Sold_Qty_from_last_Repacked = Sold_Qty_from_last_purchase
        Reschedule_Qty = Reorder_Qty
        Reschedule_Days = Reorder_Days

        None = 100
        Sunday = 101
        Monday = 102
        Tuesday = 103
        Wednesday = 104
        Thursday = 105
        Friday = 106
        Saturday = 107
    End Enum
    ''' <summary>
    ''' Counts the rows the filter matched, whether hidden or zeroed; in this file it is only ever
    ''' incremented.
    ''' </summary>
    Private Visible_rows_count As Integer
    Private Chk_QtySet As New CheckBox


    Private FlexRord_Cur_Stock As String

    ''' <summary>
    ''' Returns True only when a nonzero distributor code is entered and the first grid row has a
    ''' nonzero item code. Each failure shows a message, and an exception leaves the Boolean result
    ''' at its default False.
    ''' </summary>
    Private Function Show_Group_Filter() As Boolean
        Try
            'Validate forms for Distributor
            'Dgv row validations
            If Val(Txt_DistCode.Text) = 0 Then
                Bp_Confirm("Please select the Distributor", "Show_Group_Filter", MessageBoxIcon.Information)
                Return False
            End If
            If Val(Dgv_Item.Item(FlexRord_Item_Code, 0).Value) = 0 Then
                Bp_Confirm("Please load the Reorder Items", "Show_Group_Filter", MessageBoxIcon.Information)
                Return False
            End If
            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Show_Group_Filter", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function
    Private Sub Apply_Fitler_Grid()
        Try
            ' Runs only for reorder and repack-scheduler transactions; other types leave the grid
            ' untouched.
            If Prop_Tran_Type = Transaction.Nt_Reorder Or Prop_Tran_Type = Transaction.Nt_Repack_scheduler Then
                For I = 0 To Dgv_Item.Rows.Count - 1
                    With Dgv_Item
                        If Radio_Zero_Stock.Checked Then
                            If Val(Dgv_Item.Item(FlexRord_Cur_Stock, I).Value) <> 0 Then
                                ' With the checkbox set, matched rows stay visible with order
                                ' quantity 0; otherwise they are hidden.
                                If Chk_QtySet.Checked Then
                                    .Item(FlexRord_Ord_Qty, I).Value = 0
                                Else
                                    .Rows(I).Visible = False
                                End If
                                Visible_rows_count += 1
                            Else

                            End If
                        ElseIf Radio_Ord_Less_Stock.Checked Then
                            ' Example: stock 5 and order qty 3 gives 5 > 3, so the row is matched.
                            ' Val turns blank cells into 0.
                            If Val(Dgv_Item.Item(FlexRord_Cur_Stock, I).Value) > Val(.Item(FlexRord_Ord_Qty, I).Value) Then
                                If Chk_QtySet.Checked Then
                                    .Item(FlexRord_Ord_Qty, I).Value = 0
                                Else
                                    .Rows(I).Visible = False
                                End If
                                Visible_rows_count += 1
                            Else

                            End If
                        ElseIf Radio_Ord_Great_Stock.Checked Then
                            ' Matches rows ordering more than is in stock, e.g. stock 2 and order
                            ' qty 6.
                            If Val(Dgv_Item.Item(FlexRord_Cur_Stock, I).Value) < Val(.Item(FlexRord_Ord_Qty, I).Value) Then
                                If Chk_QtySet.Checked Then
                                    .Item(FlexRord_Ord_Qty, I).Value = 0
                                Else
                                    .Rows(I).Visible = False
                                End If
                                Visible_rows_count += 1
                            Else

                            End If
                        End If
                    End With
                Next
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Show_Group_Filter", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub Ask_Remarks()
        Dim Str_remarks As String = ""
        Try
            With Dgv_Item
                Str_remarks = Trim(Bp_UserInput("Enter the remarks for the item: <B><COLOR=RED>" & .Item(FlexRord_Item_Name, .CurrentRow.Index).Value & "</COLOR></B> ", MessageBoxIcon.Information, "", Trim(Dgv_Item.Item(FlexRord_Remarks, .CurrentRow.Index).Value)))
                ' A blank entry keeps the existing remark instead of clearing it.
                If Trim(Str_remarks) <> "" Then
                    .Item(FlexRord_Remarks, .CurrentRow.Index).Value = Str_remarks
                End If
                ' Focus returns to the order quantity cell of the same row once the prompt closes.
                .Focus()
                .CurrentCell = .Item(FlexRord_Ord_Qty, .CurrentRow.Index)
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Ask_Remarks", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    
End Class
