' Backs the item EAN-code form with shipping-address display, category pick lists, serial-column
' lookup, validation and saving of the EAN code and its pricing, and cheque-exclusion dates.
' Pick-list opening goes through Hide_Panel_ForLov, which stores the focused control in
' Obj_Bfr_Lov and disables the three panels; Item_Lov_Canceled later re-enables them and returns
' focus to that control. Update_Data runs Validate_Eancode and then Validate_Pricing, saves the
' EAN code, and, when the price panel is shown, writes a batch summary and detail before advancing
' the 'Batch Dtl' reference counter. The cheque-exclusion methods replace rows in
' Tran_ChqBook_Exclude by date and then refill the grid.
Imports Bpartner.Cls_Tran_Batch
Imports Bpartner.ModTransaction
Partial Public Class FrmItemEancode
    Inherits System.Windows.Forms.Form

    Private Sub Fill_Shiping_Details(ByVal Index As Integer)
        Try

            ' Clearing first means no field keeps a value from a previously shown row, and the
            ' ship name defaults to the item name when the row has no stored address.
            Clear_Shiping_Address()
            If Dgv_ProdEancode.Item(FlexShip_Address_raw, Index).Value & "" = "" Then Exit Sub


            ' The stored address holds at least eleven fields split on this separator text; fewer
            ' fields raise an index error that the Catch reports, leaving the fields filled up to
            ' that point.
            Dim Str() = Split(Dgv_ProdEancode.Item(FlexShip_Address_raw, Index).Value & "", "vbCrLf")
            Lbl_Ship_Code.Text = Str(0)
            Txt_Ship_Name.Text = Str(1)
            Txt_Ship_Adr1.Text = Str(2)
            Txt_Ship_Adr2.Text = Str(3)
            Txt_Ship_Adr3.Text = Str(4)
            Txt_Ship_Place.Text = Str(5)
            Txt_Ship_City.Text = Str(6)
            Txt_Ship_Pin.Text = Str(7)
            Txt_Ship_LandMark.Text = Str(8)
            Txt_Ship_Mobile.Text = Str(9)
            Lbl_Ship_Status.Text = Str(10)
            ' A status of 0 is treated as inactive, so the button offers the opposite action:
            ' status 1 shows "Set InActive" and status 0 shows "Set Active".
            CmdDelete.Text = "Set &InActive"
            If Val(Lbl_Ship_Status.Text) = 0 Then
                CmdDelete.Text = "Set &Active"
            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Shiping_Details", ex)
        End Try
    End Sub
    Private Sub Clear_Shiping_Address()
        Try
            Lbl_Ship_Code.Text = ""
            Txt_Ship_Name.Text = TxtItemName.Text
            Txt_Ship_Adr1.Text = ""
            Txt_Ship_Adr2.Text = ""
            Txt_Ship_Adr3.Text = ""
            Txt_Ship_Place.Text = ""
            Txt_Ship_City.Text = ""
            Txt_Ship_Pin.Text = ""
            Txt_Ship_LandMark.Text = ""
            Txt_Ship_Mobile.Text = ""
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Clear_Shiping_Address", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Gives every row the same height; an empty grid is left as it is.
    ''' </summary>
    Private Sub Reset_Item_Grid_Height(ByVal BpDgv As Bp_Dgv, ByVal RowHeight As Integer)
        With BpDgv
            For i As Integer = 0 To .RowCount - 1
                .Rows(i).Height = RowHeight
            Next i
        End With
    End Sub
    ''' <summary>
    ''' Opens the pick list for one category type, or fills the cell directly when the search leaves
    ''' exactly one candidate.
    ''' </summary>
    Private Sub Show_Category_Lov(ByVal Category_type As String, ByVal Search_String As String)
        Dim Dv_Lov As New DataView, Cat_Name As String = String.Empty
        Try
            With Lov_Bp
                If Category_type.ToUpper = "Mfr".ToUpper Then
                    Sql = "Select Mfr_Code as Code, Mfr_Id as Id, Mfr_Name as Name from Mast_Mfr where Mfr_Status = 1"

                ElseIf Category_type.ToUpper = "Brand".ToUpper Then
                    Sql = "Select Brand_Code as Code, Brand_Id as Id, Brand_Name as Name from Mast_Brand where Brand_Status = 1"

                ElseIf Category_type.ToUpper = "Major".ToUpper Then
                    Sql = "Select Maj_Code as Code, Maj_Id as Id, Maj_Name as Name from Mast_Category_Major where Maj_Status = 1"

                ElseIf Category_type.ToUpper = "Minor".ToUpper Then
                    Sql = "Select Min_Code as Code, Min_Id as Id, Min_Name as Name from Mast_Category_Minor where Min_Status = 1"

                ElseIf Category_type.ToUpper = "Inter".ToUpper Then
                    Sql = "Select Int_Code as Code, Int_Id as Id, Int_Name as Name from Mast_Category_Inter where Int_Status = 1"

                End If
                .Sql_Query = Sql
                ' The empty first caption and the zero first width keep the Code column hidden, so
                ' only ID (15%) and Name (85%) are shown.
                Sql = ",ID, Name"
                .Column_Caption = Sql
                Sql = "0, 0.15, 0.85"
                .Column_Width = Sql
                .DataTableName = "Category_Lov"
                .Column_Sort = "Name"
                ' The grid's Tag keeps the cell as "column,row" because the list can change the
                ' current cell; the single-match branch below splits it back to write the chosen
                ' name.
                Dgv_ProdEancode.Tag = Dgv_ProdEancode.CurrentCell.ColumnIndex & "," & Dgv_ProdEancode.CurrentCell.RowIndex
            End With


            With Lov_Bp
                If .Visible = True Then .Visible = False
                Hide_Panel_ForLov()
                .Display()
                .TxtSearch.Text = ""
                Dv_Lov = .Get_DataView
                ' Quotes are doubled so the search text cannot break the RowFilter expression; for
                ' example, a search of "sam" keeps every name containing sam.
                If Search_String.Trim <> String.Empty Then
                    Dv_Lov.RowFilter = "Name like '%" & Search_String.Replace("'", "''") & "%'"
                End If
                ' With exactly one match the name is written straight into the stored cell and the
                ' list closes without being shown. This also happens with an empty search when the
                ' table has only one active row.
                If Dv_Lov.Count = 1 Then
                    Cat_Name = Dv_Lov.Item(0)("Name").ToString
                    Dim Cell_Pos() As String = Dgv_ProdEancode.Tag.ToString.Split(","c)
                    Dgv_ProdEancode.Item(CInt(Cell_Pos(0)), CInt(Cell_Pos(1))).Value = Cat_Name
                    ' The filter is removed on both paths so the list shows every row the next
                    ' time it opens.
                    Dv_Lov.RowFilter = ""
                    Item_Lov_Canceled(False)
                    Exit Sub
                End If
                Dv_Lov.RowFilter = ""
                .TxtSearch.Text = Search_String
                .Visible = True
                Pan_Lov.Visible = True
                .Focus()
            End With

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Show_Category_Lov", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Closes the pick list and gives control back to the form in the same way whether or not a
    ''' value was chosen.
    ''' </summary>
    Private Sub Item_Lov_Canceled(ByVal Cancel As Boolean)

        Try
            Pan_Lov.Visible = False
            Lov_Bp.Visible = False
            Show_Panel_ForLov()

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Item_Lov_Canceled", ex)
        End Try

    End Sub
    Private Sub Hide_Panel_ForLov()
        Try
            ' The focused control is captured before the panels are disabled, while ActiveControl
            ' still points at the user's control.
            Get_Focus_Ctrl_BfrLOV()
            Pan_Top.Enabled = False
            Pan_Fill.Enabled = False
            Pan_Bot.Enabled = False
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Hide_Panel_ForLov", ex)
        End Try
    End Sub
    Private Sub Show_Panel_ForLov()
        Try
            Pan_Top.Enabled = True
            Pan_Fill.Enabled = True
            Pan_Bot.Enabled = True
            Focus_Ctrl_BfrLOV()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Show_Panel_ForLov", ex)
        End Try
    End Sub
    Private Sub Get_Focus_Ctrl_BfrLOV()
        '> Remember the control which has focus before opening lov
        Try
            Obj_Bfr_Lov = Me.ActiveControl
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Get_Focus_Ctrl_BfrLOV", ex)
        End Try
    End Sub
    Private Sub Focus_Ctrl_BfrLOV()
        '> Set a focus for control which have focus before opening lov
        Try
            ' Late-bound call on the control stored by Get_Focus_Ctrl_BfrLOV; if nothing was
            ' stored, the resulting error is reported by the Catch.
            Obj_Bfr_Lov.focus()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Focus_Ctrl_BfrLOV", ex)
        End Try
    End Sub

#Region "Enhance focused Control"
    '> This Sub is used to Change Backcolor And ForeColor of checkbox Control, when it gets Focus
    Private Sub Chkbox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            ' Late-bound on sender with no type check, so any control wired to this handler
            ' receives the focus colours from the user settings.
            With sender
                .BackColor = UserColourTextFocusBackColor
                .forecolor = UserColourTextFocusForeColor
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Chkbox_GotFocus", ex)
        End Try

    End Sub
    Private Sub chkbox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            With sender
                ' Only checkboxes get their colours reset, to a transparent background and the
                ' normal text colour.
                If (TypeOf (sender) Is CheckBox) Then
                    .BackColor = System.Drawing.Color.Transparent
                    .forecolor = UserColourTextForeColor
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "chkbox_LostFocus", ex)
        End Try

    End Sub
#End Region
    ''' <summary>
    ''' Returns the serial number kinds defined for the current product's serial type as a comma
    ''' list of column keys.
    ''' </summary>
    Private Function Align_Serial_Item_History_Column() As String
        Try
            Dim Dv As New DataView
            Dim Value As Integer = Con.GetValue("Select Item_Serial_Type From Mast_Item Where Item_code=" & Val(Prop_Product_Code) & "")
            Dim Flag_Imei, Flag_Battery, Flag_Charger, Flag_Serial As Integer
            Dim Strs As String = String.Empty
            Sql = "Select Sld_Mast_Code,isnull(Sld_Sl_code,0),isnull(Sld_Inv_Status,0) As Sld_Inv_Status,Sl_Name "
            Sql = Sql & "from  Mast_Serialized Left join Mast_Serialized_dtl on sld_sl_code=Sl_Id"
            Sql = Sql & " where sld_Mast_code=" & Value & " "
            ' The cached table is dropped before refilling so the view holds only this product's
            ' serial type.
            Con.Remove_DataTable("Item_Serial_Type")
            Con.Fill_DataSet(Sql, "Item_Serial_Type")
            Dv = New DataView(Con.Con_DataSet.Tables("Item_Serial_Type"), "", "", DataViewRowState.CurrentRows)
            ' Only the four known Sl_Name values add a key, and any other name is skipped; rows
            ' IMEI NO and SERIAL NO give "Imei,Serial,", which the trailing-comma removal turns
            ' into "Imei,Serial".
            For D = 0 To Dv.Count - 1
                If Dv(D)("Sl_Name").ToString = "IMEI NO" Then
                    Flag_Imei = 1
                    Strs = Strs & "Imei,"
                ElseIf Dv(D)("Sl_Name").ToString = "BATTERY NO" Then
                    Flag_Battery = 1
                    Strs = Strs & "Battery,"

                ElseIf Dv(D)("Sl_Name").ToString = "CHARGER NO" Then
                    Flag_Charger = 1
                    Strs = Strs & "Charger,"
                ElseIf Dv(D)("Sl_Name").ToString = "SERIAL NO" Then
                    Flag_Serial = 1
                    Strs = Strs & "Serial,"
                End If
            Next D
            If Strs.Length > 0 Then Strs = Strs.Remove(Strs.Length - 1, 1)
            Return Strs
        Catch ex As Exception
            ' After an error the function falls through and returns Nothing.
            ShowErrorMsg(Me.Name, "Align_Serial_Item_History_Column", ex)
        End Try
    End Function
    ''' <summary>
    ''' An empty EAN code is allowed only while the price panel is visible, and a non-empty code
    ''' must not belong to any other item.
    ''' </summary>
    Private Function Validate_Eancode() As Boolean
        Try

            '> Check for Eancode
            If Trim(Txt_Eancode.Text) = String.Empty And Not Pan_Price.Visible Then
                ShowMsg(Me.Name, "Eancode", "EanCode cannot be empty", MsgBoxStyle.Critical)
                Txt_Eancode.Focus()
                Return False
            End If

            If Trim(Txt_Eancode.Text) <> String.Empty Then
                ' Excluding the current item code lets an item keep its own code. Any other owner
                ' gives a positive max(Item_Code); for example, 57 makes the next query look up
                ' item 57's name for the message.
                Sql = "Select max(Item_Code) from Mast_Item_Eancode where Item_EanCode = '" & Replace(Trim(Txt_Eancode.Text), "'", "''") & "' and Item_Code <> " & Val(TxtItemCode.Text)
                Dim Ret_Val As String = Con.GetValue(Sql) & ""
                If Val(Ret_Val) > 0 Then
                    Sql = "Select Item_Name from Mast_Item where Item_Code = " & Val(Ret_Val)
                    Ret_Val = Con.GetValue(Sql)
                    ShowMsg(Me.Name, "Duplicate Eancode", "Eancode [" & Trim(Txt_Eancode.Text) & "]already found for the item " & Trim(Ret_Val), MsgBoxStyle.Critical)
                    Txt_Eancode.Focus()
                    Return False
                End If
            End If

            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validate_Eancode", ex)
            Return False
        Finally
        End Try
    End Function
    Private Function Validate_Pricing() As Boolean
        Try

            ' Pricing is checked only when the price panel is shown; otherwise saving proceeds
            ' with the EAN code alone.
            If Not Pan_Price.Visible Then Return True

            '> Check for Pricing
            If Val(Txt_Selling.Text) = 0 Then
                ShowMsg(Me.Name, "Price", "Selling Price cannot be empty", MsgBoxStyle.Critical)
                Txt_Selling.Focus()
                Return False
            End If
            ' A missing MRP takes the selling price, and a missing cost is derived from it; a
            ' selling price of 125 gives a cost of 100.
            If Val(Txt_MRP.Text) = 0 Then
                Txt_MRP.Text = Txt_Selling.Text
            End If
            If Val(Txt_Cost.Text) = 0 Then
                Txt_Cost.Text = Val(Txt_Selling.Text) / 1.25
            End If

            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validate_Pricing", ex)
            Return False
        Finally
        End Try
    End Function
    ''' <summary>
    ''' The order matters: both validations run before any write, so a rejected EAN code or price
    ''' leaves the database unchanged.
    ''' </summary>
    Private Sub Update_Data()
        Dim Msg_Del As String = String.Empty
        Try
            If Not Validate_Eancode() Then Exit Sub
            If Not Validate_Pricing() Then Exit Sub

            '> Insert/update Eancode
            Msg_Del = Insert_Item_Eancode(Val(TxtItemCode.Text), Txt_Eancode.Text, 0)
            If Msg_Del <> String.Empty Then
                Txt_Eancode.Focus()
                Throw New Exception(Msg_Del)
            End If

            '> Insert Pricing
            If Pan_Price.Visible Then
                ' The next batch-detail number is taken as the stored counter plus one; a missing
                ' value becomes 0 through isnull, so numbering starts at 1.
                Batch_Dtl_Code = Con.GetValue("Select isnull(ref_number, 0) from Ref_Number where Ref_Type = 'Batch Dtl'")
                Batch_Dtl_Code += 1

                Msg_Del = Update_Batch_Sum(Batch_Tran)
                If Msg_Del <> String.Empty Then
                    Txt_Selling.Focus()
                    Throw New Exception(Msg_Del)
                End If

                Msg_Del = Insert_Batch_Dtl(Batch_Tran)
                If Msg_Del <> String.Empty Then
                    Txt_Selling.Focus()
                    Throw New Exception(Msg_Del)
                End If
                ' The counter is written back only after both batch writes succeed, so a failure
                ' in either leaves the stored number unchanged.
                Con.Execute("Update Ref_Number set ref_number = " & Batch_Dtl_Code & " where Ref_Type = 'Batch Dtl'")
            End If

            ' The form is cleared only after every step succeeds; on any error the entered values
            ' stay on screen.
            Clear_All()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Update_Data", ex)
        End Try
    End Sub
    ''' <summary>
    ''' The month checkbox chooses between saving only the picked date (mode 0) and every date in
    ''' the grid (mode 1); the grid is then reloaded and left with no selected cell.
    ''' </summary>
    Private Sub UpdateData_Exlude(ByVal Chq_Date As Date, ByVal Chq_amt As Double, ByVal IsInsert As Boolean)

        '> Delete from Chqbk exclude if exists
        If Chk_ChqExc_Month.CheckState = CheckState.Checked Then
            Update_Data_Exlude(Chq_Date, Chq_amt, IsInsert, 1)
        Else
            Update_Data_Exlude(Chq_Date, Chq_amt, IsInsert, 0)
        End If

        '> Clear All Control
        Clear_All()
        '> Refill Grid for Cheque Exclude
        fill_Chq_Exclude()

        If Dgv_ProdEancode.RowCount > 0 Then
            Dgv_ProdEancode.CurrentCell.Selected = False
        End If

        Dtp_ChqDate.Focus()
    End Sub
    Private Sub Update_Data_Exlude(ByVal Chq_Date As Date, ByVal Chq_amt As Double, ByVal IsInsert As Boolean, ByVal InsertType As Integer)
        Try
            If InsertType = 0 Then
                ' Only the single-date mode rejects dates before the date returned by GetSqlDate;
                ' grid rows in mode 1 are saved without this check.
                If Dtp_ChqDate.Value < GetSqlDate() Then
                    Bp_Confirm("Exclude date cannot be less than current date", "Date Mismatch", MessageBoxIcon.Asterisk)
                    Exit Sub
                End If
                ' Deleting before inserting keeps one row per date, so saving the same date twice
                ' replaces its amount, and IsInsert = False only removes it.
                Sql = "Delete from Tran_ChqBook_Exclude "
                ' Dates are written as invariant yyyyMMdd text so SQL Server reads them the same
                ' way under any regional setting.
                Sql = Sql & " where Chq_Date = '" & Chq_Date.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'"
                Con.Execute(Sql)

                If IsInsert Then
                    Sql = "Insert into Tran_ChqBook_Exclude "
                    Sql = Sql & "(Chq_Date, Chq_Amt, User_Id"
                    Sql = Sql & ", Ctr_Code, Ts)"
                    Sql = Sql & " values "
                    Sql = Sql & "('" & Chq_Date.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'"
                    Sql = Sql & ", " & Chq_amt & ""
                    Sql = Sql & ", '" & Replace(Login_Id & "", "'", "''") & "'"
                    Sql = Sql & ", '" & Replace(Till_Name & "", "'", "''") & "'"
                    Sql = Sql & ", getdate()"
                    Sql = Sql & ")"
                    Con.Execute(Sql)
                End If
            ElseIf InsertType = 1 Then
                With Dgv_ProdEancode
                    ' Each grid row is replaced by date using its own Chq_Date and Chq_amt cells.
                    ' InsertType values other than 0 or 1 do nothing.
                    For Row_Count As Integer = 0 To .RowCount - 1
                        Sql = "Delete from Tran_ChqBook_Exclude "

                        Sql = Sql & " where Chq_Date = '" & CDate(.Item("Chq_Date", Row_Count).Value).ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'"
                        Con.Execute(Sql)

                        If IsInsert Then
                            Sql = "Insert into Tran_ChqBook_Exclude "
                            Sql = Sql & "(Chq_Date, Chq_Amt, User_Id"
                            Sql = Sql & ", Ctr_Code, Ts)"
                            Sql = Sql & " values "
                            Sql = Sql & "('" & CDate(.Item("Chq_Date", Row_Count).Value).ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'"
                            Sql = Sql & ", " & CDbl(.Item("Chq_amt", Row_Count).Value) & ""
                            Sql = Sql & ", '" & Replace(Login_Id & "", "'", "''") & "'"
                            Sql = Sql & ", '" & Replace(Till_Name & "", "'", "''") & "'"
                            Sql = Sql & ", getdate()"
                            Sql = Sql & ")"
                            Con.Execute(Sql)
                        End If

                    Next
                End With
            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Update_Data_Exlude", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the batch header with fixed defaults (no batch number, variant 0, zero stock, dates
    ''' built from "01/01/1900") around the entered prices and selling type. It then returns
    ''' Find_Batch_Summary_Code's message, which Update_Data treats as an error when it is not
    ''' empty.
    ''' </summary>
    Private Function Update_Batch_Sum(ByVal Batch_Tran As Cls_Tran_Batch) As String
        '> BATCH SUMMARY
        With Batch_Tran
            Dim Batch_No = "01/01/1900", Batch_mfg_dt As String = "01/01/1900"
            Dim Exp_Dt As Date = DatePharse(Batch_mfg_dt, True)
            Dim Pkd_Dt As Date = DatePharse(Batch_No, True)
            Dim Cur_Stock As Double = 0

            ' CInt raises on non-numeric item codes, and since there is no Try here, the error
            ' reaches Update_Data's Catch.
            .Batch_Head_Item_Code = CInt(TxtItemCode.Text)
            .Batch_Head_Mrp = Val(Txt_MRP.Text)
            .Batch_Head_Selling = Val(Txt_Selling.Text)
            .Batch_Head_Variant_Code = 0
            .Batch_Head_Batch_No = ""
            .Batch_Head_Exp_Dt = Exp_Dt
            .Batch_Head_Pkd_Dt = Pkd_Dt
            .Batch_Head_Cur_Stock = Cur_Stock
            .Batch_Head_Cust_Off = ""
            .Batch_Head_Cust_Off_SQ = 0
            .Batch_Head_Cust_Off_FQ = 0
            .Batch_Head_Stock_Class = 1
            .Batch_Head_Book_type = 1
            .Batch_Head_Selling_Type = Val(TxtSellingType.Text)
            .Batch_Head_StockPlusMinus = 1
            Update_Batch_Sum = .Find_Batch_Summary_Code(Con)
            ' Batch_Head_Code is read after Find_Batch_Summary_Code, so BatchSum_Code holds the
            ' code from that lookup.
            BatchSum_Code = .Batch_Head_Code
        End With
    End Function


End Class
