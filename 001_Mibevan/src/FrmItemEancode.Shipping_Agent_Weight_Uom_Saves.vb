' Saves data from the item form: a batch detail record priced from the selling and cost boxes,
' customer shipping addresses written as SQL through Con, and grids flattened into delimited text
' in Prop_Shiping_Code. The agent, metal weight and UOM pricing routines each clear and rebuild
' Prop_Shiping_Code. On an exception they put a prefixed error text there and return False, so
' callers must check the return before parsing it. Con and the form-level Sql field are shared by
' every database step here. Other failures appear through Bp_Confirm or ShowErrorMsg.
Imports System.Math
Imports ZendeNo
Imports Excel = Microsoft.Office.Interop.Excel
Partial Public Class FrmItemEancode
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the passed batch transaction from the form's text boxes as one inventory line with
    ''' serial 1, then returns whatever text Insert_Batch_Detail gives back.
    ''' </summary>
    Private Function Insert_Batch_Dtl(ByVal Batch_Tran As Cls_Tran_Batch) As String

        Dim Item_Cost, Item_Lp, Item_Mrp, Item_Selling, Sal_Taxable, Sal_Tax_Amt, Sal_Tax_Perc As Double
        Insert_Batch_Dtl = String.Empty


        With Batch_Tran
            Item_Cost = 0
            Item_Lp = 0

            Item_Mrp = Val(Txt_Selling.Text)
            Item_Selling = Item_Mrp
            Sal_Tax_Perc = 0.0

            ' Backs tax out of a tax-inclusive price. At 18 percent, 118 gives 118/118*18 = 18 tax
            ' and 100 taxable. With the rate fixed at 0 here, the tax is 0 and the taxable value
            ' equals the selling price.
            Sal_Tax_Amt = Math.Round(Item_Selling / (100 + Sal_Tax_Perc) * Sal_Tax_Perc, 2)
            Sal_Taxable = Item_Selling - Sal_Tax_Amt
            Sal_Taxable = Math.Round(Sal_Taxable, 2)

            .Batch_Dtl_Tran_Type = Mod_WebService.Get_voucher_code(ClsTransaction.Transaction.Inventory, 1)

            .Batch_Dtl_Tran_Dt = GetSqlDate()
            .Batch_Dtl_Tran_No = 0
            .Batch_Dtl_Tran_RefNo = 0
            .Batch_Dtl_Tran_Sno = 1
            .Batch_Dtl_Item_Code = TxtItemCode.Text
            .Batch_Dtl_Recd_Qty = Item_Cost
            .Batch_Dtl_Batch_Code = Val(BatchSum_Code)
            .Batch_Dtl_StockPlusMinus = 1
            .Batch_Dtl_Code = Val(Batch_Dtl_Code)
            .Batch_Dtl_Cur_Stock = Item_Cost
            ' Profit is the margin on the selling price: selling 120 and cost 100 give
            ' (20*100)/120 = 16.67.
            .Batch_Dtl_Profit = Math.Round(((Val(Txt_Selling.Text) - Val(Txt_Cost.Text)) * 100) / Val(Txt_Selling.Text), 2)
            .Batch_Dtl_Pur_Cost = Val(Txt_Cost.Text)
            .Batch_Dtl_Pur_Tax_Amt = 0.0
            ' Item_Lp is set to 0 above, so this division is skipped and the purchase tax stays 0.
            If Item_Lp <> 0 Then

                .Batch_Dtl_Pur_Tax_Amt = .Batch_Dtl_Pur_Tax_Amt / Item_Lp

            End If
            .Batch_Dtl_Pur_Taxable = Val(Txt_Cost.Text)
            .Batch_Dtl_Free_Qty = 0
            ' ROI is the markup on cost, unlike the profit above: selling 120 and cost 100 give
            ' (20*100)/100 = 20.
            .Batch_Dtl_ROI = Math.Round(((Val(Txt_Selling.Text) - Val(Txt_Cost.Text)) * 100) / Val(Txt_Cost.Text), 2)
            .Batch_Dtl_Sal_Tax_Amt = Sal_Tax_Amt
            .Batch_Dtl_Sal_Taxable = Sal_Taxable

            Insert_Batch_Dtl = .Insert_Batch_Detail(Con, True)

        End With

    End Function

    ''' <summary>
    ''' Runs the checks in order. The first failure shows a message, focuses the empty box when
    ''' there is one, and returns False before any SQL is built. Otherwise it inserts or updates one
    ''' row of Mast_Cust_ShipAdr for Prop_Product_Code.
    ''' </summary>
    Private Function UpdateData_Shipping_Address() As Boolean
        Try
            If Prop_Product_Code = 0 Then
                Bp_Confirm("Customer cannot be empty", "Empty", MessageBoxIcon.Error)
                Return False
            End If

            If Txt_Ship_Name.Text = "" Then
                Bp_Confirm("Contact Name cannot be empty", "Empty", MessageBoxIcon.Error)
                Txt_Ship_Name.Focus()
                Return False
            End If
            If Txt_Ship_Mobile.Text = "" Then
                Bp_Confirm("Mobile cannot be empty", "Empty", MessageBoxIcon.Error)
                Txt_Ship_Mobile.Focus()
                Return False
            End If

            If Txt_Ship_Adr1.Text = "" Then
                Bp_Confirm("Address 1 cannot be empty", "Empty", MessageBoxIcon.Error)
                Txt_Ship_Adr1.Focus()
                Return False
            End If

            ' An empty code marks a new address. The server's current date and time, as text,
            ' becomes its code, put in the label once the insert succeeds.
            Dim New_Ship_Code As String = ""
            If Trim(Lbl_Ship_Code.Text) = "" Then
                New_Ship_Code = Con.GetValue("Select getdate()")
                ' Each text value has its single quotes doubled before it is placed inside quotes
                ' in the statement. The last two values write 0 as the app code and 1 as the
                ' status.
                Sql = "Insert into Mast_Cust_ShipAdr ("
                Sql &= "CustShip_Code, CustShip_CustCode, CustShip_Name"
                Sql &= ", CustShip_Address_1, CustShip_Address_2, CustShip_Address_3"
                Sql &= ", CustShip_Place, CustShip_City, CustShip_PinCode"
                Sql &= ", CustShip_LandMark, CustShip_Mobile, CustShip_App_Code, CustShip_Status"
                Sql &= ") values ("
                Sql &= " '" & Replace(New_Ship_Code, "'", "''") & "'"
                Sql &= ", " & Val(Prop_Product_Code)
                Sql &= ", '" & Replace(Txt_Ship_Name.Text, "'", "''") & "'"
                Sql &= ", '" & Replace(Txt_Ship_Adr1.Text, "'", "''") & "'"
                Sql &= ", '" & Replace(Txt_Ship_Adr2.Text, "'", "''") & "'"
                Sql &= ", '" & Replace(Txt_Ship_Adr3.Text, "'", "''") & "'"
                Sql &= ", '" & Replace(Txt_Ship_Place.Text, "'", "''") & "'"
                Sql &= ", '" & Replace(Txt_Ship_City.Text, "'", "''") & "'"
                Sql &= ", '" & Replace(Txt_Ship_Pin.Text, "'", "''") & "'"
                Sql &= ", '" & Replace(Txt_Ship_LandMark.Text, "'", "''") & "'"
                Sql &= ", '" & Replace(Txt_Ship_Mobile.Text, "'", "''") & "'"
                Sql &= ", " & 0
                Sql &= ", " & 1 ' Status     
                Sql &= ")"
            Else
                ' The update is keyed by both the customer code and the shipping code shown in the
                ' label, so only that customer's row can change.
                Sql = "Update Mast_Cust_ShipAdr Set "
                Sql &= "CustShip_Name = '" & Replace(Txt_Ship_Name.Text, "'", "''") & "'"
                Sql &= ", CustShip_Address_1 = '" & Replace(Txt_Ship_Adr1.Text, "'", "''") & "'"
                Sql &= ", CustShip_Address_2 = '" & Replace(Txt_Ship_Adr2.Text, "'", "''") & "'"
                Sql &= ", CustShip_Address_3 = '" & Replace(Txt_Ship_Adr3.Text, "'", "''") & "'"
                Sql &= ", CustShip_Place = '" & Replace(Txt_Ship_Place.Text, "'", "''") & "'"
                Sql &= ", CustShip_City = '" & Replace(Txt_Ship_City.Text, "'", "''") & "'"
                Sql &= ", CustShip_PinCode = '" & Replace(Txt_Ship_Pin.Text, "'", "''") & "'"
                Sql &= ", CustShip_LandMark = '" & Replace(Txt_Ship_LandMark.Text, "'", "''") & "'"
                Sql &= ", CustShip_Mobile = '" & Replace(Txt_Ship_Mobile.Text, "'", "''") & "'"
                Sql &= " where CustShip_CustCode = " & Prop_Product_Code & ""
                Sql &= " and CustShip_Code = '" & Replace(Lbl_Ship_Code.Text, "'", "''") & "'"
            End If

            Con.Execute(Sql)
            ' The label is set only after Execute returns. If the insert throws, the label stays
            ' empty and the next save tries a new insert with a fresh code.
            If New_Ship_Code <> "" Then Lbl_Ship_Code.Text = New_Ship_Code
            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "UpdateData_Shipping_Address", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Toggles the address status instead of removing the row. A status label of 1 writes 0, and
    ''' any other value, including non-numeric text that Val reads as 0, writes 1. The label itself
    ''' is not changed here.
    ''' </summary>
    Private Function DeleteData_Shipping_Address() As Boolean
        Try
            If Prop_Product_Code = 0 Then
                Bp_Confirm("Customer cannot be empty", "Empty", MessageBoxIcon.Error)
                Return False
            End If
            Sql = "Update Mast_Cust_ShipAdr "
            Sql &= " set CustShip_Status = "
            If Val(Lbl_Ship_Status.Text & "") = 1 Then
                Sql &= 0
            Else
                Sql &= 1
            End If
            Sql &= " where CustShip_CustCode = " & Prop_Product_Code & ""
            Sql &= " and CustShip_Code = '" & Replace(Lbl_Ship_Code.Text, "'", "''") & "'"

            Con.Execute(Sql)
            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DeleteData_Shipping_Address", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Declared without a return type, so it returns True or False as Object. Get_Tender_Details
    ''' runs before the grid is read and before Paym_Type_Name is checked.
    ''' </summary>
    Private Function UpdateData_Agent()
        Try
            Get_Tender_Details(False, 1, 0, 0, 0)
            Dim AgentData$, MinPer#, MaxPer#, TotalPer#, SingleAgentPerc#
            With Dgv_ProdEancode
                Prop_Shiping_Code = ""
                ' Every cell of every row is joined with columnSplitter, and rows are joined with
                ' rowSplitter. Empty cells still take their place, so column positions stay fixed.
                For i = 0 To .RowCount - 1
                    If Prop_Shiping_Code <> "" Then Prop_Shiping_Code &= New String(rowSplitter)
                    AgentData = ""
                    For j = 0 To .ColumnCount - 1
                        If AgentData <> "" Then AgentData &= New String(columnSplitter)
                        AgentData &= .Item(j, i).Value & ""
                    Next
                    Prop_Shiping_Code &= AgentData
                    SingleAgentPerc = Val(.Item("Agent_Cash_Perc", i).Value)
                    ' The cash percent is used when the payment type is "CA". Any other type uses
                    ' the other percent.
                    If Paym_Type_Name <> "CA" Then SingleAgentPerc = Val(.Item("Agent_Other_Perc", i).Value)
                    ' MinPer starts from the first row's value. MaxPer treats 0 as "not set yet",
                    ' so the next row replaces a zero that was taken from a row.
                    If i = 0 Or MinPer > Val(SingleAgentPerc) Then MinPer = Val(SingleAgentPerc)
                    If MaxPer = 0 Or MaxPer < Val(SingleAgentPerc) Then MaxPer = Val(SingleAgentPerc)
                    TotalPer = Val(TotalPer) + Val(SingleAgentPerc)
                Next
                ' Rows of 2, 5 and 3 give a total of 10 and an average of 3.33, so the header
                ' becomes "3@@10@@3.33@@2@@5" before "##" and the row data.
                Dim AvgPer# = Math.Round(TotalPer / .RowCount, 2)
                Prop_Shiping_Code = .RowCount & "@@" & TotalPer & "@@" & AvgPer & "@@" & MinPer & "@@" & MaxPer & "##" & Prop_Shiping_Code
            End With
            Return True
        Catch ex As Exception
            Prop_Shiping_Code = "AgentError:" & ex.Message
            Return False
        End Try
    End Function
    Private Function UpdateData_Metal_Weight()
        Try
            ' A nonzero balance weight blocks the save before Prop_Shiping_Code is touched.
            If Val(Txt_Style.Text) <> 0 Then
                Bp_Confirm("Balance weight should be <B>ZERO</B>" & vbLf & vbLf & "Please enter complete weight details to close the screen", "Update", MessageBoxIcon.Information)
                Return False
            End If
            With Dgv_ProdEancode
                Prop_Shiping_Code = ""
                For i = 0 To .RowCount - 1
                    ' Rows with zero weight are left out. "<<METROW>>" goes only between rows, so
                    ' two rows give "a,b,c,d,0,0,0,0,0<<METROW>>e,f,g,h,0,0,0,0,0".
                    If Val(.Item(FlexWg_Weight, i).Value) = 0 Then Continue For
                    If Prop_Shiping_Code <> "" Then Prop_Shiping_Code &= "<<METROW>>"
                    Prop_Shiping_Code &= Val(.Item(FlexWg_BatchDtl_Code, i).Value)
                    Prop_Shiping_Code &= "," & Val(.Item(FlexWg_Weight, i).Value)
                    Prop_Shiping_Code &= "," & Val(.Item(FlexWg_Selling, i).Value)
                    Prop_Shiping_Code &= "," & Val(.Item(FlexWg_Mrp, i).Value)
                    Prop_Shiping_Code &= "," & 0
                    Prop_Shiping_Code &= "," & 0
                    Prop_Shiping_Code &= "," & 0
                    Prop_Shiping_Code &= "," & 0
                    Prop_Shiping_Code &= "," & 0
                Next
            End With
            Return True
        Catch ex As Exception
            ' This error text has the same "AgentError:" prefix as the agent routine.
            Prop_Shiping_Code = "AgentError:" & ex.Message
            Return False
        End Try
    End Function
    Private Function UpdateData_Uom_Pricing()
        Try
            ' If Validate_Uom rejects the grid, this returns False and Prop_Shiping_Code is not
            ' rebuilt.
            If Validate_Uom() = False Then Return False
            With Dgv_Comp
                Prop_Shiping_Code = ""
                For i = 0 To .RowCount - 1
                    ' Rows without a UOM code are left out. Unlike the metal rows, each kept row
                    ' starts with "<<UOMROW>>", so the text begins with that marker. Each row has
                    ' eight comma-separated values: batch, UOM code, trimmed name, selling, MRP
                    ' and three wholesale prices.
                    If Val(.Item(FlexUom_UomCode, i).Value) = 0 Then Continue For
                    Prop_Shiping_Code &= "<<UOMROW>>"
                    Prop_Shiping_Code &= Val(.Item(FlexUom_BatchCode, i).Value)
                    Prop_Shiping_Code &= "," & Val(.Item(FlexUom_UomCode, i).Value)
                    Prop_Shiping_Code &= "," & Trim(.Item(FlexUom_UomName, i).Value)
                    Prop_Shiping_Code &= "," & Val(.Item(FlexUom_UomSelling, i).Value)
                    Prop_Shiping_Code &= "," & Val(.Item(FlexUom_UomMrp, i).Value)
                    Prop_Shiping_Code &= "," & Val(.Item(FlexUom_UomWs1, i).Value)
                    Prop_Shiping_Code &= "," & Val(.Item(FlexUom_UomWs2, i).Value)
                    Prop_Shiping_Code &= "," & Val(.Item(FlexUom_UomWs3, i).Value)
                Next
            End With
            Return True
        Catch ex As Exception
            Prop_Shiping_Code = "UpdateData_Uom_Pricing:" & ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Writes each UOM grid row through Purc_Tran, one Update_Uom_Details call per row. A failed
    ''' validation returns Nothing, which the Boolean return turns into False.
    ''' </summary>
    Private Function Update_Uom_Selling_Details() As Boolean

        Try

            If Validate_Uom() = False Then Return Nothing

            ' Every row is sent, including rows with a zero UOM code, and cell values are passed
            ' as they are, not through Val.
            For i = 0 To Dgv_Comp.RowCount - 1
                With Purc_Tran
                    .Purc_Head_Uom_Selling = Dgv_Comp.Item(FlexUom_UomSelling, i).Value
                    .Purc_Head_Uom_Mrp = Dgv_Comp.Item(FlexUom_UomMrp, i).Value
                    .Purc_Head_Uom_Ws1 = Dgv_Comp.Item(FlexUom_UomWs1, i).Value
                    .Purc_Head_Uom_Ws2 = Dgv_Comp.Item(FlexUom_UomWs2, i).Value
                    .Purc_Head_Uom_Ws3 = Dgv_Comp.Item(FlexUom_UomWs3, i).Value
                    .Purc_Head_Uom_Batch_code = Dgv_Comp.Item(FlexUom_BatchCode, i).Value
                    .Purc_Head_Uom_code = Dgv_Comp.Item(FlexUom_UomCode, i).Value
                    .Purc_Head_Uom_Item_code = Val(TxtItemCode.Text)

                    Dim ErrMsg$ = .Update_Uom_Details(Con)

                    ' The first error message stops the loop. Rows sent before it have already
                    ' been written.
                    If ErrMsg <> "" Then
                        Bp_Confirm(ErrMsg, "Update Uom Selling", MessageBoxIcon.Error)
                        Return False
                    End If
                End With
            Next
            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Update_Uom_Selling_Details", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Reports whether any UOM is linked to Product_Code. Any earlier "Item_Uom_Mast" table is
    ''' removed from the dataset before it is refilled.
    ''' </summary>
    Private Function Check_Item_Uom_found(Optional ByVal Throw_Message As Boolean = True) As Boolean
        Dim Item_Uom_Mast As New DataView
        Dim I As Integer


        Try

            Sql = "Select Uom_Name, Uom_Code from Mast_Uom "
            Sql &= " Inner Join Mast_Item_Uom on Uom_code=Item_Uom_code"
            Sql &= " Where Item_code=" & Val(Product_Code)
            Con.Remove_DataTable("Item_Uom_Mast", False)
            Con.Fill_DataSet(Sql, "Item_Uom_Mast", False)

            Item_Uom_Mast = New DataView(Con_DataSet.Tables("Item_Uom_Mast"), "", "", DataViewRowState.CurrentRows)
            ' With no rows found, the message shows only when Throw_Message is True, and the
            ' method returns False without removing the table.
            If Item_Uom_Mast.Count = 0 Then
                If Throw_Message = True Then
                    Bp_Confirm("Uom Not Available for this item", "Set_Item_Uom", MessageBoxIcon.Information)
                End If
                Return False
            End If

            Con.Remove_DataTable("Item_Uom_Mast", False)
            Item_Uom_Mast.Dispose()
            Return True

        Catch ex As Exception
            ' After an exception the function falls out of the Try without a Return, so the caller
            ' gets False.
            ShowErrorMsg(Me.Name, "Check_Item_Uom_found", ex, "", MsgBoxStyle.Critical)
        End Try

    End Function

End Class
