' Saves the form's batch detail, customer shipping address, agent percentages, metal weights and
' unit-of-measure prices. Batch detail and unit-of-measure selling rows go through Cls_Tran_Batch
' and Purc_Tran objects on Con, while shipping addresses use SQL built inline and run on Con. The
' agent, metal weight and unit-of-measure pricing helpers write nothing to the database; they pack
' grid rows into Prop_Shiping_Code, which holds either the packed text or an error message with a
' prefix. Failed checks show a message and return False before anything is saved.
Imports Bp_Panel
Imports ZendeNo.Bp_TextBox
Partial Public Class FrmItemEancode
    Inherits System.Windows.Forms.Form

    '-----SHIPPING ADDRESS  

#Region "Variable Declaration"

#End Region

    ''' <summary>
    ''' Fills Batch_Tran from the selling and cost text boxes and inserts one batch detail row; the
    ''' text returned by Insert_Batch_Detail is passed back unchanged.
    ''' </summary>
    Private Function Insert_Batch_Dtl(ByVal Batch_Tran As Cls_Tran_Batch) As String
        Dim ReturnCode As String = String.Empty
        With Batch_Tran
            Dim Recd_Qty As Double = 0, Pur_Taxable As Double = 0, Sellingrate As Double
            Dim Sel_Tax As Double, Sel_Tax_Amt As Double
            Dim Sal_Taxable As Double
            Sellingrate = Val(Txt_Selling.Text)
            Sal_Taxable = Sellingrate

            Sel_Tax = 0

            ' This backs tax out of a tax-inclusive price, so at 18 percent a rate of 118 gives
            ' 18. With Sel_Tax fixed at 0, the tax amount is 0 and the taxable value is just the
            ' selling rate rounded to 2 places.
            Sel_Tax_Amt = Math.Round(Sellingrate / (100 + Sel_Tax) * Sel_Tax, 2)
            Sal_Taxable = Sellingrate - Sel_Tax_Amt
            Sal_Taxable = Math.Round(Sal_Taxable, 2)

            .Batch_Dtl_Tran_Type = Mod_WebService.Get_voucher_code(ClsTransaction.Transaction.PurchaseEntry, 1)
            .Batch_Dtl_Tran_Dt = GetSqlDate()
            .Batch_Dtl_Tran_No = 0
            .Batch_Dtl_Tran_RefNo = 0
            .Batch_Dtl_Tran_Sno = 1
            .Batch_Dtl_Item_Code = TxtItemCode.Text
            .Batch_Dtl_Recd_Qty = Recd_Qty
            .Batch_Dtl_Batch_Code = Val(BatchSum_Code)
            .Batch_Dtl_StockPlusMinus = 1
            .Batch_Dtl_Code = Val(Batch_Dtl_Code)
            .Batch_Dtl_Cur_Stock = Recd_Qty

            ' Profit is the margin as a percentage of the selling price: selling 120 and cost 100
            ' give 2000/120 = 16.67. A selling price of 0 makes the Double division return
            ' Infinity or NaN rather than raise an error.
            .Batch_Dtl_Profit = Math.Round((((Val(Txt_Selling.Text) - Val(Txt_Cost.Text)) * 100) / Val(Txt_Selling.Text)), 2)
            .Batch_Dtl_Pur_Cost = Val(Txt_Cost.Text)
            .Batch_Dtl_Pur_Tax_Amt = 0
            If Pur_Taxable <> 0 Then
                .Batch_Dtl_Pur_Tax_Amt = .Batch_Dtl_Pur_Tax_Amt / Pur_Taxable
            End If
            .Batch_Dtl_Pur_Taxable = Val(Txt_Cost.Text)
            .Batch_Dtl_Free_Qty = 0
            ' ROI is the same margin taken on cost instead of selling price: selling 120 and cost
            ' 100 give 20.
            .Batch_Dtl_ROI = Math.Round((((Val(Txt_Selling.Text) - Val(Txt_Cost.Text)) * 100) / Val(Txt_Cost.Text)), 2)
            .Batch_Dtl_Sal_Tax_Amt = Sel_Tax_Amt
            .Batch_Dtl_Sal_Taxable = Sal_Taxable
            ReturnCode = .Insert_Batch_Detail(Con, True)
        End With
        Insert_Batch_Dtl = ReturnCode
    End Function

    ''' <summary>
    ''' Prop_Product_Code is stored as the customer code of the address. The checks run in a fixed
    ''' order and stop at the first empty field, moving focus to it so the user can fix it.
    ''' </summary>
    Private Function UpdateData_Shipping_Address() As Boolean
        Try

            If Prop_Product_Code = 0 Then
                Bp_Confirm("Customer cannot be empty", "Empty", MessageBoxIcon.Error)
                Return False
            End If
            If (Txt_Ship_Name.Text = "") Then
                Bp_Confirm("Contact Name cannot be empty", "Empty", MessageBoxIcon.Error)
                Txt_Ship_Name.Focus()
                Return False
            End If
            If (Txt_Ship_Mobile.Text = "") Then
                Bp_Confirm("Mobile cannot be empty", "Empty", MessageBoxIcon.Error)
                Txt_Ship_Mobile.Focus()
                Return False
            End If
            If (Txt_Ship_Adr1.Text = "") Then
                Bp_Confirm("Address 1 cannot be empty", "Empty", MessageBoxIcon.Error)
                Txt_Ship_Adr1.Focus()
                Return False
            End If
            ' A blank ship code means a new address. Its key is the database server's getdate()
            ' value, and it is put in the label after the insert succeeds, so later saves take the update
            ' branch.
            Dim New_Ship_Code As String = ""
            If Trim(Lbl_Ship_Code.Text) = "" Then
                New_Ship_Code = Con.GetValue("Select getdate()")
                Sql = "Insert into Mast_Cust_ShipAdr ("
                Sql = Sql & "CustShip_Code, CustShip_CustCode, CustShip_Name"
                Sql = Sql & ", CustShip_Address_1, CustShip_Address_2, CustShip_Address_3"
                Sql = Sql & ", CustShip_Place, CustShip_City, CustShip_PinCode"
                Sql = Sql & ", CustShip_LandMark, CustShip_Mobile, CustShip_App_Code, CustShip_Status"
                Sql = Sql & ") values ("
                ' Every text value has its single quotes doubled so that names such as O'Neil stay
                ' inside the SQL literal.
                Sql = Sql & " '" & Replace(New_Ship_Code, "'", "''") & "'"
                Sql = Sql & ", " & Val(Prop_Product_Code)
                Sql = Sql & ", '" & Replace(Txt_Ship_Name.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(Txt_Ship_Adr1.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(Txt_Ship_Adr2.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(Txt_Ship_Adr3.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(Txt_Ship_Place.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(Txt_Ship_City.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(Txt_Ship_Pin.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(Txt_Ship_LandMark.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(Txt_Ship_Mobile.Text, "'", "''") & "'"
                ' New addresses start with an app code of 0 and a status of 1. The update branch
                ' never changes status; only DeleteData_Shipping_Address does.
                Sql = Sql & ", " & 0
                Sql = Sql & ", " & 1
                Sql = Sql & ")"
            Else
                Sql = "Update Mast_Cust_ShipAdr Set "
                Sql = Sql & "CustShip_Name = '" & Replace(Txt_Ship_Name.Text, "'", "''") & "'"
                Sql = Sql & ", CustShip_Address_1 = '" & Replace(Txt_Ship_Adr1.Text, "'", "''") & "'"
                Sql = Sql & ", CustShip_Address_2 = '" & Replace(Txt_Ship_Adr2.Text, "'", "''") & "'"
                Sql = Sql & ", CustShip_Address_3 = '" & Replace(Txt_Ship_Adr3.Text, "'", "''") & "'"
                Sql = Sql & ", CustShip_Place = '" & Replace(Txt_Ship_Place.Text, "'", "''") & "'"
                Sql = Sql & ", CustShip_City = '" & Replace(Txt_Ship_City.Text, "'", "''") & "'"
                Sql = Sql & ", CustShip_PinCode = '" & Replace(Txt_Ship_Pin.Text, "'", "''") & "'"
                Sql = Sql & ", CustShip_LandMark = '" & Replace(Txt_Ship_LandMark.Text, "'", "''") & "'"
                Sql = Sql & ", CustShip_Mobile = '" & Replace(Txt_Ship_Mobile.Text, "'", "''") & "'"
                Sql = Sql & " where CustShip_CustCode = " & Prop_Product_Code
                ' The update matches on the customer and the ship code together, so a ship code
                ' only changes rows that belong to the current customer.
                Sql = Sql & " and CustShip_Code = '" & Replace(Lbl_Ship_Code.Text, "'", "''") & "'"
            End If

            Con.Execute(Sql)
            If New_Ship_Code <> "" Then Lbl_Ship_Code.Text = New_Ship_Code
            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "UpdateData_Shipping_Address", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Works as a toggle, not a delete: status 1 becomes 0 and any other value becomes 1, so the
    ''' same call deactivates and reactivates an address.
    ''' </summary>
    Private Function DeleteData_Shipping_Address() As Boolean
        Try
            If Prop_Product_Code = 0 Then
                Bp_Confirm("Customer cannot be empty", "Empty", MessageBoxIcon.Error)
                Return False
            End If
            Sql = "Update Mast_Cust_ShipAdr "
            Sql = Sql & " set CustShip_Status = "
            ' Appending "" turns a Nothing label into an empty string; Val then gives 0, so a
            ' blank status label writes status 1.
            If Val(Lbl_Ship_Status.Text & "") = 1 Then
                Sql = Sql & 0
            Else
                Sql = Sql & 1
            End If
            Sql = Sql & " where CustShip_CustCode = " & Prop_Product_Code
            Sql = Sql & " and CustShip_Code = '" & Replace(Lbl_Ship_Code.Text, "'", "''") & "'"
            Con.Execute(Sql)
            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DeleteData_Shipping_Address", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function
    Private Function UpdateData_Agent()
        Try
            Dim Agent_Perc As Double
            Dim Agent_Min_value As Double = 0, Agent_Max_value As Double = 0, Tot_Perc As Double = 0, Avg_Perc As Double = 0
            Call Get_Tender_Details(False, 1, 0, 0, 0)
            With Dgv_ProdEancode
                Prop_Shiping_Code = ""
                For rowIndex As Integer = 0 To .RowCount - 1
                    ' rowSplitter goes only between rows and columnSplitter only between cells, so
                    ' neither appears at the start or end.
                    If Prop_Shiping_Code <> "" Then
                        Prop_Shiping_Code &= rowSplitter
                    End If
                    Dim stData As String = ""
                    For columnIndex As Integer = 0 To .ColumnCount - 1
                        If stData <> "" Then stData = stData & columnSplitter
                        stData &= .Item(columnIndex, rowIndex).Value & ""
                    Next
                    Prop_Shiping_Code &= stData
                    Agent_Perc = Val(.Item("Agent_Cash_Perc", rowIndex).Value)
                    ' The cash percentage applies only when Paym_Type_Name is "CA"; any other
                    ' payment type uses the other percentage.
                    If Paym_Type_Name <> "CA" Then
                        Agent_Perc = Val(.Item("Agent_Other_Perc", rowIndex).Value)
                    End If
                    ' Zero means min or max is not set yet, so a zero percentage never stays as
                    ' the minimum. For rows 5, 0 and 3 the minimum goes 5, then 0, then 3.
                    If Agent_Min_value = 0 Or Agent_Min_value > Val(Agent_Perc) Then Agent_Min_value = Val(Agent_Perc)
                    If Agent_Max_value = 0 Or Agent_Max_value < Val(Agent_Perc) Then Agent_Max_value = Val(Agent_Perc)
                    Tot_Perc = Val(Tot_Perc) + Val(Agent_Perc)
                Next
            End With
            ' With no rows this divides 0 by 0 and gives NaN rather than raising an error.
            Avg_Perc = Math.Round(Tot_Perc / Dgv_ProdEancode.RowCount, 2)
            Prop_Shiping_Code = Dgv_ProdEancode.RowCount & "@@" & Tot_Perc & "@@" & Avg_Perc & "@@" & Agent_Min_value & "@@" & Agent_Max_value & "##" & Prop_Shiping_Code
            Return True
        Catch ex As Exception
            Prop_Shiping_Code = "AgentError:" & ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Refuses to close while Txt_Style, the balance weight, is not zero. Rows with zero weight are
    ''' left out, and every row that is kept becomes nine comma fields: batch detail code, weight,
    ''' selling price, MRP, then five zeros.
    ''' </summary>
    Private Function UpdateData_Metal_Weight()
        Try
            If Val(Txt_Style.Text) <> 0 Then

                Bp_Confirm("Balance weight should be <B>ZERO</B>" & vbLf & vbLf & "Please enter complete weight details to close the screen", "Update", MessageBoxIcon.Information)
                Return False
            End If


            With Dgv_ProdEancode
                Prop_Shiping_Code = ""
                For rowIndex As Integer = 0 To .RowCount - 1
                    If Val(.Item(FlexWg_Weight, rowIndex).Value) <> 0 Then
                        If Prop_Shiping_Code <> "" Then
                            ' "<<METROW>>" goes only between rows, so one row has no marker.
                            Prop_Shiping_Code &= "<<METROW>>"
                        End If
                        Prop_Shiping_Code &= Val(.Item(FlexWg_BatchDtl_Code, rowIndex).Value)    '0
                        Prop_Shiping_Code &= "," & Val(.Item(FlexWg_Weight, rowIndex).Value)    '1
                        Prop_Shiping_Code &= "," & Val(.Item(FlexWg_Selling, rowIndex).Value)    '2
                        Prop_Shiping_Code &= "," & Val(.Item(FlexWg_Mrp, rowIndex).Value)    '3
                        Prop_Shiping_Code &= "," & 0    '4
                        Prop_Shiping_Code &= "," & 0    '5
                        Prop_Shiping_Code &= "," & 0    '6
                        Prop_Shiping_Code &= "," & 0    '7
                        Prop_Shiping_Code &= "," & 0    '8
                    End If
                Next
            End With
            Return True
        Catch ex As Exception
            ' Errors here also use the "AgentError:" prefix, so the caller reads metal weight
            ' failures the same way as agent failures.
            Prop_Shiping_Code = "AgentError:" & ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Runs only after Validate_Uom succeeds. Rows with a unit code of 0 are skipped, and every row
    ''' that is kept becomes eight comma fields: batch code, unit code, trimmed unit name, selling
    ''' price, MRP, then the three Ws prices.
    ''' </summary>
    Private Function UpdateData_Uom_Pricing()
        Try
            If Validate_Uom() = False Then Return False
            With Dgv_Comp
                Prop_Shiping_Code = ""
                For rowIndex As Integer = 0 To .RowCount - 1

                    If Val(.Item(FlexUom_UomCode, rowIndex).Value) <> 0 Then
                        ' Unlike the metal weight text, the marker comes before every row,
                        ' including the first, so the result starts with "<<UOMROW>>" whenever any
                        ' row is kept.
                        Prop_Shiping_Code &= "<<UOMROW>>"
                        Prop_Shiping_Code &= Val(.Item(FlexUom_BatchCode, rowIndex).Value)
                        Prop_Shiping_Code &= "," & Val(.Item(FlexUom_UomCode, rowIndex).Value)
                        Prop_Shiping_Code &= "," & Trim(.Item(FlexUom_UomName, rowIndex).Value)
                        Prop_Shiping_Code &= "," & Val(.Item(FlexUom_UomSelling, rowIndex).Value)
                        Prop_Shiping_Code &= "," & Val(.Item(FlexUom_UomMrp, rowIndex).Value)
                        Prop_Shiping_Code &= "," & Val(.Item(FlexUom_UomWs1, rowIndex).Value)
                        Prop_Shiping_Code &= "," & Val(.Item(FlexUom_UomWs2, rowIndex).Value)
                        Prop_Shiping_Code &= "," & Val(.Item(FlexUom_UomWs3, rowIndex).Value)

                    End If
                Next
            End With

            Return True
        Catch ex As Exception
            Prop_Shiping_Code = "UpdateData_Uom_Pricing:" & ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Saves each grid row through Purc_Tran.Update_Uom_Details, copying the cell values as they
    ''' are instead of passing them through Val. Rows with a unit code of 0 are not skipped here.
    ''' </summary>
    Private Function Update_Uom_Selling_Details() As Boolean
        Try
            If Validate_Uom() = False Then Return False
            Dim ReturnCode As String

            For rowIndex As Integer = 0 To Dgv_Comp.RowCount - 1
                With Purc_Tran
                    .Purc_Head_Uom_Selling = Dgv_Comp.Item(FlexUom_UomSelling, rowIndex).Value
                    .Purc_Head_Uom_Mrp = Dgv_Comp.Item(FlexUom_UomMrp, rowIndex).Value
                    .Purc_Head_Uom_Ws1 = Dgv_Comp.Item(FlexUom_UomWs1, rowIndex).Value
                    .Purc_Head_Uom_Ws2 = Dgv_Comp.Item(FlexUom_UomWs2, rowIndex).Value
                    .Purc_Head_Uom_Ws3 = Dgv_Comp.Item(FlexUom_UomWs3, rowIndex).Value
                    .Purc_Head_Uom_Batch_code = Dgv_Comp.Item(FlexUom_BatchCode, rowIndex).Value

                    .Purc_Head_Uom_code = Dgv_Comp.Item(FlexUom_UomCode, rowIndex).Value
                    .Purc_Head_Uom_Item_code = Val(TxtItemCode.Text)
                    ReturnCode = .Update_Uom_Details(Con)
                    ' A non-empty return is an error message. The loop stops at the first one, and
                    ' the rows already saved stay saved.
                    If ReturnCode <> "" Then
                        Bp_Confirm(ReturnCode, "Update Uom Selling", MessageBoxIcon.Error)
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
    ''' Loads the units linked to Product_Code into the "Item_Uom_Mast" table of Con_DataSet, first
    ''' removing any older copy, and reports whether at least one unit exists. The message for an
    ''' empty result is shown only when Throw_Message is True.
    ''' </summary>
    Private Function Check_Item_Uom_found(Optional ByVal Throw_Message As Boolean = True) As Boolean
        Dim RowIndex As Integer
        Dim ItemUom_View As DataView = New DataView
        Try
            Sql = "Select Uom_Name, Uom_Code from Mast_Uom "
            Sql = Sql & " Inner Join Mast_Item_Uom on Uom_code=Item_Uom_code"
            Sql = Sql & " Where Item_code=" & Val(Product_Code)
            Con.Remove_DataTable("Item_Uom_Mast", False)
            Con.Fill_DataSet(Sql, "Item_Uom_Mast", False)
            ItemUom_View = New DataView(Con_DataSet.Tables("Item_Uom_Mast"), "", "", DataViewRowState.CurrentRows)

            If ItemUom_View.Count = 0 Then
                If Throw_Message = True Then
                    Bp_Confirm("Uom Not Available for this item", "Set_Item_Uom", MessageBoxIcon.Information)
                End If
                Return False
            End If
            Con.Remove_DataTable("Item_Uom_Mast", False)
            ItemUom_View.Dispose()
            ' The function result is set to True only here, so an exception after the error
            ' message returns the default False.
            Check_Item_Uom_found = True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Check_Item_Uom_found", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function

End Class
