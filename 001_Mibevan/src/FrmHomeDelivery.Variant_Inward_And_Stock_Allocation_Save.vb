' Validates and saves two grid-based entry modes of the home delivery form: a variant inward entry
' and a stock allocation across the checked branches. Variant inward checks prices, attribute
' picks and per-size rows in Dgv_Deliv, then packs them into one delimited string in
' Prop_Variant_Result without writing to the database. Stock allocation checks that per-branch
' quantities fit each row's available quantity. It then writes, inside one transaction on Con, a
' stock allocation header and a picklist header for each branch plus their detail rows, advancing
' reference and sequence numbers per branch. Picklists print only after the commit, so a print
' failure never undoes saved data.
Imports Bp_Panel
Imports System.Data.OleDb
Imports System.Threading
Imports RawPrint
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports C1.Win.C1Report
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.ComponentModel
Imports ZendeNo
Imports Newtonsoft.Json
Imports System.Net.Mail

Partial Public Class FrmHomeDelivery
    Inherits Form

    '------------------------------Property Procedure-----------------------------------


    Private Function Validate_Variant_Inward() As Boolean
        ' Checks header fields first and then each grid row, stopping at the first failure: it
        ' shows a message, moves focus to the offending control or cell and returns False. Price
        ' checks run in this order: empty MRP, empty selling, selling above MRP, selling below
        ' Txt_Net. For example, MRP 500, selling 450 and net 400 passes, while a selling price of
        ' 380 is rejected as below net cost.
        Dim Cnt As Integer, RowIndex As Integer
        Dim Total_Qty As Integer
        Dim dv As New DataView
        Try

            If Val(Txt_Mrp.Text) = 0 Then
                Bp_Confirm("<B>MRP cannot be empty</B>", "Empty", MessageBoxIcon.Information)
                Txt_Mrp.Focus()
                Return False
            End If

            If Val(Txt_Selling.Text) = 0 Then
                Bp_Confirm("<B>Selling cannot be empty</B>", "Empty", MessageBoxIcon.Information)
                Txt_Selling.Focus()
                Return False
            End If

            If Val(Txt_Selling.Text) > Val(Txt_Mrp.Text) Then
                Bp_Confirm("<B>Selling cannot be greater than MRP</B>", "Greater than", MessageBoxIcon.Information)
                Txt_Selling.Focus()
                Return False
            End If

            If Val(Txt_Selling.Text) < Val(Txt_Net.Text) Then
                Bp_Confirm("<B>Selling cannot be less than Net Cost</B>", "Less than", MessageBoxIcon.Information)
                Txt_Selling.Focus()
                Return False
            End If

            ' Attribute boxes are required only when editable. A picked attribute is recognised by
            ' a non-zero Tag, so typed text without a selection still fails. Design is the
            ' exception and is checked by its text.
            If Txt_Var_Brand.ReadOnly = False And Val(Txt_Var_Brand.Tag) = 0 Then
                Bp_Confirm("<B>Brand cannot be empty</B>", "Empty", MessageBoxIcon.Information)
                Txt_Var_Brand.Focus()
                Return False
            End If

            If Txt_Var_Style.ReadOnly = False And Val(Txt_Var_Style.Tag) = 0 Then
                Bp_Confirm("<B>Style cannot be empty</B>", "Empty", MessageBoxIcon.Information)
                Txt_Var_Style.Focus()
                Return False
            End If

            If Txt_Var_Colour.ReadOnly = False And Val(Txt_Var_Colour.Tag) = 0 Then
                Bp_Confirm("<B>Colour cannot be empty</B>", "Empty", MessageBoxIcon.Information)
                Txt_Var_Colour.Focus()
                Return False
            End If

            If Txt_Var_Gender.ReadOnly = False And Val(Txt_Var_Gender.Tag) = 0 Then
                Bp_Confirm("<B>Gender cannot be empty</B>", "Empty", MessageBoxIcon.Information)
                Txt_Var_Gender.Focus()
                Return False
            End If

            If Txt_Var_Material.ReadOnly = False And Val(Txt_Var_Material.Tag) = 0 Then
                Bp_Confirm("<B>Material cannot be empty</B>", "Empty", MessageBoxIcon.Information)
                Txt_Var_Material.Focus()
                Return False
            End If

            If Txt_Var_Design.ReadOnly = False And Trim(Txt_Var_Design.Text) = "" Then
                Bp_Confirm("<B>Design cannot be empty</B>", "Empty", MessageBoxIcon.Information)
                Txt_Var_Design.Focus()
                Return False
            End If

            If Txt_Var_FromSize.ReadOnly = False And Val(Txt_Var_FromSize.Tag) = 0 Then
                Bp_Confirm("<B>MFrom Size cannot be empty</B>", "Empty", MessageBoxIcon.Information)
                Txt_Var_FromSize.Focus()
                Return False
            End If

            If Txt_Var_ToSize.ReadOnly = False And Val(Txt_Var_ToSize.Tag) = 0 Then
                Bp_Confirm("<B>To Size cannot be empty</B>", "Empty", MessageBoxIcon.Information)
                Txt_Var_ToSize.Focus()
                Return False
            End If

            ' Each row gets the same price rules as the header, with the header's Txt_Net as the
            ' floor for every row's selling price.
            With Dgv_Deliv

                Total_Qty = 0

                For RowIndex = 0 To .RowCount - 1
                    If Val(.Item(FlexVi_Qty, RowIndex).Value) = 0 Then
                        Bp_Confirm("<B>Quantity cannot be empty</B>", "Empty", MessageBoxIcon.Information)
                        .CurrentCell = .Item(FlexVi_Qty, RowIndex)
                        .Focus()
                        Return False
                    End If

                    If Val(.Item(FlexVi_Selling, RowIndex).Value) = 0 Then
                        Bp_Confirm("<B>Selling cannot be empty</B>", "Empty", MessageBoxIcon.Information)
                        .CurrentCell = .Item(FlexVi_Selling, RowIndex)
                        .Focus()
                        Return False
                    End If

                    If Val(.Item(FlexVi_Mrp, RowIndex).Value) = 0 Then
                        Bp_Confirm("<B>MRP cannot be empty</B>", "Empty", MessageBoxIcon.Information)
                        .CurrentCell = .Item(FlexVi_Mrp, RowIndex)
                        .Focus()
                        Return False
                    End If

                    If Val(.Item(FlexVi_Selling, RowIndex).Value) > Val(.Item(FlexVi_Mrp, RowIndex).Value) Then
                        Bp_Confirm("<B>Selling cannot be greater than MRP</B>", "Greater than", MessageBoxIcon.Information)
                        .CurrentCell = .Item(FlexVi_Selling, RowIndex)
                        .Focus()
                        Return False
                    End If

                    If Val(.Item(FlexVi_Selling, RowIndex).Value) < Val(Txt_Net.Text) Then
                        Bp_Confirm("<B>Selling cannot be less than Net Cost</B>", "Less than", MessageBoxIcon.Information)
                        .CurrentCell = .Item(FlexVi_Selling, RowIndex)
                        .Focus()
                        Return False
                    End If

                    Total_Qty = Total_Qty + Val(.Item(FlexVi_Qty, RowIndex).Value)
                Next

                ' Row quantities must add up exactly to the billed quantity in Txt_Qty. For
                ' example, rows of 2 and 3 against a billed 6 are rejected as a mismatch, and the
                ' first row's quantity cell is selected.
                If Val(Total_Qty) <> Val(Txt_Qty.Text) Then
                    Bp_Confirm("Billed Qty <B>" & Val(Txt_Qty.Text) & "</B> not matched with entered Qty <B>" & Val(Total_Qty) & "</B>", "Mismatch", MessageBoxIcon.Information)
                    .CurrentCell = .Item(FlexVi_Qty, 0)
                    Return False
                End If

            End With

            Return True

        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Validate_Batch_Status", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Ends any pending grid edit so typed cell values are counted, then validates, then builds
    ''' Prop_Variant_Result. If validation fails, the property is left as it was.
    ''' </summary>
    Private Function UpdateData_Variant_Inward() As Boolean
        Dim RowIndex As Integer
        Dim Row As String = "", Col As String = ""
        Try
            GridCheckandEndEdit(Dgv_Deliv)

            If Not Validate_Variant_Inward() Then
                Return False
            End If

            ' The header part is MRP, then the brand, style, colour, gender and material tags,
            ' then the trimmed design, joined by columnSplitter. Tags are sent as numbers, so an
            ' unselected attribute becomes 0.
            Prop_Variant_Result = Val(Txt_Mrp.Text & "")

            Prop_Variant_Result = Prop_Variant_Result & columnSplitter & CDbl(Val(Txt_Var_Brand.Tag & ""))
            Prop_Variant_Result = Prop_Variant_Result & columnSplitter & CDbl(Val(Txt_Var_Style.Tag & ""))
            Prop_Variant_Result = Prop_Variant_Result & columnSplitter & CDbl(Val(Txt_Var_Colour.Tag & ""))
            Prop_Variant_Result = Prop_Variant_Result & columnSplitter & CDbl(Val(Txt_Var_Gender.Tag & ""))
            Prop_Variant_Result = Prop_Variant_Result & columnSplitter & CDbl(Val(Txt_Var_Material.Tag & ""))
            Prop_Variant_Result = Prop_Variant_Result & columnSplitter & Trim(Txt_Var_Design.Text & "")

            With Dgv_Deliv

                ' Each grid row becomes size code, quantity, selling and MRP joined by
                ' Sub_columnSplitter, and rows are joined by rowSplitter with no leading
                ' separator. For example, rows (size 5, qty 2, 450, 500) and (size 6, qty 3, 450,
                ' 500) give the header, a columnSplitter, then 5,2,450,500, a rowSplitter, then
                ' 6,3,450,500, with Sub_columnSplitter between the values.
                Row = ""
                For RowIndex = 0 To .RowCount - 1
                    Col = ""
                    Col = Col & Val(.Item(FlexVi_Size_Code, RowIndex).Value)
                    Col = Col & Sub_columnSplitter & Val(.Item(FlexVi_Qty, RowIndex).Value)
                    Col = Col & Sub_columnSplitter & Val(.Item(FlexVi_Selling, RowIndex).Value)
                    Col = Col & Sub_columnSplitter & Val(.Item(FlexVi_Mrp, RowIndex).Value)

                    If Row <> "" Then Row = Row & rowSplitter
                    Row = Row & Col
                Next


                Prop_Variant_Result = Prop_Variant_Result & columnSplitter & Row


            End With

            Return True

        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "UpdateData_Variant_Inward", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Branch quantities sit in Branch_Count consecutive columns starting at FlexSa_columns, one
    ''' per checked item in Clb_Branch, so the grid must match the current selection. For each row
    ''' their sum may not exceed FlexSa_Qty. For example, available 10 with allocations 4 and 7 sums
    ''' to 11 and is rejected, while 4 and 6 passes. Allocating less than available, including
    ''' nothing, is allowed.
    ''' </summary>
    Private Function Validate_Stock_Allocation() As Boolean

        Dim Cnt As Integer
        Dim dv As New DataView
        Dim Branch_Count As Integer = Clb_Branch.CheckedItems.Count()

        Try
            With Dgv_Deliv
                Dim Total_Qty As Integer
                For Cnt1 = 0 To .RowCount - 1
                    Total_Qty = 0
                    For Cnt = FlexSa_columns To FlexSa_columns + Branch_Count - 1
                        Total_Qty = Val(Total_Qty) + Val(.Item(Cnt, Cnt1).Value)
                    Next
                    If Val(Total_Qty) > Val(.Item(FlexSa_Qty, Cnt1).Value) Then
                        Bp_Confirm("Allocation quantity <B>" & Val(Total_Qty) & "</B> cannot be greater than available quantity <B>" & Val(.Item(FlexSa_Qty, Cnt1).Value) & "</B>", "Mismatch", MessageBoxIcon.Information)
                        .CurrentCell = .Item(FlexSa_columns, Cnt1)
                        .Focus()
                        Return False

                    End If
                Next

            End With

            Return True
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Validate_Stock_Allocation", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves one stock allocation and one picklist per checked branch in a single transaction, so
    ''' any failed insert rolls back every branch. Numbers are fetched once and then incremented per
    ''' branch column. With three branches and starting codes 100 and 200, allocations get 100, 101
    ''' and 102, picklists get 200, 201 and 202, and Picklist_RefNo becomes "200,201,202", which
    ''' drives printing afterwards.
    ''' </summary>
    Private Function UpdateData_Stock_Allocation() As Boolean

        Dim cnt As Integer, Col_ind As Integer
        Dim StockAlloc_Code As Long
        Dim StockAlloc_RefCode As Long

        Dim Branch_Code As Long

        Dim Picklist_Code As Long
        Dim Picklist_SeqNo As Long
        Dim Picklist_RefNo As String = ""

        Dim StockAlloc_SeqNo As Long
        Dim Success As String

        Dim Branch_Count As Integer = Clb_Branch.CheckedItems.Count()

        Try
            If Validate_Stock_Allocation() = False Then Return False
            Con.Open()
            Con.BeginTransaction()
            StockAlloc_Code = Get_RefNum("Stock Allocation", True)
            Picklist_Code = Get_RefNum("Picklist", True)

            StockAlloc_SeqNo = GetSeqNo(Con, "Tran_Stock_Allocation_Head", "", "StkAlo_Comp", "", "", "StkAlo_Ref_No", "StkAlo_Date", _
           Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Till_Name, Prop_SystemDate, "", "", "")

            ' A zero sequence number means numbering is not set up for the voucher, and throwing
            ' here rolls back before any insert. Picklist numbering uses voucher code 59 in both
            ' GetSeqNo and SetSeqNo, so the two calls must stay in step.
            If StockAlloc_SeqNo = 0 Then Throw New Exception("No Master settings for this Transaction")

            Picklist_SeqNo = GetSeqNo(Con, "Tran_PickList_Head", "", "", "", "", "PL_Ref_No", "PL_Date", _
            59, Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Till_Name, Prop_SystemDate, "", "", "")

            If Picklist_SeqNo = 0 Then Throw New Exception("No Master settings for PickList Transaction")

            Picklist_RefNo = Picklist_Code

            With Dgv_Deliv
                For Col_ind = FlexSa_columns To FlexSa_columns + Branch_Count - 1

                    If Col_ind <> FlexSa_columns Then
                        StockAlloc_Code = StockAlloc_Code + 1
                        Picklist_Code = Picklist_Code + 1
                        StockAlloc_SeqNo = StockAlloc_SeqNo + 1
                        Picklist_SeqNo = Picklist_SeqNo + 1
                        Picklist_RefNo = Picklist_RefNo & "," & Picklist_Code
                    End If


                    ' The branch code comes from the column name with its branch_ prefix removed
                    ' case-insensitively, so "Branch_12" gives 12. A name that does not reduce to
                    ' a number fails conversion and rolls back.
                    Branch_Code = Replace(.Columns(Col_ind).Name.ToLower, ("Branch_").ToLower, "")

                    Success = Insert_Stock_Allocation_Head(StockAlloc_Tran, StockAlloc_Code, StockAlloc_SeqNo, Branch_Code, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)
                    ' Insert helpers return an empty string on success and an error message
                    ' otherwise. The failing cell is selected before the message is rethrown, so
                    ' the user sees which branch or row failed.
                    If Success <> String.Empty Then
                        .CurrentCell = .Item(Col_ind, 0)
                        Throw New Exception(Success)
                    Else
                        Success = Insert_Picklist_Head(Pick_Tran, Picklist_Code, Picklist_SeqNo, Branch_Code)
                        If Success <> String.Empty Then
                            .CurrentCell = .Item(Col_ind, 0)
                            Throw New Exception(Success)
                        End If
                    End If

                    For i = 0 To .RowCount - 1
                        ' The detail insert receives both the branch column and the column exactly
                        ' Branch_Count positions to its right. Every grid row gets a detail for
                        ' every branch, including rows with no quantity for that branch.
                        Success = Insert_Stock_Allocation_Dtl(StockAlloc_Tran, i, Col_ind, Col_ind + Branch_Count, StockAlloc_Code, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)
                        If Success <> String.Empty Then
                            .CurrentCell = .Item(Col_ind, i)
                            Throw New Exception(Success)
                        Else
                            Success = Insert_Picklist_Dtl(Pick_Tran, Picklist_Code, i, Col_ind)
                            If Success <> String.Empty Then
                                .CurrentCell = .Item(Col_ind, i)
                                Throw New Exception(Success)
                            End If
                        End If
                    Next
                Next
            End With


            ' Stored reference and sequence numbers advance only when ActionType is empty, and
            ' only to the last values used in the loop. SetSeqNo runs on Con before the commit.
            If ActionType = "" Then
                Set_RefNum("Stock Allocation", StockAlloc_Code)
                Set_RefNum("Picklist", Picklist_Code)

                StockAlloc_SeqNo = SetSeqNo(Con, Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, StockAlloc_SeqNo, Prop_SystemDate, Till_Name, "")
                If StockAlloc_SeqNo = 0 Then Throw New Exception("No Master settings for this Transaction")

                Picklist_SeqNo = SetSeqNo(Con, 59, Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Picklist_SeqNo, Prop_SystemDate, Till_Name, "")
                If Picklist_SeqNo = 0 Then Throw New Exception("No Master settings for picklist Transaction")

            End If

            Con.CommitTransaction()
        Catch ex As Exception

            ' Rolls back all branch inserts and closes the connection. Timeout and lock errors are
            ' replaced with a busy message, and other errors are shown as they are.
            Con.RollBack()
            Con.Close()
            If (InStr(ex.Message.ToUpper, "Timeout Expired".ToUpper) <> 0) Or (InStr(ex.Message.ToUpper, "Lock request time out".ToUpper) <> 0) Then
                Call ShowErrorMsg(Me.Name, "UpdateData_Stock_Allocation", New Exception("System resource is busy - Please try again later." & vbCrLf & _
                 "Transaction locked by another user. Press enter to continue ..."), "", MsgBoxStyle.Critical)
            Else
                Call ShowErrorMsg(Me.Name, "UpdateData_Stock_Allocation", ex, "", MsgBoxStyle.Critical)
            End If
            Return False
        End Try

        ' Runs after the commit, so errors here are reported but the function still returns True,
        ' because the allocation is already saved.
        Try

            Show_RefNo("Stock Allocated Successfully", "")
            Dim Res As MsgBoxResult = MsgBoxResult.Yes

            ' With an empty ActionType, picklists print without asking; otherwise the user is
            ' asked once for all of them.
            If ActionType <> "" Then
                Res = Bp_Confirm("Do you want to print picklist ?", "Print", MessageBoxIcon.Question, 2, ("Yes"), ("No"))
            End If

            If Res = MsgBoxResult.Yes Then

                ' Prints one picklist per code in Picklist_RefNo, in branch column order.
                For i = 0 To Split(Picklist_RefNo, ",").ToArray.Count - 1
                    Call PrintPickList(Split(Picklist_RefNo, ",").ToArray()(i), False, False)
                Next
            End If

        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "After_UpdateData_Stock_Allocation", ex, "", MsgBoxStyle.Critical)
            Return True
        End Try
        Return True
    End Function


    ''' <summary>
    ''' Fills the shared allocation object for one branch and inserts its header on Con, with
    ''' RefCode receiving the sequence number. The header's picklist number is set to 0 and its flow
    ''' code comes from the selected CmbType value. The returned string is empty on success, as the
    ''' caller expects.
    ''' </summary>
    Private Function Insert_Stock_Allocation_Head(ByVal StockAlloc_Tran As Cls_Tran_Stock_Allocation, ByVal Code As Long, ByVal RefCode As Long, ByVal Branch_Code As Long, ByVal Comp_Code As Integer, ByVal Loca_Code As Integer) As String
        With StockAlloc_Tran

            .Stockaloc_Head_No = Code
            .Stockaloc_Head_RefNo = RefCode
            .Stockaloc_Head_Date = Prop_SystemDate
            .Stockaloc_Head_Branch_Code = Val(Branch_Code)
            .Stockaloc_Head_Pick_No = Val(0)
            .Stockaloc_Head_Flow_Code = Val(CmbType.SelectedValue)
            .Stockaloc_Head_Comp_Code = Val(Comp_Code)
            .Stockaloc_Head_Loca_Code = Val(Loca_Code)
            .Stockaloc_Head_User_ID = Login_Id
            .Stockaloc_Head_Ctr_Code = Till_Name

            Return .Insert_Stock_Allocation_Header(Con)
        End With
    End Function

End Class
