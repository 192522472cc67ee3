''' <summary>
''' Records serial-tracked stock units (IMEI, battery, charger and serial numbers) for transaction
''' lines, passing them between the entry form and the database as a delimited text string.
''' Check_Item_Inventory_Exists decides which identifier kinds an item needs. It then either builds
''' a one-row string straight from an IMEI or opens the serial form and returns the string left in
''' Prop_wrapstring. Duplication_Validation checks that string against the line quantity and
''' existing stock, and Parse_Sting writes it to Mast_Item_Serial and Tran_Serial_dtl, releasing a
''' line's earlier rows on edit or cancel; Generate_WarpString rebuilds the string from those
''' tables. The methods share module-level state: the transaction number, line number and type set
''' through the properties, plus the field configuration view and the form instance.
''' </summary>
Module Mod_Serialized

    ''*********************************Multi Serialized************************************************
    Public Const Col_Split As String = "@@"
    ''' <summary>
    ''' In every wrap string "##" (Row_Split) ends each field and "@@" (Col_Split) ends each row, so
    ''' one row of eight fields looks like "1##0##5##imei##bat##chg##ser##0##@@". Splitting on "@@"
    ''' therefore leaves an empty last element, which is why the loops stop at Length - 2.
    ''' </summary>
    Public Const Row_Split As String = "##"
    Dim Prop_Tran_No As Integer
    Dim Prop_Ser_Tran_type As String
    ''' <summary>
    ''' Holds the transaction's own type until Get_Tran_type overwrites it with Nt_Serial_In or
    ''' Nt_Serial_Out; Get_Tran_Prifix must read it before that happens.
    ''' </summary>
    Dim Prop_Tran_Type As ClsTransaction.Transaction
    ''' <summary>
    ''' Keeps the unmapped type passed to Check_Item_Inventory_Exists, so sales returns can still be
    ''' told apart after Prop_Tran_Type has been mapped to Nt_Serial_In.
    ''' </summary>
    Dim Prop_Serial_Tran_Type As ClsTransaction.Transaction
    Dim Prop_Ser_sno As Integer
    ''' <summary>
    ''' Field configuration rows, one per identifier kind with Sl_Name and Sld_Inv_Status, loaded by
    ''' Check_Item_Inventory_Exists and shared with the form and the validation methods.
    ''' </summary>
    Dim Tmp_Dw As New DataView
    ''' <summary>
    ''' Replaced on each Check_Item_Inventory_Exists call; its Name is also used as the source in
    ''' error messages.
    ''' </summary>
    Dim MyFrm As New FrmSerialized
    ''' <summary>
    ''' Item code from the last Check_Item_Inventory_Exists call, written into single-IMEI rows by
    ''' Create_WrapString_Single.
    ''' </summary>
    Dim ItemCode As Integer
    ''' <summary>
    ''' Result slot read by Check_Item_Inventory_Exists after the dialog closes or after
    ''' Update_Serial_Entry fills it; that method's Finally block clears it after the return value
    ''' has already been taken.
    ''' </summary>
    Public Prop_wrapstring As String

    ''' <summary>
    ''' Field positions within one wrap-string row. Create_WrapString writes grid columns in grid
    ''' order, so the grid's column order must match these positions; FlexSer_Serno is also used as
    ''' a grid column index in Check_sales_Duplicate_validation.
    ''' </summary>
    Dim FlexSer_Sno As Integer = 0
    Dim FlexSer_Serno As Integer = 1
    Dim FlexSer_ItemCode As Integer = 2
    Dim FlexSer_Imei_No As Integer = 3
    Dim FlexSer_Battery_No As Integer = 4
    Dim FlexSer_Charger_No As Integer = 5
    Dim FlexSer_Serial_No As Integer = 6
    Dim FlexSer_Serial_Status As Integer = 7
    ''' <summary>
    ''' Transaction number; Insert_Tran_Dtl writes it and the Edit and Cancel branches of
    ''' Parse_Sting filter by it, so it must be set before either runs.
    ''' </summary>
    Public Property prop_Tranno() As Integer
        Get
            Return Prop_Tran_No
        End Get
        Set(ByVal value As Integer)
            Prop_Tran_No = value
        End Set
    End Property
    Public Property prop_Ser_TranType() As String
        Get
            Return Prop_Ser_Tran_type
        End Get
        Set(ByVal value As String)
            Prop_Ser_Tran_type = value
        End Set
    End Property

    ''' <summary>
    ''' Line number within the transaction (Ser_Tran_Sno); Insert_Tran_Dtl writes it and an Edit in
    ''' Parse_Sting releases only rows carrying this number.
    ''' </summary>
    Public Property Prop_Serial_Transno() As Integer
        Get
            Return Prop_Ser_sno
        End Get
        Set(ByVal value As Integer)
            Prop_Ser_sno = value
        End Set
    End Property
    ''' <summary>
    ''' Must be set to the transaction's own type before each Parse_Sting call, because Parse_Sting,
    ''' through Get_Tran_type, replaces the stored value with Nt_Serial_In or Nt_Serial_Out.
    ''' </summary>
    Public Property Prop_Trantype() As ClsTransaction.Transaction
        Get
            Return Prop_Tran_Type
        End Get
        Set(ByVal value As ClsTransaction.Transaction)
            Prop_Tran_Type = value
        End Set
    End Property
    ''' <summary>
    ''' Writes the serial rows of one transaction line. Action_type "" adds, "Edit" first releases
    ''' the line's earlier rows and then adds, and "Cancel" releases every row of the transaction
    ''' and adds nothing. Rows whose serial number field is 0 take the next number from Ser_No,
    ''' which is ByRef so the caller's counter advances: with Ser_No = 40 and two new rows, they get
    ''' 41 and 42 and Ser_No ends at 42. Returns Nothing on success or the first error message.
    ''' </summary>
    Public Function Parse_Sting(Action_type As String, Ser_String As String, ByRef Ser_No As Integer, Item_Qty As Double) As String
        Try
            ' Get_Tran_Prifix must run before Get_Tran_type, which overwrites Prop_Tran_Type;
            ' afterwards the prefix lookup would match no case. For a sale the prefix here is
            ' "Sales" and TranType then becomes Nt_Serial_Out.
            Dim strTran_type As String = Get_Tran_Prifix()
            Dim ColData() As String
            Dim Rowdata() As String
            Dim i As Integer
            Dim Serno As Long = 0
            Dim TranType As ClsTransaction.Transaction = Get_Tran_type()

            ' Release the line's earlier serials. Rows this line brought in are deleted, except for
            ' sales returns, whose rows are marked sold again; for outgoing lines, their status is
            ' reset to 1 when Item_Qty is -1, otherwise to 0.
            If Action_type = "Edit" Then
                If TranType = ClsTransaction.Transaction.Nt_Serial_In And Not strTran_type = "SRet" Then
                    Sql = "Delete From Mast_Item_Serial Where Ser_No in (Select Ser_Ser_No From Tran_Serial_dtl Where ser_Tran_No=" & prop_Tranno & " and Ser_Tran_Sno=" & Prop_Serial_Transno & " And Ser_Tran_type='" & strTran_type & "')"
                Else
                    If Item_Qty = -1 Or strTran_type = "SRet" Then
                        Sql = "Update Mast_Item_Serial set Ser_Status = 1 "
                    Else
                        Sql = "Update Mast_Item_Serial set Ser_Status = 0 "
                    End If

                    Sql = Sql & " Where Ser_No in (Select Ser_Ser_No From Tran_Serial_dtl Where ser_Tran_No=" & prop_Tranno & " and Ser_Tran_Sno=" & Prop_Serial_Transno & " And Ser_Tran_type='" & strTran_type & "')"
                End If
                Con.Execute(Sql)
                ' The link rows are deleted last because the statement above finds the serials
                ' through them; removing them first would leave nothing for it to delete or reset.
                Sql = "Delete From Tran_Serial_Dtl Where Ser_Tran_No=" & prop_Tranno & " and Ser_Tran_Sno=" & Prop_Serial_Transno & " and ser_Tran_Type='" & strTran_type & "'"
                Con.Execute(Sql)
            ElseIf Action_type = "Cancel" Then
                ' Cancel applies the same rules as Edit but without the Ser_Tran_Sno filter, so it
                ' releases the serials of every line in the transaction.
                If TranType = ClsTransaction.Transaction.Nt_Serial_In And Not strTran_type = "SRet" Then
                    Sql = "Delete From Mast_Item_Serial Where Ser_No in (Select Ser_Ser_No From Tran_Serial_dtl Where ser_Tran_No=" & prop_Tranno & " And Ser_Tran_type='" & strTran_type & "')"
                Else
                    If Item_Qty = -1 Or strTran_type = "SRet" Then
                        Sql = "Update Mast_Item_Serial set Ser_Status = 1 "
                    Else
                        Sql = "Update Mast_Item_Serial set Ser_Status = 0 "
                    End If
                    Sql = Sql & " Where "

                    Sql = Sql & " Ser_No in (Select Ser_Ser_No From Tran_Serial_dtl Where ser_Tran_No=" & prop_Tranno & " And Ser_Tran_type='" & strTran_type & "')"
                End If
                Con.Execute(Sql)
                ' Likewise removes all link rows of the transaction, after their serials have been
                ' released.
                Sql = "Delete From Tran_Serial_Dtl Where Ser_Tran_No=" & prop_Tranno & " and Ser_Tran_type='" & strTran_type & "'"
                Con.Execute(Sql)
            End If
            ' Each element is one row's text; it is split again on "##" and read by the FlexSer_
            ' positions.
            ColData = Split(Ser_String, Col_Split)
            For i = 0 To ColData.Length - 2
                Rowdata = Split(ColData(i), Row_Split)
                ' Serno comes from field 1; Val turns empty or non-numeric text into 0, which
                ' marks the row as new.
                Serno = Val(Rowdata(FlexSer_Serno))
                If Val(Serno) = 0 Then
                    Ser_No = Ser_No + 1
                    Serno = Ser_No
                End If
                ' Cancel skips this block, so during a cancel the loop only renumbers rows and
                ' writes nothing.
                If Action_type = "" Or Action_type = "Edit" Then
                    If TranType = ClsTransaction.Transaction.Nt_Serial_In Then
                        ' A returned unit is matched by any of its non-empty identifiers joined
                        ' with "or", e.g. IMEI "A" and serial "S" give Ser_IMEI_No='A' or
                        ' ser_Serial_No='S'. Its status goes back to 0 and its existing Ser_no
                        ' replaces Serno, so the link row points at the original unit rather than
                        ' a new one.
                        If Prop_Serial_Tran_Type = ClsTransaction.Transaction.Nt_Sales_Return Then
                            Dim CndStr As String = ""
                            If Not Rowdata(FlexSer_Imei_No) = "" Then
                                If Not CndStr = "" Then CndStr = CndStr & " or "
                                CndStr = CndStr & "Ser_IMEI_No='" & Sql_Quote(Rowdata(FlexSer_Imei_No)) & "'"
                            End If

                            If Not Rowdata(FlexSer_Battery_No) = "" Then
                                If Not CndStr = "" Then CndStr = CndStr & " or "
                                CndStr = CndStr & "Ser_battery_no='" & Sql_Quote(Rowdata(FlexSer_Battery_No)) & "'"
                            End If

                            If Not Rowdata(FlexSer_Charger_No) = "" Then
                                If Not CndStr = "" Then CndStr = CndStr & " or "
                                CndStr = CndStr & "Ser_Charger_no='" & Sql_Quote(Rowdata(FlexSer_Charger_No)) & "'"
                            End If

                            If Not Rowdata(FlexSer_Serial_No) = "" Then
                                If Not CndStr = "" Then CndStr = CndStr & " or "
                                CndStr = CndStr & "ser_Serial_No='" & Sql_Quote(Rowdata(FlexSer_Serial_No)) & "'"
                            End If
                            Sql = "Update Mast_Item_Serial Set ser_status=0 Where " & CndStr
                            Con.Execute(Sql)
                            ' Reads back the matched unit's number so the link row written below
                            ' refers to it.
                            Serno = Con.GetValue("Select Ser_no from Mast_Item_Serial Where " & CndStr & " ")
                        Else
                            ' Other inbound types create a new unit row, with the status taken
                            ' from the row's status field.
                            Parse_Sting = Insert_Inventory_Details(Serno, Rowdata(FlexSer_ItemCode), Rowdata(FlexSer_Imei_No), Rowdata(FlexSer_Battery_No), Rowdata(FlexSer_Charger_No), Rowdata(FlexSer_Serial_No), Rowdata(FlexSer_Serial_Status))
                        End If
                        ' On the sales-return path Parse_Sting has not been assigned yet; VB
                        ' compares Nothing as equal to "", so the check passes. Any non-empty text
                        ' is an error message, turned into an exception so the Catch returns it.
                        If Not Parse_Sting = "" Then Throw New Exception(Parse_Sting)
                        Parse_Sting = Insert_Tran_Dtl(strTran_type, Serno, Rowdata(FlexSer_ItemCode))
                        If Not Parse_Sting = "" Then Throw New Exception(Parse_Sting)
                    ElseIf TranType = ClsTransaction.Transaction.Nt_Serial_Out Then
                        ' An outbound unit already in stock is marked 1, the value
                        ' Validate_Textboxes reports as already sold; a unit not yet recorded is
                        ' created on the spot.
                        Dim Inv_Exists_Count As Integer = Con.GetValue("select count(*) From Mast_Item_Serial where Ser_no=" & Serno & "")
                        If Inv_Exists_Count > 0 Then
                            Update_Serial_Detail(Serno)
                        Else
                            ' Item_Qty = -1 writes the new unit with status 0 instead of the row's
                            ' status.
                            If Item_Qty = -1 Then
                                Parse_Sting = Insert_Inventory_Details(Serno, Rowdata(FlexSer_ItemCode), Rowdata(FlexSer_Imei_No), Rowdata(FlexSer_Battery_No), Rowdata(FlexSer_Charger_No), Rowdata(FlexSer_Serial_No), 0)
                            Else
                                Parse_Sting = Insert_Inventory_Details(Serno, Rowdata(FlexSer_ItemCode), Rowdata(FlexSer_Imei_No), Rowdata(FlexSer_Battery_No), Rowdata(FlexSer_Charger_No), Rowdata(FlexSer_Serial_No), Rowdata(FlexSer_Serial_Status))
                            End If
                            If Not Parse_Sting = "" Then Throw New Exception(Parse_Sting)
                        End If
                        Parse_Sting = Insert_Tran_Dtl(strTran_type, Serno, Rowdata(FlexSer_ItemCode))
                        If Not Parse_Sting = "" Then Throw New Exception(Parse_Sting)
                    End If

                End If
            Next
            ' Nothing means success; any exception, including those thrown above, becomes its
            ' message text.
            Return Nothing
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Rebuilds the wrap string for one transaction line from the stored serial rows. Rows are
    ''' renumbered from 1 in field 0 and carry their stored Ser_No, so Parse_Sting later reuses
    ''' those numbers instead of allocating new ones. Returns Nothing when no rows match or on
    ''' error.
    ''' </summary>
    Public Function Generate_WarpString(Tran_Serno As Integer, TranNo As Integer, Tran_type As String) As String
        Try
            Dim Dv As New DataView
            Dim Wrapstring As String
            Dim i As Integer
            Sql = "Select Ser_Tran_No,Ser_Tran_Sno,Ser_Tran_type,Ser_no,Ser.Ser_Item_code as Item_code,SEr_Imei_No,ser_Battery_no,ser_Charger_no,Ser_Serial_no,Ser_Status"
            Sql = Sql & " From Mast_item_serial Ser Inner join Tran_Serial_dtl Tra on Ser_no=Ser_Ser_No"
            Sql = Sql & " Where Ser_Tran_No=" & TranNo & " and Ser_Tran_Sno=" & Tran_Serno & " and Ser_Tran_Type='" & Sql_Quote(Tran_type) & "'"
            Con.Remove_DataTable("Serial_Tran_Dtl", False)
            Con.Fill_DataSet(Sql, "Serial_Tran_Dtl", False)
            Dv = New DataView(Con.Con_DataSet.Tables("Serial_Tran_Dtl"), "", "", DataViewRowState.CurrentRows)
            If Dv.Count > 0 Then
                For i = 0 To Dv.Count - 1
                    ' Field order here matches the FlexSer_ positions: row number, serial number,
                    ' item code, IMEI, battery, charger, serial, status; each field ends with "##"
                    ' and the row with "@@".
                    Wrapstring = Wrapstring & CStr(i + 1) & Row_Split
                    Wrapstring = Wrapstring & Dv.Item(i).Item("Ser_No") & Row_Split
                    Wrapstring = Wrapstring & Dv.Item(i).Item("Item_code") & Row_Split
                    Wrapstring = Wrapstring & Dv.Item(i).Item("Ser_Imei_no") & Row_Split
                    Wrapstring = Wrapstring & Dv.Item(i).Item("Ser_Battery_No") & Row_Split
                    Wrapstring = Wrapstring & Dv.Item(i).Item("Ser_charger_No") & Row_Split
                    Wrapstring = Wrapstring & Dv.Item(i).Item("ser_Serial_no") & Row_Split
                    Wrapstring = Wrapstring & Dv.Item(i).Item("Ser_Status") & Row_Split
                    Wrapstring = Wrapstring & Col_Split
                Next i
            End If
            Return Wrapstring
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Inserts one unit by column position, so the values must follow Mast_Item_Serial's column
    ''' order: number, item code, the four identifiers, status and the server date from getdate().
    ''' Returns Nothing or the error message.
    ''' </summary>
    Public Function Insert_Inventory_Details(Serno As Integer, ItemCode As Integer, Imei As String, Battery As String, Charger As String, Serialno As String, SerStatus As Integer) As String
        Try
            Sql = "Insert Into Mast_Item_Serial Values ("
            Sql = Sql & " " & Val(Serno) & ", "
            Sql = Sql & " " & Val(ItemCode) & ","
            Sql = Sql & "'" & Sql_Quote(Imei) & "',"
            Sql = Sql & "'" & Sql_Quote(Battery) & "',"
            Sql = Sql & "'" & Sql_Quote(Charger) & "',"
            Sql = Sql & "'" & Sql_Quote(Serialno) & "',"
            Sql = Sql & SerStatus & ","
            Sql = Sql & "getdate())"
            Con.Execute(Sql)
            Return Nothing
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Links a unit to the current line, taking the transaction number and line number from the
    ''' module fields set through prop_Tranno and Prop_Serial_Transno rather than from parameters.
    ''' Values are positional: type prefix, transaction number, line number, item code, serial
    ''' number, date.
    ''' </summary>
    Public Function Insert_Tran_Dtl(TranType As String, Ser_No As Integer, ItemCode As Integer) As String
        Try
            Sql = " Insert Into Tran_Serial_dtl Values ("
            Sql = Sql & "'" & TranType & "',"
            Sql = Sql & Prop_Tran_No & ","
            Sql = Sql & Prop_Ser_sno & ","
            Sql = Sql & ItemCode & ","
            Sql = Sql & Val(Ser_No) & ","
            Sql = Sql & "getdate())"
            Con.Execute(Sql)
            Return Nothing
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Marks a unit as sold (status 1); failures are ignored here, so Parse_Sting carries on to the
    ''' link row either way.
    ''' </summary>
    Public Sub Update_Serial_Detail(ser_no As Integer)
        Try
            Sql = "Update Mast_Item_Serial Set Ser_Status=1 Where Ser_No=" & ser_no & ""
            Con.Execute(Sql)
        Catch EX As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing when the wrap string passes, or a message for the first problem. The row
    ''' count must equal Qty first: a string with two rows splits into three parts, so with Qty 3
    ''' the message shows (3) against (2). Then each non-empty identifier is gathered into an IN
    ''' list per kind and checked against in-stock units (status 0) linked to transactions other
    ''' than Tran_No.
    ''' </summary>
    Public Function Duplication_Validation(Tran_No As Integer, Val_string As String, Qty As Double) As String
        Dim Imei As String = ""
        Dim Battery As String = ""
        Dim Charger As String = ""
        Dim SerialNo As String = ""
        Dim ImeiExists As Integer
        Dim BatteryExists As Integer
        Dim ChargerExists As Integer
        Dim SerialNoExists As Integer

        Try
            Dim ColData() As String = Split(Val_string, Col_Split)
            If Not Qty = Val(ColData.Length - 1) Then
                Duplication_Validation = "<SIZE=10>Qty<B><COLOR=RED>(" & Qty & ")</COLOR></B> mismatch with Serial Detils<B><COLOR=RED>(" & Val(ColData.Length - 1) & ")</COLOR></B>" & vbLf & vbLf & "Please enter the correct details to proceed ...</SIZE>"
                Exit Function
            End If
            Dim RowData() As String
            For i As Integer = 0 To ColData.Length - 2
                RowData = Split(ColData(i), Row_Split)
                ' IMEIs "A" and "B" across two rows become 'A','B', later wrapped as ('A','B') for
                ' the IN clause; quotes inside values are doubled by Sql_Quote.
                If Not RowData(FlexSer_Imei_No) = "" Then
                    If Not Imei = "" Then Imei = Imei & ","
                    Imei = Imei & "'" & Sql_Quote(RowData(FlexSer_Imei_No)) & "'"
                End If
                If Not RowData(FlexSer_Battery_No) = "" Then
                    If Not Battery = "" Then Battery = Battery & ","
                    Battery = Battery & "'" & Sql_Quote(RowData(FlexSer_Battery_No)) & "'"
                End If
                If Not RowData(FlexSer_Charger_No) = "" Then
                    If Not Charger = "" Then Charger = Charger & ","
                    Charger = Charger & "'" & Sql_Quote(RowData(FlexSer_Charger_No)) & "'"
                End If
                If Not RowData(FlexSer_Serial_No) = "" Then
                    If Not SerialNo = "" Then SerialNo = SerialNo & ","
                    SerialNo = SerialNo & "'" & Sql_Quote(RowData(FlexSer_Serial_No)) & "'"
                End If
            Next
            If Not Imei = "" Then
                Imei = "(" & Imei & ")"
                ' The Ser_Tran_No not in condition skips this transaction's own rows, so saving a
                ' line again does not flag its own serials.
                ImeiExists = Con.GetValue("Select count(*) from Mast_Item_Serial inner join tran_serial_dtl  on Ser_no=Ser_Ser_no where Ser_IMEI_No in " & Imei & " and Ser_Tran_No not in (" & Tran_No & ") and Ser_Imei_no<>'' and ser_status=0")
            End If
            If Not Battery = "" Then
                Battery = "(" & Battery & ")"
                BatteryExists = Con.GetValue("Select count(*) from Mast_Item_Serial inner join tran_serial_dtl  on Ser_no=Ser_Ser_no  where Ser_battery_No in " & Battery & " and Ser_Tran_No not in (" & Tran_No & ") and ser_battery_no<>'' and ser_status=0")
            End If
            If Not Charger = "" Then
                Charger = "(" & Charger & ")"
                ChargerExists = Con.GetValue("Select count(*) from Mast_Item_Serial inner join tran_serial_dtl  on Ser_no=Ser_Ser_no  where Ser_Charger_No in " & Charger & " and Ser_Tran_No not in (" & Tran_No & ") and Ser_charger_no<>'' and ser_status=0")
            End If
            If Not SerialNo = "" Then
                SerialNo = "(" & SerialNo & ")"
                SerialNoExists = Con.GetValue("Select count(*) from Mast_Item_Serial inner join tran_serial_dtl  on Ser_no=Ser_Ser_no  where Ser_Serial_No in " & SerialNo & " and Ser_Tran_No not in (" & Tran_No & ") and Ser_Serial_No<>'' and ser_status=0")
            End If

            ' All four counts are run before any is reported; the first non-zero one, in IMEI,
            ' battery, charger, serial order, decides the message.
            If ImeiExists > 0 Then
                Duplication_Validation = "Entered Imei Number Already Found"
                Exit Function
            End If
            If BatteryExists > 0 Then
                Duplication_Validation = "Entered Battery Number Already Found"
                Exit Function
            End If
            If ChargerExists > 0 Then
                Duplication_Validation = "Entered Charger Number Already Found"
                Exit Function
            End If
            If SerialNoExists > 0 Then
                Duplication_Validation = "Entered Serial Number Already Found"
                Exit Function
            End If
            Return Nothing
        Catch EX As Exception
            Return EX.Message
        End Try
    End Function
    ''' <summary>
    ''' Finds the item for an IMEI. One match returns its code; several show a product list and
    ''' return the chosen code; no match, or closing the list without a choice, returns 0, the
    ''' default for Long.
    ''' </summary>
    Private Function Get_ItemCode_from_Imei_Number(Imei_Number) As Long
        Dim strsql As String = ""
        Dim Dv As New DataView
        strsql = "select Item_Code, Item_Id, Item_Name from Mast_item_serial"
        strsql = strsql + " inner join (Select Item_Code, Item_Id, Item_Name from Mast_Item) i on Item_Code = Ser_Item_Code"
        strsql = strsql + " where Ser_IMEI_No = '" & Sql_Quote(Imei_Number) & "'"

        Con.Remove_DataTable("FindItemCode_Imei", False)
        Con.Fill_DataSet(strsql, "FindItemCode_Imei", False)
        Dv = New DataView(Con_DataSet.Tables("FindItemCode_Imei"), "", "", DataViewRowState.CurrentRows)
        If Dv.Count = 1 Then
            Return Val(Dv(0)("Item_Code") & "")
        ElseIf Dv.Count > 1 Then
            Dim Item_List As New Cls_Lov
            With Item_List
                .Sql_DataView = Dv
                ' Caption and width lists give one comma-separated entry per column in query
                ' order, with Item_Code at width 0.
                .Column_Caption = ",Code, Name"
                .Column_Width = "0,0.2,0.8"
                .Column_Sort = "Item_Name"
                .Column_Sort_Order = ""
                .DataTableName = "FindItemCode_Imei"
                .Title = "Select product"
                .Skip_Selection = True
                .Display_SearchFilter = False
                .Allow_AlternateColour = True
                .Search_Text = ""
                .ShowDialog()
                Dim Sel_Row As DataGridViewRow = .Result
                If Not Sel_Row Is Nothing Then
                    Return Val(Sel_Row.Cells("Item_Code").Value & "")
                Else
                    Item_List = Nothing
                End If
            End With
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Maps the transaction's own type to the prefix stored in Ser_Tran_type; any other type,
    ''' including the Nt_Serial_In and Nt_Serial_Out values Get_Tran_type writes, returns Nothing.
    ''' </summary>
    Private Function Get_Tran_Prifix() As String
        Try
            Dim Tran_type As String

            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Purchase Then
                Tran_type = "Pur"
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Receipt_Note Then
                Tran_type = "RN"
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.nt_sales Then
                Tran_type = "Sales"
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_OpeningStock Then
                Tran_type = "Open"
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Sales_Return Then
                Tran_type = "SRet"
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Purchase_Return Then
                Tran_type = "PurRet"
            End If

            Return Tran_type

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Maps the transaction type to a stock direction: purchase, opening stock and sales return are
    ''' inbound, sale and purchase return outbound. The result is written back into Prop_Tran_Type
    ''' as well as returned, and other types such as a receipt note come back unchanged.
    ''' </summary>
    Private Function Get_Tran_type() As ClsTransaction.Transaction
        Try

            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Purchase Then
                Prop_Tran_Type = ClsTransaction.Transaction.Nt_Serial_In
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_OpeningStock Then
                Prop_Tran_Type = ClsTransaction.Transaction.Nt_Serial_In
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.nt_sales Then
                Prop_Tran_Type = ClsTransaction.Transaction.Nt_Serial_Out
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Sales_Return Then
                Prop_Tran_Type = ClsTransaction.Transaction.Nt_Serial_In
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Purchase_Return Then
                Prop_Tran_Type = ClsTransaction.Transaction.Nt_Serial_Out
            End If
            Return Prop_Tran_Type
        Catch ex As Exception
            Return ClsTransaction.Transaction.Nt_None
        End Try
    End Function

    ''' <summary>
    ''' Entry point for one item line. Resolves the item (from the IMEI when Item_code is 0),
    ''' records both the raw and the mapped transaction type, and loads the identifier kinds
    ''' configured for the item's serial type. An outbound line whose only kind is IMEI, with an
    ''' IMEI given, is handled without the form; otherwise the form is shown and its result
    ''' returned. Returns "" when no item is found and Nothing on failure.
    ''' </summary>
    Public Function Check_Item_Inventory_Exists(Item_code As Integer, Imei_Number As String, PropTran_Type As ClsTransaction.Transaction, Item_Name As String, Item_Qty As Double, wrapstring As String, Optional Form_Top_Position As Integer = -1, Optional Form_Left_Position As Integer = -1) As String
        Dim Ser_Type As Integer
        MyFrm = New FrmSerialized
        Dim strrowcount As Integer
        Dim imeino As Integer = 0
        Dim batteryno As Integer = 0
        Dim chargerno As Integer = 0
        Dim serialno As Integer = 0

        Try
            If Val(Item_code) = 0 And Not Trim(Imei_Number) = "" Then
                Item_code = Get_ItemCode_from_Imei_Number(Imei_Number)
            End If
            ' Without an item code there is nothing to record, so this returns before the
            ' transaction type fields change.
            If Val(Item_code) = 0 Then Return ""
            ' Prop_Tran_Type gets the raw type so that Get_Tran_type can map it, while
            ' Prop_Serial_Tran_Type keeps the raw value for the sales-return checks.
            Prop_Serial_Tran_Type = PropTran_Type
            Prop_Tran_Type = PropTran_Type
            Dim TranType As ClsTransaction.Transaction = Get_Tran_type()

            ItemCode = Item_code
            Ser_Type = Con.GetValue("Select Item_Serial_Type From Mast_Item Where Item_code=" & Val(Item_code) & "")
            Sql = "Select Sld_Mast_Code,isnull(Sld_Sl_code,0),isnull(Sld_Inv_Status,0) As Sld_Inv_Status,Sl_Name "
            Sql = Sql & "from  Mast_Serialized Left join Mast_Serialized_dtl on sld_sl_code=Sl_Id"
            Sql = Sql & " where sld_Mast_code=" & Ser_Type & " "
            ' Inbound lines load every kind with Sld_Inv_Status above 0, outbound lines only
            ' status 1 or 2; other kinds are not asked for.
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Serial_In Then
                Sql = Sql & " and Sld_Inv_Status>" & 0
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Serial_Out Then
                Sql = Sql & " and (Sld_Inv_Status=" & 2 & " or Sld_Inv_Status=" & 1 & ")"
            End If
            Con.Remove_DataTable("Item_Inv_Existst", False)
            Con.Fill_DataSet(Sql, "Item_Inv_Existst", False)
            Tmp_Dw = New DataView(Con.Con_DataSet.Tables("Item_Inv_Existst"), "", "", DataViewRowState.CurrentRows)
            MyFrm.Tmp_dw = Tmp_Dw
            ' The shortcut needs exactly one configured kind, named "IMEI NO"; if that single kind
            ' has another name, or Update_Serial_Entry fails, the method returns Nothing without
            ' opening the form.
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Serial_Out And Tmp_Dw.Count = 1 And Not Imei_Number = "" Then
                If Tmp_Dw.Item(0)("Sl_Name").ToString = "IMEI NO" Then
                    If Update_Serial_Entry(Imei_Number, "Single", Prop_Tran_Type) Then
                        Return Prop_wrapstring
                    End If
                End If
            Else
                ' Each configured kind sets its flag to 1, and their sum is passed to the form as
                ' count: IMEI plus serial gives 2.
                For i As Integer = 0 To Tmp_Dw.Count - 1
                    If Tmp_Dw.Item(i)("Sl_Name").ToString = "IMEI NO" Then
                        imeino = 1
                    ElseIf Tmp_Dw.Item(i)("Sl_Name").ToString = "BATTERY NO" Then
                        batteryno = 1
                    ElseIf Tmp_Dw.Item(i)("Sl_Name").ToString = "CHARGER NO" Then
                        chargerno = 1
                    ElseIf Tmp_Dw.Item(i)("Sl_Name").ToString = "SERIAL NO" Then
                        serialno = 1
                    End If
                Next i

                ' The position is applied only when the top value was given; the left value is not
                ' checked separately.
                If Not Form_Top_Position = -1 Then
                    MyFrm.Form_Top = Form_Top_Position
                    MyFrm.Form_Left = Form_Left_Position
                End If
                MyFrm.Transaction_Type = Prop_Tran_Type
                MyFrm.Prop_Itemname = Item_Name
                MyFrm.Prop_Itemcode = Item_code
                MyFrm.prop_rowscount = Item_Qty
                MyFrm.Prop_Imei_No = Imei_Number
                MyFrm.Imei = imeino
                MyFrm.Battery = batteryno
                MyFrm.charger = chargerno
                MyFrm.serial = serialno
                strrowcount = imeino + batteryno + chargerno + serialno
                MyFrm.count = strrowcount
                MyFrm.prop_wrapString = wrapstring
                ' The form runs modally, so Prop_wrapstring is read only after it closes.
                MyFrm.ShowDialog()
                Return Prop_wrapstring
            End If

            Return Nothing
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(MyFrm.Name, "Check_Item_Inventory_Exists", ex, "", MsgBoxStyle.Critical)
            Return Nothing
        Finally
            Prop_wrapstring = ""
        End Try
    End Function

    ''' <summary>
    ''' Handles a single IMEI without the form: validates it, finds the in-stock unit with that
    ''' IMEI, and stores a one-row wrap string in Prop_wrapstring. Returns False only when the IMEI
    ''' check fails or an error occurs; when the stock check fails it still returns True with
    ''' Prop_wrapstring unchanged. The connection is closed in every case.
    ''' </summary>
    Public Function Update_Serial_Entry(ByVal Imei_Number As String, Type As String, ByVal Tran_type As ClsTransaction.Transaction) As Boolean
        Try
            Dim SerNo As Integer
            If Not Check_Imei_Data_Only(Imei_Number, Tran_type) Then
                Return False
            End If
            ' Status 0 limits the lookup to units still in stock; a result of 0 is treated as not
            ' found by the next call.
            SerNo = Check_Serial_Status(Imei_Number)
            If Check_sales_Duplicate_validation(Nothing, Tmp_Dw, "Single", SerNo) = True Then       ''Skip the dv count validation
                Prop_wrapstring = Create_WrapString_Single(Imei_Number)
            End If
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(MyFrm.Name, "Update_Serial_Entry", ex, "", MsgBoxStyle.Critical)
            Return False
        Finally
            Con.Close()
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Loads every unit with this IMEI and passes them, with the field configuration, to
    ''' Validate_Textboxes, where an empty result means valid. On an error the message is shown and
    ''' the function falls through to False, the default for Boolean.
    ''' </summary>
    Public Function Check_Imei_Data_Only(Imei As String, ByVal tran_type As ClsTransaction.Transaction) As Boolean
        Dim Dv As New DataView
        Try
            Sql = "Select Ser_No,Ser_ImEI_No,Ser_Battery_No,Ser_Charger_No,Ser_Serial_No,Ser_Status"
            Sql = Sql & " From Mast_item_serial "
            Sql = Sql & " Where (Ser_Imei_no='" & Sql_Quote(Imei) & "')"
            Con.Remove_DataTable("Serial_Imei_Validate", False)
            Con.Fill_DataSet(Sql, "Serial_Imei_Validate", False)
            Dv = New DataView(Con.Con_DataSet.Tables("Serial_Imei_Validate"), "", "", DataViewRowState.CurrentRows)
            If Not Validate_Textboxes(Dv, Tmp_Dw, Imei, tran_type, "") = "" Then
                Return False
            End If
            Return True
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(MyFrm.Name, "Check_Imei_Data_Only", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function
    ''' <summary>
    ''' Tmpdw holds the units found, Tmp_dw the field configuration. Found and inbound: a sales
    ''' return is rejected when the status read with Serial_data_Query as its Where part is 0, any
    ''' other inbound type as already present. Found and outbound: status 1 is rejected as already
    ''' sold. Not found: an outbound line is rejected when the first configured kind has
    ''' Sld_Inv_Status 2, and a sales return as not sold. Returns "" when accepted, otherwise the
    ''' message shown.
    ''' </summary>
    Public Function Validate_Textboxes(ByVal Tmpdw As DataView, ByVal Tmp_dw As DataView, Serial_Data As String, ByVal Tran_type As ClsTransaction.Transaction, Serial_data_Query As String) As String
        Dim ctrl As New Control()
        Try
            If Tmpdw.Count > 0 Then
                Dim Val_str As String = ""
                Dim Ser_status As Integer
                If Tran_type = ClsTransaction.Transaction.Nt_Serial_In Then
                    If Prop_Serial_Tran_Type = ClsTransaction.Transaction.Nt_Sales_Return Then
                        Sql = "select Ser_Status From Mast_Item_Serial " & Serial_data_Query & ""
                        Ser_status = Con.GetValue(Sql)
                        If Ser_status = 0 Then
                            Val_str = "<SIZE=10>Below data <B>Not sold</B>, Please check ..." & Serial_Data & "</SIZE>"
                            Mod_Message.Bp_Confirm(Val_str, "Serial Number Duplication", MessageBoxIcon.Warning)
                            ctrl.Focus()
                            Return Val_str
                        End If
                    Else
                        Val_str = "<SIZE=10>Below data <B>already found</B>, Please check ..." & Serial_Data & "</SIZE>"
                    End If
                ElseIf Tran_type = ClsTransaction.Transaction.Nt_Serial_Out Then
                    ' Only the first found row is checked, so when several units share the value
                    ' the order of the query result decides.
                    If Val(Tmpdw(0)("Ser_Status") & "") = 1 Then
                        Val_str = "<SIZE=10>Below data <B>already sold</B>, Please check ..." & Serial_Data & "</SIZE>"
                    End If
                End If
                If Not (Val_str = "") Then
                    Mod_Message.Bp_Confirm(Val_str, "Serial Number Duplication", MessageBoxIcon.Warning)
                    MyFrm.Clear_Textbox_Values()
                    ctrl.Focus()
                    Return Val_str
                End If
            Else
                If Tran_type = ClsTransaction.Transaction.Nt_Serial_Out Then
                    If Val(Tmp_dw(0)("Sld_Inv_Status") & "") = 2 Then
                        Dim val_str As String = "<SIZE=10>Data " & Serial_Data & " does not exist</SIZE>"
                        Mod_Message.Bp_Confirm(val_str, "Invalid Serial Number", MessageBoxIcon.Warning)
                        ctrl.Focus()
                        Return val_str
                    End If
                ElseIf Tran_type = ClsTransaction.Transaction.Nt_Serial_In Then
                    If Prop_Serial_Tran_Type = ClsTransaction.Transaction.Nt_Sales_Return Then
                        Dim val_str As String = "<SIZE=10>Below data <B>is Not sold</B>, Please check ..." & Serial_Data & "</SIZE>"
                        Mod_Message.Bp_Confirm(val_str, "Invalid Serial Number", MessageBoxIcon.Warning)
                        ctrl.Focus()
                        Return val_str
                    End If
                End If

            End If
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(MyFrm.Name, "Validate_All_Textboxes", ex, "", MsgBoxStyle.Critical)
            Return ex.Message
        End Try
        Return ""
    End Function
    ''' <summary>
    ''' Checks kinds whose Sld_Inv_Status is 2 against the serial number found. In "Single" mode it
    ''' uses SerNo, where Nothing for an Integer means 0; otherwise it reads the serial-number
    ''' column of the grid's first row only. Returns False, after a message, for a missing unit or
    ''' on any error.
    ''' </summary>
    Public Function Check_sales_Duplicate_validation(ByVal Dgv_Serial As DataGridView, tmp_dw As DataView, type As String, Optional SerNo As Integer = 0) As Boolean
        '''To check whether the entered type is Available in Inventory or not
        Try
            If type = "Single" Then
                If tmp_dw.Item(0)("Sld_Inv_Status").ToString() = 2 Then
                    If SerNo = Nothing Then
                        Mod_Message.Bp_Confirm("Entered Imei Number Not Found in Inventory", "check_Sales_Duplicate_Validation", vbInformation)
                        Return False
                    End If
                End If
            Else
                With Dgv_Serial
                    For i As Integer = 0 To tmp_dw.Count - 1

                        If tmp_dw.Item(i)("Sl_Name").ToString() = "IMEI NO" Then
                            If tmp_dw.Item(i)("Sld_Inv_Status").ToString() = 2 Then
                                If .Item(FlexSer_Serno, 0).Value = 0 Then
                                    Mod_Message.Bp_Confirm("Entered Imei Number Not Found in Inventory", "check_Sales_Duplicate_Validation", vbInformation)
                                    Return False
                                End If

                            End If
                        ElseIf tmp_dw.Item(i)("Sl_Name").ToString() = "BATTERY NO" Then
                            If tmp_dw.Item(i)("Sld_Inv_Status").ToString() = 2 Then
                                If .Item(FlexSer_Serno, 0).Value = 0 Then
                                    Mod_Message.Bp_Confirm("Entered Battery Number Not Found in Inventory", "check_Sales_Duplicate_Validation", vbInformation)
                                    Return False
                                End If
                            End If
                        ElseIf tmp_dw.Item(i)("Sl_Name").ToString() = "CHARGER NO" Then
                            If tmp_dw.Item(i)("Sld_Inv_Status").ToString() = 2 Then
                                If .Item(FlexSer_Serno, 0).Value = 0 Then
                                    Mod_Message.Bp_Confirm("Entered Charger Number Not Found in Inventory", "check_Sales_Duplicate_Validation", vbInformation)
                                    Return False
                                End If
                            End If
                        ElseIf tmp_dw.Item(i)("Sl_Name").ToString() = "SERIAL NO" Then
                            If tmp_dw.Item(i)("Sld_Inv_Status").ToString() = 2 Then
                                If .Item(FlexSer_Serno, 0).Value = 0 Then
                                    Mod_Message.Bp_Confirm("Entered Serial Number Not Found in Inventory", "check_Sales_Duplicate_Validation", vbInformation)
                                    Return False
                                End If
                            End If
                        End If
                    Next
                End With
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Joins every grid cell, row by row and column by column, into the wrap string, so the grid's
    ''' column order defines the field order Parse_Sting reads. The local starts as Nothing, which
    ''' VB compares equal to "", so the block always runs; on error the message is shown and Nothing
    ''' is returned.
    ''' </summary>
    Public Function Create_WrapString(ByVal Dgv_Serial As DataGridView) As String
        '''Create warpstring after the counts are successfully validated 
        Dim wrapstring As String
        Try
            If wrapstring = "" Then
                With Dgv_Serial
                    For i As Integer = 0 To .RowCount - 1
                        For j As Integer = 0 To .Columns.Count - 1
                            wrapstring = wrapstring & .Item(j, i).Value & Row_Split
                        Next j
                        wrapstring = wrapstring & Col_Split
                    Next i
                End With
                Return wrapstring
            End If
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(MyFrm.Name, "Create_WrapString", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function
    ''' <summary>
    ''' Builds a one-row wrap string for an IMEI-only line: row number 1, the in-stock unit's
    ''' Ser_No, the module's ItemCode, the IMEI, three blank identifier fields and status 0. A
    ''' Ser_No of 0 makes Parse_Sting allocate a new number for the unit.
    ''' </summary>
    Public Function Create_WrapString_Single(Imei_number As String) As String
        Dim wrapstring As String
        Dim Serno As Integer
        Dim Imei_Str As String = ""
        Dim Battery_Str As String = ""
        Dim Serialno_Str As String = ""
        Dim Imei_No As String = Imei_number
        Try
            Sql = "Select Ser_No From Mast_Item_Serial Where Ser_Imei_no='" & Sql_Quote(Imei_No) & "' And Ser_Status=0"
            Serno = Val(Con.GetValue(Sql))
            wrapstring = wrapstring & 1 & Row_Split
            wrapstring = wrapstring & Serno & Row_Split
            wrapstring = wrapstring & ItemCode & Row_Split
            wrapstring = wrapstring & Imei_No & Row_Split
            ' These three empty locals fill fields 4 to 6, so battery, charger and serial are all
            ' blank whatever the locals are named.
            wrapstring = wrapstring & Imei_Str & Row_Split
            wrapstring = wrapstring & Battery_Str & Row_Split
            wrapstring = wrapstring & Serialno_Str & Row_Split
            wrapstring = wrapstring & 0 & Row_Split
            wrapstring = wrapstring & Col_Split
            Return wrapstring
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(MyFrm.Name, "Create_WrapString_Single", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function
    ''' <summary>
    ''' Returns the Ser_No of an in-stock unit (status 0) with this IMEI; on an error it shows the
    ''' message and returns 0, the default for Integer.
    ''' </summary>
    Public Function Check_Serial_Status(Imei_number As String) As Integer
        Dim Serno As Integer
        Dim Imei_No As String = Imei_number
        Try
            Sql = "Select Ser_No From Mast_Item_Serial Where Ser_Imei_no='" & Sql_Quote(Imei_No) & "' And Ser_Status=0"
            Serno = Val(Con.GetValue(Sql))
            Return Serno
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(MyFrm.Name, "Check_Serial_Status", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a quoted SQL literal: AB'12 becomes AB''12.
    ''' </summary>
    Private Function Sql_Quote(ByVal Value As String) As String
        Return Replace(Value, "'", "''")
    End Function
End Module
