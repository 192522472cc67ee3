' Holds the voucher and lookup-list logic of FrmOutAdjust, keyed throughout by the transaction
' type that the caller sets through Transaction_Type. Set_Voucher_Entry reads the chosen book
' entry's Dr/Cr side and screen code into CmbBookEntry.Tag and seeds the Bp_Voucher grid.
' Set_Voucher_Entry_Line then keeps each line's amount on its allowed side and refreshes the
' totals. Show_Voucher_Ledger reads that same tag to decide which ledgers a line may pick. The
' other methods open pick lists for parties, reprints and pending bills, and feed the chosen row
' back into the grid or the scan box.
Imports Bpartner.ClsTransaction
Imports System.Data.DataView


Partial Public Class FrmOutAdjust
    Inherits System.Windows.Forms.Form

    'form related
    Private Prop_Tran_Type As Transaction
    Private Result As Object 'result from lov grid
    ''' <summary>
    ''' Column keys of the Bp_Voucher grid, passed as the column argument of .Item(name, row) by the
    ''' voucher methods; each must name an existing column before any of those methods runs.
    ''' </summary>
    Private FlexVou_Sno As String
    Private FlexVou_DrCr As String
    Private FlexVou_LedgerCode As String
    Private FlexVou_LedgerName As String
    Private FlexVou_Debit As String
    Private FlexVou_Credit As String

#Region "Multiple ServiceCharge"

    ''' <summary>
    ''' Adds up, per Bp_Out row, a money field from the packed payment string and stores the sum in
    ''' that row's Adjust cell Tag.
    ''' </summary>
    Private Sub Set_Multiple_ServiceChragePayment(ByVal Bp_Out As DataGridView, ByVal Payment_Result As String)
        Try
            Dim Tmp_Split As Array, Tmp_Split_Pay As Array
            With Bp_Out
                For i As Integer = 0 To .RowCount - 1
                    ' Entry i of Split_Paym_Result belongs to grid row i. The entry is split into
                    ' records on "@$^*" and each record into fields on "!#%&", so
                    ' Split_Paym_Result needs at least RowCount entries.
                    Tmp_Split = Split(Split_Paym_Result(i), "@$^*")
                    For j As Integer = 0 To UBound(Tmp_Split)
                        Tmp_Split_Pay = Split(Tmp_Split(j), "!#%&")
                        ' Field 16 is the amount; records where it is zero or blank are skipped. A
                        ' record with fewer than 17 fields throws and lands in the Catch.
                        If Val(Tmp_Split_Pay(16)) = 0 Then Continue For
                        ' The Tag is not reset first, so each call adds on top of what is already
                        ' there. For example, a starting Tag of 0 and records with 100 and 50
                        ' leave 150.
                        .Item("Adjust", i).Tag = Val(.Item("Adjust", i).Tag) + Val(Tmp_Split_Pay(16))
                    Next
                Next
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_Multiple_ServiceChragePayment", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

#Region "Voucher Entry"

    'Set Voucher Addon Grid Drcr Entry
    Private Sub Set_Voucher_Entry()
        ' Each entry reloads the Get_Screen_Code table for the selected book entry and rebuilds
        ' the grid from one fresh line.
        Dim dv_Sc_Code As New DataView
        Try
            Sql = "Select Tran_Ref_Screen_Code, Is_Dr_Cr from Tran_Ref_Master where Tran_Ref_Tran_Id = " & Val(CmbBookEntry.Items(CmbBookEntry.SelectedIndex).itemdata_Id)
            Con.Remove_DataTable("Get_Screen_Code", False)
            Con.Fill_DataSet(Sql, "Get_Screen_Code", False)
            dv_Sc_Code = New DataView(Con_DataSet.Tables("Get_Screen_Code"), "", "", DataViewRowState.CurrentRows)
            ' The tag is packed as "DrCr,ScreenCode", for example "Dr,16". Set_Voucher_Entry and
            ' Show_Voucher_Ledger read it back by splitting on the comma and taking item 0 or item
            ' 1. An empty query result makes dv_Sc_Code(0) throw, so the tag is left unchanged.
            CmbBookEntry.Tag = dv_Sc_Code(0).Item("Is_Dr_Cr") & "" & "," & dv_Sc_Code(0).Item("Tran_Ref_Screen_Code") & ""
            With Bp_Voucher
                ' Dropping to one row and clearing it discards earlier lines. Growing to two then
                ' gives a fresh second row for the opposite side.
                .RowCount = 1
                .Clear_Rows(0, "")
                .RowCount = 2
                .Item(FlexVou_Sno, 0).Value = 1
                .Item(FlexVou_DrCr, 0).Value = CmbBookEntry.Tag.ToString.Split(",").ToArray(0)
                ' Runs the per-line rules on row 0, so its disabled side and the totals are in
                ' place before the user types.
                Set_Voucher_Entry_Line(0)
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Obj_SelectedValueChanged", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub


    ''' <summary>
    ''' Called per edited row. It enforces that a line has an amount only on the side its Dr/Cr
    ''' says, then recomputes both totals over the whole grid.
    ''' </summary>
    Private Sub Set_Voucher_Entry_Line(ByVal RowIndex As Integer)
        Dim Total_Debit As Double = 0
        Dim Total_Credit As Double = 0
        Try
            With Bp_Voucher
                ' The first two lines carry the book entry's fixed pair of sides, so their Dr/Cr
                ' cell is locked. Later lines keep theirs editable.
                If RowIndex = 0 Or RowIndex = 1 Then
                    .Item(FlexVou_DrCr, RowIndex).ReadOnly = True
                    .Item(FlexVou_DrCr, RowIndex).Tag = "DISABLED"
                End If
                ' Both amount cells are reopened first so that a side flipped from Dr to Cr, or
                ' back, does not stay locked on the old side.
                .Item(FlexVou_Debit, RowIndex).Tag = ""
                .Item(FlexVou_Debit, RowIndex).ReadOnly = False
                .Item(FlexVou_Credit, RowIndex).Tag = ""
                .Item(FlexVou_Credit, RowIndex).ReadOnly = False
                If .Item(FlexVou_DrCr, RowIndex).Value = "Cr" Then
                    .Item(FlexVou_Debit, RowIndex).Tag = "DISABLED"
                    .Item(FlexVou_Debit, RowIndex).ReadOnly = True
                    ' An amount typed on the wrong side is moved rather than lost. For example, a
                    ' Cr line with Debit 500 ends as Credit 500 with Debit blank.
                    If Val(.Item(FlexVou_Debit, RowIndex).Value) > 0 Then
                        .Item(FlexVou_Credit, RowIndex).Value = .Item(FlexVou_Debit, RowIndex).Value
                        .Item(FlexVou_Debit, RowIndex).Value = ""
                    End If
                End If
                If .Item(FlexVou_DrCr, RowIndex).Value = "Dr" Then
                    .Item(FlexVou_Credit, RowIndex).Tag = "DISABLED"
                    .Item(FlexVou_Credit, RowIndex).ReadOnly = True
                    If Val(.Item(FlexVou_Credit, RowIndex).Value) > 0 Then
                        .Item(FlexVou_Debit, RowIndex).Value = .Item(FlexVou_Credit, RowIndex).Value
                        .Item(FlexVou_Credit, RowIndex).Value = ""
                    End If
                End If
                Total_Debit = 0 : Total_Credit = 0
                ' The totals are summed from every row, not only RowIndex, so they stay right
                ' after edits or deletions elsewhere. Blank cells count as 0 through Val.
                For i As Integer = 0 To .RowCount - 1
                    Total_Debit += Val(.Item(FlexVou_Debit, i).Value)
                    Total_Credit += Val(.Item(FlexVou_Credit, i).Value)
                Next
                ' The credit total is shown in TxtPending and the debit total in TxtAdjust. For
                ' example, one line with Debit 200 and one with Credit 200 shows 200 in each.
                TxtPending.Text = Format(Val(Total_Credit), Format_AmtWithPaise)
                TxtAdjust.Text = Format(Val(Total_Debit), Format_AmtWithPaise)
                ' Once any amount exists, the book entry type is locked, because the line sides
                ' and ledger filters depend on it; ClearAll frees it for the next entry.
                If (Val(Total_Credit) <> 0 Or Val(Total_Debit) <> 0) Then CmbBookEntry.Enabled = False
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_Voucher_Entry_Line", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

#Region "Show Voucher Remarks"
    ''' <summary>
    ''' Shows the remarks of Bp_Out row RowIndex under the grid. It does nothing when the grid has
    ''' no VoucherRemarks column.
    ''' </summary>
    Private Sub Show_Voucher_Remarks(ByVal RowIndex As Integer)
        Dim _Remarks As String = String.Empty
        Try
            With Bp_Out
                If Not .Columns.Contains("VoucherRemarks") Then Exit Sub
                _Remarks = .Item("VoucherRemarks", RowIndex).Value
                With Lbl_Vouch_Remarks
                    ' The label is cleared first, so a row without remarks does not keep the
                    ' previous row's text.
                    .Text = ""
                    If _Remarks <> "" Then
                        .Text = "Remarks :"
                        .Text += _Remarks
                    End If
                End With
            End With
        Catch ex As Exception
            ShowErrorMsg(Name, "Show_Remarks", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Show Lov Functions"

    ''' <summary>
    ''' Resolves the typed text to a party or ledger code for the current transaction type. It fills
    ''' the screen directly when a code is found, and otherwise opens the Lov_Cust list with the
    ''' text as its search.
    ''' </summary>
    Private Sub Show_Cust_Lov(ByVal Data As String, ByVal _Dist_Code As Integer)
        Dim Dist_Code As Integer
        Dim Dv As New DataView
        Try
            ' For an Integer, Nothing means 0. A passed code of 0 therefore counts as "no code"
            ' and triggers the lookup by text.
            If Not _Dist_Code = Nothing Then Dist_Code = _Dist_Code
            Dv = Lov_Cust.Get_DataView
            If Dist_Code = Nothing Then
                ' The lookup used depends on the mode: customers for the receipt modes,
                ' distributors for distributor and agent payments, and ledgers for the expense,
                ' income and book modes.
                If Prop_Tran_Type = Transaction.Nt_CustomerReceipt Or Prop_Tran_Type = Transaction.Nt_DueReceipt Or Prop_Tran_Type = Transaction.Nt_ChitReceipt Then
                    Dist_Code = Lookup_CustCode(Data, Lov_Cust, Dv, False)
                ElseIf Prop_Tran_Type = Transaction.Nt_DistributorPayment Then
                    Dist_Code = Lookup_DistCode(Data, Lov_Cust, Dv)
                ElseIf Prop_Tran_Type = Transaction.Nt_Agent_Payment Then
                    Dist_Code = Lookup_DistCode(Data, Lov_Cust, Dv)
                ElseIf Prop_Tran_Type = Transaction.Nt_Expenses Or Prop_Tran_Type = Transaction.Nt_Income Or Prop_Tran_Type = Transaction.Nt_ExpenseEntry_out Then
                    Dist_Code = Lookup_LedgerCode(Data, Lov_Cust, Dv)
                ElseIf Prop_Tran_Type = Transaction.Nt_CashBook_Entry Or Prop_Tran_Type = Transaction.Nt_BankBook_Entry Or Prop_Tran_Type = Transaction.Nt_Journal_Entry Then
                    Dist_Code = Lookup_LedgerCode(Data, Lov_Cust, Dv)
                End If
            End If
            ' A non-negative code goes straight to Fill_Cust_Data. Only a negative result from the
            ' lookup reaches the list below.
            If Dist_Code >= 0 Then
                Fill_Cust_Data(0, Dv, Dist_Code)
                Exit Sub
            End If
            Hide_Panel_ForLov()
            With Lov_Cust
                ' The list grid is only loaded when empty, so rows already shown are kept and only
                ' the search text changes.
                If .Mast_Lov.RowCount <= 0 Then .Display()
                .TxtSearch.Text = Data
                .TxtSearch.SelectionStart = Data.Length + 1
                ' Tag -1 on the search box marks that no row has been chosen yet.
                .TxtSearch.Tag = -1
                .Visible = True
                Pan_Lov.Visible = True
                .Focus()
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Show_Cust_Lov", ex, "", MsgBoxStyle.Critical)
        Finally
            Dv = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' The reprint key (F5): the entries saved in this mode, newest first (number, reference, date,
    ''' party or ledger, amount), to print one again with Enter (Lov_Selected); Scrolling tells the
    ''' highlighted one in Rtb_Reprint. A mode that prints nothing lists nothing.
    ''' </summary>
    Private Sub Show_Reprint_Lov()
        Try
            Dim Sql_Reprint As String
            Select Case Prop_Tran_Type
                Case Transaction.Nt_CustomerReceipt
                    ' Each query groups the line rows by voucher number. MAX picks the header
                    ' fields shared by the voucher's rows, and ABS(SUM) turns the signed line
                    ' amounts into one positive total. Style 103 formats the date as dd/mm/yyyy.
                    Sql_Reprint = "Select Out_No, max(Out_Ref_No) as Ref_No, convert(varchar(10), max(Out_Date), 103) as Tran_Date, max(Cust_Name) as Name, abs(sum(Out_Amt)) as Amount from Out_Customer left outer join Mast_Customer on Cust_Code = Out_Cust_Code where Out_Tran_Type = @P0 group by Out_No"
                Case Transaction.Nt_DistributorPayment
                    Sql_Reprint = "Select Out_No, max(Out_Ref_No) as Ref_No, convert(varchar(10), max(Out_Date), 103) as Tran_Date, max(Dist_Name) as Name, abs(sum(Out_Amt)) as Amount from Out_Distributor left outer join Mast_Distributor on Dist_Code = Out_Dist_Code where Out_Tran_Type = @P0 group by Out_No"
                Case Transaction.Nt_DueReceipt
                    Sql_Reprint = "Select Due_No, max(Due_Ref_No) as Ref_No, convert(varchar(10), max(Due_Date), 103) as Tran_Date, max(Cust_Name) as Name, abs(sum(Due_Amt)) as Amount from Due_Customer left outer join Mast_Customer on Cust_Code = Due_Cust_Code where Due_Tran_Type = @P0 group by Due_No"
                Case Transaction.Nt_Expenses, Transaction.Nt_Income
                    Sql_Reprint = "Select Vouch_No, max(Vouch_Ref_No) as Ref_No, convert(varchar(10), max(Vouch_Date), 103) as Tran_Date, max(Ledger_Name) as Name, abs(sum(Vouch_Amt)) as Amount from Tran_Voucher left outer join Mast_Acc_Ledger on Ledger_Code = Vouch_Ledger_Code where Vouch_Tran_Type = @P0 group by Vouch_No"
                Case Transaction.Nt_ChitReceipt
                    ' This query has no @P0, so the chit list is not limited by Prop_Voucher_Code
                    ' and covers every chit number.
                    Sql_Reprint = "Select Chit_No, max(Chit_RefNo) as Ref_No, convert(varchar(10), max(Chit_Date), 103) as Tran_Date, max(Cust_Name) as Name, abs(sum(Chit_Amount)) as Amount from Tran_Chit_Head left outer join Mast_Customer on Cust_Code = Chit_Cust_Code group by Chit_No"
                Case Else
                    Exit Sub
            End Select
            Con.Remove_DataTable("OutAdjust_Reprint_Lov", False)
            ' @P0 is bound to Prop_Voucher_Code, which limits the list to the vouchers of this
            ' mode.
            Con.Fill_DataSet_Params(Sql_Reprint, "OutAdjust_Reprint_Lov", Prop_Voucher_Code)
            Hide_Panel_ForLov()
            With Lov_Reprint
                .DataTableName = "OutAdjust_Reprint_Lov"
                .Sql_DataView = New DataView(Con_DataSet.Tables(.DataTableName))
                ' The width fractions sum to 1.0 (0.1 + 0.15 + 0.2 + 0.35 + 0.2), so the five
                ' columns fill the list.
                .Column_Caption = "No,Ref No,Date,Name,Amount" : .Column_Width = "0.1,0.15,0.2,0.35,0.2"
                .Column_Sort = .Sql_DataView.Table.Columns(0).ColumnName : .Column_Sort_Order = "Desc"
                .Visible = True : Rtb_Reprint.Visible = True : Pan_Lov.Visible = True
                .Display()
                .Focus()
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Show_Reprint_Lov", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Opens a modal ledger list for the current Bp_Voucher line and writes the chosen code and
    ''' name into that line. The allowed ledgers depend on the screen code in CmbBookEntry.Tag, the
    ''' line's Dr/Cr, and whether the line is one of the first two.
    ''' </summary>
    Private Sub Show_Voucher_Ledger(ByVal Cell_Data As String)
        Dim Lov As New Cls_Lov
        Dim Dv As New DataView
        Dim condition As String = ""
        Try
            With Bp_Voucher
                'Acc_Type 1-Assets 2-Liabilities 3-Expense 4-Income
                Sql = "select Ledger_Code, Ledger_Name from Mast_Acc_Ledger where Ledger_Status = 1 and Ledger_Type = 1"
                ' Item 1 of the tag is the screen code from Tran_Ref_Master. Agent payment takes
                ' this same branch whatever its code.
                If Val(CmbBookEntry.Tag.ToString.Split(",").ToArray(1)) = 22 Or Prop_Tran_Type = Transaction.Nt_Agent_Payment Then '-------Distributor Pay
                    If .Item(FlexVou_DrCr, .CurrentRow.Index).Value = "Dr" Then
                        ' The Ledger_Parent patterns match a parent path that contains the segment
                        ' between the dots. "not like" drops ledgers under those parents, and
                        ' "like" inside the OR group keeps only them.
                        Sql += " and Ledger_Parent not like '%.-17.%'"
                        Sql += " and Ledger_Parent not like '%.-18.%'"
                        Sql += " and Ledger_Parent not like '%.-19.%'"
                        Sql += " and Ledger_Parent not like '%.-26.%'"
                    ElseIf .Item(FlexVou_DrCr, .CurrentRow.Index).Value = "Cr" Then
                        Sql += " and Ledger_Parent not like '%.-26.%'"
                    End If
                ElseIf Val(CmbBookEntry.Tag.ToString.Split(",").ToArray(1)) = 21 Then '------Distributor Receipt
                    If .Item(FlexVou_DrCr, .CurrentRow.Index).Value = "Cr" Then
                        Sql += " and Ledger_Parent not like '%.-17.%'"
                        Sql += " and Ledger_Parent not like '%.-18.%'"
                        Sql += " and Ledger_Parent not like '%.-19.%'"
                        Sql += " and Ledger_Parent not like '%.-26.%'"
                    ElseIf .Item(FlexVou_DrCr, .CurrentRow.Index).Value = "Dr" Then
                        Sql += " and Ledger_Parent not like '%.-26.%'"
                    End If
                ElseIf Val(CmbBookEntry.Tag.ToString.Split(",").ToArray(1)) = 16 Then '------Expenses
                    ' Rows 0 and 1 are the fixed pair of lines and get side-specific filters.
                    ' Every later row gets one shared set whatever its side. For example, screen
                    ' 16 on row 0 with Cr allows parents 1, 17, 18, 19, 27 and 28, while row 2
                    ' allows 3, 4, 5, 6, 8, 9, 14 and 30.
                    If Val(.CurrentRow.Index) < 2 Then
                        If .Item(FlexVou_DrCr, .CurrentRow.Index).Value = "Cr" Then
                            Sql += " and ("
                            Sql += " Ledger_Parent like '%.-1.%'"
                            Sql += " or Ledger_Parent like '%.-17.%'"
                            Sql += " or Ledger_Parent like '%.-18.%'"
                            Sql += " or Ledger_Parent like '%.-19.%'"
                            Sql += " or Ledger_Parent like '%.-27.%'"
                            Sql += " or Ledger_Parent like '%.-28.%'"
                            Sql += ")"
                        ElseIf .Item(FlexVou_DrCr, .CurrentRow.Index).Value = "Dr" Then
                            Sql += " and Ledger_Parent like '%.-14.%'"
                        End If
                    Else
                        Sql += " and ("
                        Sql += " Ledger_Parent like '%.-3.%'" '--------Expenses
                        Sql += " or Ledger_Parent like '%.-4.%'"
                        Sql += " or Ledger_Parent like '%.-5.%'"
                        Sql += " or Ledger_Parent like '%.-6.%'"
                        Sql += " or Ledger_Parent like '%.-8.%'"
                        Sql += " or Ledger_Parent like '%.-9.%'"
                        Sql += " or Ledger_Parent like '%.-14.%'" '----------Salary
                        Sql += " or Ledger_Parent like '%.-30.%'"
                        Sql += ")"
                    End If
                ElseIf Val(CmbBookEntry.Tag.ToString.Split(",").ToArray(1)) = 28 Then '------Income
                    If Val(.CurrentRow.Index) < 2 Then
                        If .Item(FlexVou_DrCr, .CurrentRow.Index).Value = "Dr" Then
                            Sql += " and ("
                            Sql += " Ledger_Parent like '%.-1.%'"
                            Sql += " or Ledger_Parent like '%.-17.%'"
                            Sql += " or Ledger_Parent like '%.-18.%'"
                            Sql += " or Ledger_Parent like '%.-19.%'"
                            Sql += " or Ledger_Parent like '%.-27.%'"
                            Sql += " or Ledger_Parent like '%.-28.%'"
                            Sql += ")"
                        ElseIf .Item(FlexVou_DrCr, .CurrentRow.Index).Value = "Cr" Then
                            Sql += " and Ledger_Parent like '%.-14.%'"
                        End If
                    Else
                        Sql += " and ("
                        Sql += " Ledger_Parent like '%.-3.%'" '----------Expenses
                        Sql += " or Ledger_Parent like '%.-4.%'"
                        Sql += " or Ledger_Parent like '%.-5.%'"
                        Sql += " or Ledger_Parent like '%.-6.%'"
                        Sql += " or Ledger_Parent like '%.-8.%'"
                        Sql += " or Ledger_Parent like '%.-9.%'"
                        Sql += " or Ledger_Parent like '%.-14.%'" '-----------Salary
                        Sql += " or Ledger_Parent like '%.-30.%'" '-----------Tea amt
                        Sql += ")"
                    End If
                ElseIf Val(CmbBookEntry.Tag.ToString.Split(",").ToArray(1)) = 15 Then '---Expense Entry
                    If Val(.CurrentRow.Index) < 2 Then
                        If .Item(FlexVou_DrCr, .CurrentRow.Index).Value = "Dr" Then
                            Sql += " and ("
                            Sql += " Ledger_Parent like '%.-1.%'" '----------Stockissuestore
                            Sql += " or Ledger_Parent like '%.-17.%'"
                            Sql += " or Ledger_Parent like '%.-18.%'"
                            Sql += " or Ledger_Parent like '%.-19.%'"
                            Sql += " or Ledger_Parent like '%.-27.%'"
                            Sql += " or Ledger_Parent like '%.-28.%'"
                            Sql += ")"
                        ElseIf .Item(FlexVou_DrCr, .CurrentRow.Index).Value = "Cr" Then
                            Sql += " and Ledger_Parent like '%.-15.%'"
                        End If
                    Else
                        Sql += " and ("
                        Sql += " Ledger_Parent like '%.-3.%'" '----------Expenses
                        Sql += " or Ledger_Parent like '%.-4.%'"
                        Sql += " or Ledger_Parent like '%.-5.%'"
                        Sql += " or Ledger_Parent like '%.-6.%'"
                        Sql += " or Ledger_Parent like '%.-8.%'"
                        Sql += " or Ledger_Parent like '%.-9.%'"
                        Sql += " or Ledger_Parent like '%.-15.%'" '-----------Cash in hand
                        Sql += " or Ledger_Parent like '%.-30.%'" '-----------Tea amt
                        Sql += ")"
                    End If
                ElseIf Val(CmbBookEntry.Tag.ToString.Split(",").ToArray(1)) = 27 Or Val(CmbBookEntry.Tag.ToString.Split(",").ToArray(1)) = 133 Then '----Incharge
                    If Val(.CurrentRow.Index) < 2 Then
                        If .Item(FlexVou_DrCr, .CurrentRow.Index).Value = "Cr" Then
                            Sql += " and ("
                            Sql += " Ledger_Parent like '%.-1.%'" '----------Stockissuestore
                            Sql += " or Ledger_Parent like '%.-17.%'"
                            Sql += " or Ledger_Parent like '%.-18.%'"
                            Sql += " or Ledger_Parent like '%.-19.%'"
                            Sql += " or Ledger_Parent like '%.-27.%'"
                            Sql += " or Ledger_Parent like '%.-28.%'"
                            Sql += ")"
                        ElseIf .Item(FlexVou_DrCr, .CurrentRow.Index).Value = "Dr" Then
                            Sql += " and Ledger_Parent like '%.-15.%'"
                        End If
                    Else
                        Sql += " and ("
                        Sql += " Ledger_Parent like '%.-3.%'" '----------Expenses
                        Sql += " or Ledger_Parent like '%.-4.%'"
                        Sql += " or Ledger_Parent like '%.-5.%'"
                        Sql += " or Ledger_Parent like '%.-6.%'"
                        Sql += " or Ledger_Parent like '%.-8.%'"
                        Sql += " or Ledger_Parent like '%.-9.%'"
                        Sql += " or Ledger_Parent like '%.-15.%'" '-----------Cash in hand
                        Sql += " or Ledger_Parent like '%.-30.%'" '-----------Tea amt
                        Sql += ")"
                    End If
                ElseIf Val(CmbBookEntry.Tag.ToString.Split(",").ToArray(1)) = 43 Then
                ElseIf Val(CmbBookEntry.Tag.ToString.Split(",").ToArray(1)) = 61 Then '--Customer Mobile Recharge
                    Sql += " and ("
                    Sql += " Ledger_Parent like '%.-17.%'"
                    Sql += " or Ledger_Parent like '%.-18.%'"
                    Sql += " or Ledger_Parent like '%.-19.%'"
                    Sql += " or Ledger_Parent like '%.-26.%'"
                    Sql += ")"
                End If
            End With
            condition = ""
            ' condition is built here but the query below is filled from Sql alone. The typed text
            ' reaches the list only as Search_Text.
            If Cell_Data <> "" Then condition = "Ledger_Name like '" & Cell_Data & "%'"
            Con.Remove_DataTable("Voucher_Entry_Ledger_Lov", False)
            Con.Fill_DataSet(Sql, "Voucher_Entry_Ledger_Lov", False)
            Dv = New DataView(Con_DataSet.Tables("Voucher_Entry_Ledger_Lov"), "", "", DataViewRowState.CurrentRows)
            With Lov
                .Visible = False
                .Sql_Query = ""
                .Sql_DataView = Dv
                .Column_Caption = ",Name"
                ' A width of 0 hides the code column while keeping it in the row, so it can still
                ' be read from the result.
                .Column_Width = "0,1"
                .Column_Sort = "Ledger_Name"
                .Column_Sort_Order = ""
                .DataTableName = "Voucher_Entry_Ledger_Lov"
                .Title = "Select Ledger"
                .Skip_Selection = True
                .Display_SearchFilter = True
                .Allow_AlternateColour = False
                ' The dialog is placed over Pan_Lov. Me.Height - Me.ClientSize.Height adds the
                ' window's title and border height, because Pan_Lov.Top is in client coordinates.
                .Top = Pan_Lov.Top + (Me.Height - Me.ClientSize.Height) + 10
                .Left = Pan_Lov.Left + 3
                .Width = Pan_Lov.Width
                .Height = Pan_Lov.Height
                .Search_Text = Cell_Data
                .ShowDialog(Me)
                Dim DT_Row As DataGridViewRow = CType(.Result, DataGridViewRow)
                ' A cancelled list returns Nothing, and the line is left untouched.
                If DT_Row IsNot Nothing Then
                    With Bp_Voucher
                        .Item(FlexVou_LedgerCode, .CurrentRow.Index).Value = DT_Row.Cells("Ledger_Code").Value & ""
                        .Item(FlexVou_LedgerName, .CurrentRow.Index).Value = DT_Row.Cells("Ledger_Name").Value & ""
                    End With
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Show_Voucher_Ledger", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the bills returned by Get_Pending_Bills and loads the chosen one as if its number had
    ''' been scanned.
    ''' </summary>
    Private Sub Show_Pending_Suspense()
        Dim SSQL1 As String = ""
        Dim Lov As New Cls_Lov
        Try
            SSQL1 = Get_Pending_Bills()
            With Lov
                .Visible = False
                .Sql_Query = SSQL1
                .Column_Caption = ",Name,Mobile,,Bill No,Amount,Ctr,Date,Time"
                .Column_Width = "0,0.4,0.1,0,0.1,0.1,0.1,0.1,0.1"
                .Column_Sort = "Bill_Ref_No"
                .Column_Sort_Order = ""
                .DataTableName = "Pending_Suspense_LOV"
                .Title = "Select Bill"
                .Skip_Selection = True
                .Display_SearchFilter = True
                .Allow_AlternateColour = True
                .Top = Pan_Lov.Top + (Me.Height - Me.ClientSize.Height) + 10
                .Left = Pan_Lov.Left + 3
                .Width = Pan_Lov.Width
                .Height = Pan_Lov.Height
                .ShowDialog(Me)
                Dim DT_Row As DataGridViewRow = CType(.Result, DataGridViewRow)
                If DT_Row IsNot Nothing Then
                    TxtScan.Text = DT_Row.Cells("Bill_No").Value & ""
                    ' Passing a synthetic Enter through TextBox_KeyDown sends the bill number down
                    ' the same path as a real scan, so no separate loading code is needed.
                    TextBox_KeyDown(TxtScan, New KeyEventArgs(Keys.Enter))
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Show_Pending_Suspense", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub


#End Region


#Region "Properties set by the caller"
    ''' <summary>
    ''' FrmMain sets these on a new instance before it shows the form (Call_Menu).
    ''' </summary>
    Public Property Transaction_Type As ClsTransaction.Transaction
        Get
            ' Prop_Tran_Type is what the lookup, reprint and ledger-filter methods branch on, so
            ' it must be set before the form is shown.
            Return Prop_Tran_Type
        End Get
        Set(ByVal value As ClsTransaction.Transaction)
            Prop_Tran_Type = value
        End Set
    End Property
    Public Property Transaction_Voucher_Tran_No As Long
    Public Property Transaction_Voucher_Book_Type As Long
    Public Property Transaction_Voucher_No As Long
#End Region
#Region "Declarations"
    ''' <summary>
    ''' The screen's book type, date and company / location, as the other transaction screens hold them.
    ''' </summary>
    Dim Prop_BookTypeCode As Integer = 1
    ''' <summary>
    ''' Field initialisers run when the form object is built, so the date and the company and
    ''' location codes are those current at construction, not when the form is shown.
    ''' </summary>
    Dim Prop_SystemDate As Date = GetSqlDate()
    Dim Prop_Multiple_Company_Code As Integer = Multiple_Company_Code
    Dim Prop_Multiple_Location_Code As Integer = Multiple_Location_Code
    Dim Prop_FromPOS As Boolean
#End Region
#Region "Declarations of the screen"
    ''' <summary>
    ''' "" for a new entry, else the edit mode; the screen code of the function keys.
    ''' </summary>
    Dim ActionType As String = ""
    ''' <summary>
    ''' The screen code used by the function keys, held beside ActionType.
    ''' </summary>
    Dim ScreenCode As Integer
#End Region
End Class
