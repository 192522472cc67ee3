' Validates gift voucher serial numbers against the voucher master, head and serial tables, and
' records issue or redeem transactions for them. Validate_Gift_Issue_Or_Redeemed returns an error
' message, an empty string when the checks pass, or a data record when asked for one.
' Insert_Gift_Issue_Data splits comma-separated parallel lists and reserves a header number from
' Ref_Number. It writes the header through the shared Cls_GiftCoupon, then validates and writes
' one detail row per serial, creating the serial row first for some serial types. Every routine
' reports failure as a returned message rather than an exception.
Option Strict Off
Option Explicit On

Module Module_GiftCoupon
    ''' <summary>
    ''' One instance shared by every call; its fields are reassigned before each header and detail
    ''' insert, so values from an earlier call remain until overwritten.
    ''' </summary>
    Dim Cls_GiftCoupon As New Cls_Gift_Voucher

    ''' <summary>
    ''' Evaluated once, when the module is first used; Insert_Gift_Issue_Data has a parameter of the
    ''' same name that hides it inside that method.
    ''' </summary>
    Dim Prop_SystemDate As Date = GetSqlDate()
    Private Prop_Tran_No As Int32
    Private Prop_Gift_TranType As Integer
    Private Prop_Tran_Amt As Double
    Private Prop_PaymRef_No As Integer
    Private Prop_Ctr_Code As String
    Private Prop_User_Id As String

    Private Prop_Accvouch_no As Integer

    ''' <summary>
    ''' These properties only store and return their backing fields, with no checks.
    ''' </summary>
    Public Property prop_Tranno() As Integer
        Get
            prop_Tranno = Prop_Tran_No
        End Get
        Set(ByVal Value As Integer)
            Prop_Tran_No = Value
        End Set
    End Property
    Public Property prop_voucherNo() As Integer
        Get
            prop_voucherNo = Prop_Accvouch_no
        End Get
        Set(ByVal Value As Integer)
            Prop_Accvouch_no = Value
        End Set
    End Property

    Public Property prop_Tran_payment_no() As Integer
        Get
            prop_Tran_payment_no = Prop_PaymRef_No
        End Get
        Set(ByVal value As Integer)
            Prop_PaymRef_No = value
        End Set
    End Property

    Public Property prop_TranAmt() As Double
        Get
            prop_TranAmt = Prop_Tran_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Tran_Amt = value
        End Set
    End Property

    Public Property Prop_TranType() As Integer
        Get
            Return Prop_Gift_TranType
        End Get
        Set(ByVal value As Integer)
            Prop_Gift_TranType = value
        End Set
    End Property

    Public Property Prop_Gift_Ctrcode As String
        Get
            Return Prop_Ctr_Code
        End Get
        Set(value As String)
            Prop_Ctr_Code = value
        End Set
    End Property
    Public Property Prop_Gift_UserId As String
        Get
            Return Prop_User_Id
        End Get
        Set(value As String)
            Prop_User_Id = value
        End Set
    End Property

    ''' <summary>
    ''' Prefix of a data record from Validate_Gift_Issue_Or_Redeemed, so a caller can tell a record
    ''' from an error message by how the result starts.
    ''' </summary>
    Public Serial_Data_found As String = "<<DATA>>"

    ''' <summary>
    ''' These texts are returned as results, not raised, so the caller decides how to show them.
    ''' </summary>
    Private String_NotFound As String = "Entered serial number not found ..."
    Private String_Redeem As String = "Entered serial number already Redeemed ..."
    Private String_Issued As String = "Entered serial number already Issued/sold ..."
    Private String_Blocked As String = "Entered serial number already Blocked ..."
    Private String_Cancelled As String = "Entered serial number already Cancelled ..."
    Private String_NotIssued As String = "Entered serial number not Issued ..."
    Private String_Returned As String = "Entered serial number already returned ..."
    Private String_DateValid As String = "Entered serial number date not valid ..."
    Private String_Mismatch As String = "Mismatch between serial count and sequence count ..."

    ''' <summary>
    ''' Returns "" when the serial passes the checks for Action_Type (1 issue, 2 redeem, 3 select,
    ''' per the branch comments) and is_GetData is False. Otherwise it returns the first failing
    ''' message or, with is_GetData True, a "!#%&amp;"-delimited record. Action_Type is never
    ''' checked when is_GetData is True, so the record is built for any action that passes.
    ''' </summary>
    Public Function Validate_Gift_Issue_Or_Redeemed(ByVal SerialNo As String,
                                              ByVal Master_code As Integer, _
                                              ByVal Action_Type As Integer, _
                                              ByVal is_GetData As Boolean) As String
        ' Stays 0 when the master has no head rows, which skips both the type 1 and type 2 rules
        ' below.
        Dim _Gift_serialNo_type As Integer

        ' Stays 0 when no serial row is found, so the issue and redeem status checks then pass.
        Dim _Gift_Status As Integer
        Dim _Gift_ValidFrom As Date
        Dim _Gift_ValidTill As Date

        Dim SqlSystemDate As Date
        SqlSystemDate = GetSqlDate()
        Dim Data_View_Section As New DataView
        Dim dataview_Gift_voucher_head As DataView = New DataView()
        Dim Gift_data_string As String = ""
        Dim Gift_value_string As String = ""
        Try
            ' Grouping by head value gives one row per distinct value. The MAX is per group, so
            ' row 0 supplies the serial type and all rows supply the value list used later.
            sql = "Select max(Gv_Serialno_type) Gv_Serialno_type, Gvh_Value from Mast_Gift_Voucher "
            sql += " Inner join Mast_Gift_Voucher_Head on Gv_code=Gvh_Gv_code "
            sql += " Where Gv_code= " & Master_code
            sql += " Group by gvh_value"
            ' The named table is removed and then refilled before being read back through
            ' Con.Con_DataSet; the serial lookup below repeats this pattern.
            Con.Remove_DataTable("Mast_coupon_Validate", False)
            Con.Fill_DataSet(sql, "Mast_Coupon_Validate", False)
            dataview_Gift_voucher_head = New DataView(Con.Con_DataSet.Tables("Mast_coupon_Validate"))
            If dataview_Gift_voucher_head.Count > 0 Then
                _Gift_serialNo_type = dataview_Gift_voucher_head.Item(0)("Gv_Serialno_Type")
            End If

            sql = "Select * from Mast_gift_voucher_Serial"
            ' Single quotes in the serial are doubled to keep the SQL literal intact; Master_code
            ' is an integer and is concatenated directly.
            sql += " Where Gvs_Gv_Code = " & Master_code & " And Gvs_Serial_no = '" & Replace(SerialNo, "'", "''") & "'"
            Con.Remove_DataTable("Mast_Validate_Serial_No", False)
            Con.Fill_DataSet(sql, "Mast_Validate_Serial_No", False)
            Data_View_Section = New DataView(Con.Con_DataSet.Tables("Mast_Validate_Serial_No"))

            If Data_View_Section.Count > 0 Then
                ' For type 2 an existing row for this serial means it is already used, so any
                ' match is reported as redeemed before status is read.
                If _Gift_serialNo_type = 2 Then
                    Validate_Gift_Issue_Or_Redeemed = String_Redeem
                    Exit Function
                End If

                _Gift_Status = Val(Data_View_Section(0)("Gvs_status") & "")
                ' A NULL date in either column cannot be assigned to a Date, so it throws and the
                ' catch returns the exception message.
                _Gift_ValidFrom = Data_View_Section(0)("Gvs_Valid_From")
                _Gift_ValidTill = Data_View_Section(0)("Gvs_Valid_To")
            Else
                ' Type 1 requires the serial row to exist; other types carry on with status 0 and
                ' default dates.
                If _Gift_serialNo_type = 1 Then
                    Validate_Gift_Issue_Or_Redeemed = String_NotFound
                    Exit Function
                End If
            End If

            If Action_Type = 1 Then 'Issue
                ' Issue rejects statuses 1 to 5; status 0, or any other value, passes.
                If _Gift_Status = 1 Then
                    Validate_Gift_Issue_Or_Redeemed = String_Issued
                    Exit Function

                ElseIf _Gift_Status = 2 Then
                    Validate_Gift_Issue_Or_Redeemed = String_Cancelled
                    Exit Function

                ElseIf _Gift_Status = 3 Then
                    Validate_Gift_Issue_Or_Redeemed = String_Redeem
                    Exit Function

                ElseIf _Gift_Status = 4 Then
                    Validate_Gift_Issue_Or_Redeemed = String_Blocked
                    Exit Function

                ElseIf _Gift_Status = 5 Then
                    Validate_Gift_Issue_Or_Redeemed = String_Returned
                    Exit Function

                End If
            ElseIf Action_Type = 2 Then 'Redeem

                ' Redeem rejects only statuses 3 and 5, so a serial with status 1 can be redeemed.
                If _Gift_Status = 3 Then
                    Validate_Gift_Issue_Or_Redeemed = String_Redeem
                    Exit Function

                ElseIf _Gift_Status = 5 Then
                    Validate_Gift_Issue_Or_Redeemed = String_Returned
                    Exit Function
                End If
            ElseIf Action_Type = 3 Then ' Select
                ' Select applies only to type 1: statuses 0 and 2 to 5 are rejected, leaving
                ' status 1, or any other value, to reach the date check.
                If _Gift_serialNo_type = 1 Then
                    If _Gift_Status = 0 Then
                        Validate_Gift_Issue_Or_Redeemed = String_NotIssued
                        Exit Function

                    ElseIf _Gift_Status = 2 Then
                        Validate_Gift_Issue_Or_Redeemed = String_Cancelled
                        Exit Function

                    ElseIf _Gift_Status = 3 Then
                        Validate_Gift_Issue_Or_Redeemed = String_Redeem
                        Exit Function

                    ElseIf _Gift_Status = 4 Then
                        Validate_Gift_Issue_Or_Redeemed = String_Blocked
                        Exit Function


                    ElseIf _Gift_Status = 5 Then
                        Validate_Gift_Issue_Or_Redeemed = String_Returned
                        Exit Function
                    End If

                    ' A valid-from date in year 1900 skips the range check entirely.
                    If Not (DateAndTime.Year(_Gift_ValidFrom) = 1900) Then

                        ' Both bounds are inclusive and compared as full Date values, time of day
                        ' included.
                        If SqlSystemDate < _Gift_ValidFrom Or _
                        SqlSystemDate > _Gift_ValidTill Then
                            Gift_data_string = String_DateValid
                            Gift_data_string += vbLf
                            ' For example, this yields the date message, then a line "Valid date
                            ' range 01/01/2024 - 31/12/2024".
                            Gift_data_string += "Valid date range " & Format(_Gift_ValidFrom, "dd/MM/yyyy") & " - " & Format(_Gift_ValidTill, "dd/MM/yyyy")
                            Validate_Gift_Issue_Or_Redeemed = Gift_data_string
                            Exit Function
                        End If
                    End If
                End If
            End If

            ' Each field, including the last, ends with "!#%&", so splitting the record gives
            ' seven parts, the seventh empty. A type 1 serial reaches here only if its row exists,
            ' so row 0 is present.
            If is_GetData Then
                If _Gift_serialNo_type = 1 Then
                    Gift_data_string = Serial_Data_found & "!#%&"
                    Gift_data_string &= Data_View_Section(0)("Gvs_Serial_No") & "!#%&"
                    ' The balance is value minus value used. For example, 500 and 120 give 380,
                    ' making a record such as "<<DATA>>!#%&ABC1!#%&380!#%&17!#%&4!#%&9!#%&".
                    Gift_data_string += Val(Data_View_Section(0)("Gvs_Value") & "") - Val(Data_View_Section(0)("Gvs_Value_Used") & "") & "!#%&"
                    Gift_data_string += Val(Data_View_Section(0)("Gvs_Code") & "") & "!#%&"              ' "" is for getting the value from the dataTable
                    Gift_data_string += Val(Data_View_Section(0)("Gvs_Gv_Code") & "") & "!#%&"          ' if the value is empty then Val() converts it to zero
                    Gift_data_string += Val(Data_View_Section(0)("Gvs_Gvh_Code") & "") & "!#%&"
                ElseIf _Gift_serialNo_type = 2 Or _Gift_serialNo_type = 0 Then
                    ' All head values for the master are joined with "##", for example "100##500",
                    ' in place of a single balance.
                    For i = 0 To dataview_Gift_voucher_head.Count - 1
                        If Not Gift_value_string = "" Then
                            Gift_value_string += "##"
                        End If
                        Gift_value_string &= dataview_Gift_voucher_head(i)("Gvh_Value")
                    Next
                    Gift_data_string = Serial_Data_found & "!#%&"
                    Gift_data_string += SerialNo & "!#%&"
                    Gift_data_string += Gift_value_string & "!#%&"
                    ' Zero fills the serial code and head code slots, and Master_code comes from
                    ' the argument, because there may be no serial row.
                    Gift_data_string += 0 & "!#%&"
                    Gift_data_string += Master_code & "!#%&"
                    Gift_data_string += 0 & "!#%&"
                End If
                ' For a serial type other than 0, 1 or 2 the string is still empty here, so the
                ' result is the same "" as success.
                Validate_Gift_Issue_Or_Redeemed = Gift_data_string
            Else
                Validate_Gift_Issue_Or_Redeemed = String.Empty
            End If
        Catch ex As Exception
            ' The error is shown, and its message is also returned so the caller sees a non-empty
            ' result.
            ShowErrorMsg("Module_gift_coupon", "Validate_Gift_Issue_Or_Redeemed", ex, "", MsgBoxStyle.Critical)
            Validate_Gift_Issue_Or_Redeemed = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Returns a message when any row's value in Column_name equals serialno, and "" otherwise.
    ''' With Option Strict Off the cell value and string are compared late-bound.
    ''' </summary>
    Public Function Check_Coupon_Exists(ByVal sender As DataGridView, _
                                        ByVal Column_name As String, _
                                        ByVal serialno As String) As String

        Dim Data_view_Section = New DataView
        Try
            With sender
                If .RowCount > 0 Then
                    For i As Integer = 0 To .RowCount - 1
                        If .Item(Column_name, i).Value = serialno Then
                            Check_Coupon_Exists = "Coupon No Alread Entered"
                            Exit Function
                        End If
                    Next

                End If
            End With
            Check_Coupon_Exists = ""
        Catch ex As Exception
            Check_Coupon_Exists = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Serial numbers, serial codes, master codes, values and head codes arrive as comma-separated
    ''' lists matched by position. Returns Nothing on success or an error message; Action_type is
    ''' used both for validation and as the detail status.
    ''' </summary>
    Public Function Insert_Gift_Issue_Data(ByVal Action_type As Enum_Gift_voucher_Status, _
                                            ByVal Gift_voucher_type As Enum_GiftVoucher_SerialType, _
                                            ByVal Gift_Serial_number_String As String, _
                                            ByRef gift_Ser_code As String, _
                                            ByVal Gift_Master_code As String, _
                                            ByVal Gift_value As String, _
                                            ByVal Gift_Head_code As String, _
                                            ByVal Prop_Tran_Type As ClsTransaction.Transaction, _
                                            ByVal Prop_Tran_No As Integer, _
                                            ByVal prop_Tran_payment_no As Integer, _
                                            ByVal Prop_SystemDate As Date, _
                                            ByVal Prop_Tran_Amt As Double) As String

        Dim LineSplitter As String = ","

        Dim Gift_Serial_number As String()
        Dim Gift_Serial_code As String()
        Dim Gift_Master_code_array As Object()
        Dim Gift_Head_code_array As Object()

        Dim Gift_Value_array As String()
        Dim Counter As Integer
        Dim Code_counter As Integer


        Dim Prev_Gift_Master_code As Integer
        Dim Prev_Gift_Head_Code As Integer

        Dim Gift_hDr_code As Integer

        Dim New_Serial_Code As Integer

        Dim Insert_Result As String
        Dim Return_Result As String

        Try
            ' Split on an empty string gives one empty element, so an empty list still produces
            ' one iteration.
            Gift_Serial_number = Split(Gift_Serial_number_String, LineSplitter)
            Gift_Serial_code = Split(gift_Ser_code, LineSplitter)
            Gift_Master_code_array = Split(Gift_Master_code, LineSplitter)
            Gift_Head_code_array = Split(Gift_Head_code, LineSplitter)

            Gift_Value_array = Split(Gift_value, LineSplitter)

            ' Only the serial and serial code counts are compared. A value list shorter than the
            ' serial list throws in the loop, after the header has been written, and the message
            ' is returned.
            If Not Gift_Serial_number.Length = Gift_Serial_code.Length Then
                Insert_Gift_Issue_Data = String_Mismatch
                Exit Function
            End If

            ' A master or head list with a single entry applies that code to every serial, because
            ' the loop only switches codes when the list has more than one entry.
            Prev_Gift_Master_code = Gift_Master_code_array(0)
            Prev_Gift_Head_Code = Gift_Head_code_array(0)

            ' The type passed in is replaced with the stored serial type of the first master code.
            Gift_voucher_type = Val(Con.GetValue("Select Gv_Serialno_type from Mast_Gift_Voucher Where Gv_Code=" & Prev_Gift_Master_code) & "")

            ' This is for Entering the Head
            Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Giftvoucher Tran'")
            ' The self-assigning UPDATE just above touches the counter row before it is read. The
            ' new header code is the current counter plus one (NULL read as 0), and the counter is
            ' written back only after all details succeed.
            Gift_hDr_code = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'Giftvoucher Tran'")


            ' The header records counter and user from the Till_Name and Login_Id globals, and
            ' voucher number 0.
            With Cls_GiftCoupon
                .Gift_Head_Tran_Type = Prop_Tran_Type
                .Gift_Head_Tran_No = Val(Prop_Tran_No)
                .Gift_Head_Tran_Code = Val(Gift_hDr_code)
                .Gift_Head_Date = Prop_SystemDate
                .Gift_Head_Amt = Prop_Tran_Amt
                .Gift_Head_Paym_RefNo = Val(prop_Tran_payment_no)
                .Gift_Head_Voucher_No = 0
                .Gift_Voucher_Ctr_Code = Till_Name
                .Gift_Voucher_User_ID = Login_Id
                Insert_Result = .Insert_Tran_Gift_Voucher_Head(Con)
                ' A non-empty insert result is rethrown so the catch returns it as this method's
                ' result.
                If Not Insert_Result = "" Then Throw New Exception(Insert_Result)
            End With

            For Counter = 0 To UBound(Gift_Serial_number)

                If Gift_Master_code_array.Length > 1 Then
                    ' The serial type is re-queried only when the master code changes from the
                    ' previous serial. For masters "4,4,7" that means two queries: before the loop
                    ' and at position 2.
                    If Prev_Gift_Master_code <> Gift_Master_code_array(Counter) Then
                        Prev_Gift_Master_code = Gift_Master_code_array(Counter)
                        Gift_voucher_type = Val(Con.GetValue("Select Gv_Serialno_type from Mast_Gift_Voucher Where Gv_Code=" & Prev_Gift_Master_code) & "")
                    End If
                End If

                If Gift_Head_code_array.Length > 1 Then
                    If Prev_Gift_Head_Code <> Gift_Head_code_array(Counter) Then
                        Prev_Gift_Head_Code = Gift_Head_code_array(Counter)
                    End If
                End If

                ' For these types the serial row does not exist yet. A new serial code is
                ' reserved, the serial is validated, the row and detail are inserted, and then the
                ' serial counter is advanced.
                If Gift_voucher_type = Enum_GiftVoucher_SerialType.EnterManually Or _
                        Gift_voucher_type = Enum_GiftVoucher_SerialType.NotRequired Then
                    ' This is for Entering the Serials


                    Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Giftvoucher Serial'")
                    New_Serial_Code = Con.GetValue("Select isnull(Ref_number, 0) + 1 from Ref_Number where Ref_Type = 'Giftvoucher Serial'")

                    ' With is_GetData False a passing serial returns "". For type 2 an existing
                    ' row for the same serial fails here, which stops it being created twice.
                    Insert_Result = Validate_Gift_Issue_Or_Redeemed(Gift_Serial_number(Counter), Prev_Gift_Master_code, Action_type, False)
                    If Not Insert_Result = "" Then Throw New Exception(Insert_Result)


                    ' The value string is converted to Double when passed, so a non-numeric entry
                    ' throws, and the book code is 0.
                    Return_Result = Insert_Manual_Gift_Serial_Entry(New_Serial_Code, Prev_Gift_Master_code, Gift_Serial_number(Counter), Gift_Value_array(Counter), 0)
                    If Not Return_Result = "" Then Throw New Exception(Return_Result)

                    With Cls_GiftCoupon
                        .Gift_Head_Tran_Code = Val(Gift_hDr_code)
                        .Gift_Serial_code = Val(New_Serial_Code)
                        .Gift_voucher_value = Gift_Value_array(Counter)
                        .Gift_voucher_Status = Action_type
                        Insert_Result = .Insert_Tran_Gift_Voucher_Dtl(Con)
                        If Not Insert_Result = "" Then Throw New Exception(Insert_Result)
                    End With

                    ' The counter is advanced for each serial so the next iteration's read yields
                    ' a higher code.
                    Con.Execute("Update Ref_Number set Ref_number=" & New_Serial_Code & " where Ref_type='Giftvoucher Serial'")


                ElseIf Gift_voucher_type = Enum_GiftVoucher_SerialType.Required Then
                    ' Here the serial row already exists, so its code is taken from the serial
                    ' code list at the same position.
                    Insert_Result = Validate_Gift_Issue_Or_Redeemed(Gift_Serial_number(Counter), Prev_Gift_Master_code, Action_type, False)
                    If Not Insert_Result = "" Then Throw New Exception(Insert_Result)

                    With Cls_GiftCoupon
                        .Gift_Head_Tran_Code = Val(Gift_hDr_code)
                        .Gift_Serial_code = Val(Gift_Serial_code(Counter))
                        .Gift_voucher_value = Gift_Value_array(Counter)
                        .Gift_voucher_Status = Action_type
                        Insert_Result = .Insert_Tran_Gift_Voucher_Dtl(Con)
                        If Not Insert_Result = "" Then Throw New Exception(Insert_Result)
                    End With

                End If
            Next


            ' The header counter is advanced last, so it moves only when every detail row was
            ' written.
            Con.Execute("Update Ref_Number set Ref_number=" & Gift_hDr_code & " where Ref_type='Giftvoucher Tran'")

            ' Nothing compares equal to "" in Visual Basic string comparison, so callers testing
            ' for an empty result treat this as success.
            Insert_Gift_Issue_Data = Nothing
        Catch ex As Exception
            ' This method issues no rollback, so rows written before the failure remain unless the
            ' connection undoes them.
            Insert_Gift_Issue_Data = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Values are positional, so they must follow the column order of Mast_Gift_Voucher_Serial. The
    ''' row starts with status 0, used value 0, two empty strings and the server's current date, and
    ''' "" is returned on success.
    ''' </summary>
    Private Function Insert_Manual_Gift_Serial_Entry(ByVal Serial_code As Integer,
                                                     ByVal Master_code As Integer,
                                                     ByVal Serial_no As String, Gift_Value As Double, _
                                                     Book_code As Integer) As String

        Try

            Sql = "Insert Into Mast_Gift_Voucher_Serial Values ("
            Sql += Val(Serial_code) & ","
            Sql += Val(Master_code) & ","
            Sql += Val(Book_code) & ","
            Sql += "'" & Replace(Serial_no, "'", "''") & "',"
            Sql += "0,"
            Sql += Val(Gift_Value) & ","
            Sql += "0,"
            Sql += "'',"
            Sql += "'',"
            Sql += "getdate())"
            Con.Execute(Sql)

            Insert_Manual_Gift_Serial_Entry = ""

        Catch ex As Exception
            Insert_Manual_Gift_Serial_Entry = ex.Message
        End Try
    End Function


End Module
