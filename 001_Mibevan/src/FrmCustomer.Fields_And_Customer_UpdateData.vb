' Saves the customer master record from the form, either as a new row with the next ledger number
' or as an update of the row shown on screen. UpdateData validates first, then builds one SQL
' statement from the controls and runs it inside a single transaction on the shared Con
' connection. Edits also write audit rows in that transaction. After the commit succeeds it
' confirms to the user and, for new customers only, may queue SMS or WhatsApp notices. The
' sales-type handler shows the bond fields only for higher sales-type entries, and those fields
' are saved whether shown or not.
Imports Mibevan.ModCommon
Imports Mibevan.ModCommon_Variables

Partial Public Class FrmCustomer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Empty string means a new customer; any other value updates the existing row, and only the
    ''' exact value "Edit" also writes audit records.
    ''' </summary>
    Dim ActionType As String
    ''' <summary>
    ''' Read only after a successful save of a new customer, to decide which notifications to queue.
    ''' </summary>
    Dim Cfg_SMS_NewCust, Cfg_WhatsApp_NewCust As Boolean
    Private TxtCustEmail As New ZendeNo.Bp_TextBox
    Private TxtCustGstNo As New ZendeNo.Bp_TextBox
    Private CmbState As New ComboBox
    Private TxtTcsPerc As New ZendeNo.Bp_TextBox
    ''' <summary>
    ''' Bond number, its label and the bond date range are shown or hidden together by the
    ''' sales-type handler below.
    ''' </summary>
    Private LblBondno As New Label
    Private TxtBondno As New ZendeNo.Bp_TextBox
    Private LblBondFrom As New Label
    Private DtpBondFrom As New DateTimePicker
    Private DtpBondTo As New DateTimePicker

    Friend WithEvents TxtCustId As ZendeNo.Bp_TextBox
    Friend WithEvents ChkCustStatus As System.Windows.Forms.CheckBox
    Friend WithEvents TxtCustCity As ZendeNo.Bp_TextBox
    Friend WithEvents TxtCustName As ZendeNo.Bp_TextBox
    Friend WithEvents TxtCustPin As ZendeNo.Bp_TextBox
    Friend WithEvents TxtCustPlace As ZendeNo.Bp_TextBox
    Friend WithEvents TxtCustAddr3 As ZendeNo.Bp_TextBox
    Friend WithEvents TxtCustRemark As ZendeNo.Bp_TextBox
    Friend WithEvents TxtCustAddr2 As ZendeNo.Bp_TextBox
    Friend WithEvents TxtCustAddr1 As ZendeNo.Bp_TextBox
    Friend WithEvents Ts As System.Windows.Forms.ToolStrip
    Friend WithEvents TxtCustCode As System.Windows.Forms.TextBox
    Friend WithEvents CmbCustTitle As System.Windows.Forms.ComboBox
    Friend WithEvents ChkCustAllowCredit As System.Windows.Forms.CheckBox
    Friend WithEvents ChkCustAllowDelivery As System.Windows.Forms.CheckBox
    Friend WithEvents ChkCustAllowLoyalty As System.Windows.Forms.CheckBox
    Friend WithEvents ChkCustAllowDiscount As System.Windows.Forms.CheckBox
    Friend WithEvents TxtCustCreditDays As ZendeNo.Bp_TextBox
    Friend WithEvents TxtCustCreditLimit As ZendeNo.Bp_TextBox
    Friend WithEvents CmbCustGroups As System.Windows.Forms.ComboBox
    Friend WithEvents CmbCustType As System.Windows.Forms.ComboBox
    Friend WithEvents TxtCustMobile As ZendeNo.Bp_TextBox
    Friend WithEvents TxtCustPhoneRes As ZendeNo.Bp_TextBox
    Friend WithEvents CmbCustAreaCode As System.Windows.Forms.ComboBox
    Friend WithEvents CmbCustPriceLevel As System.Windows.Forms.ComboBox
    Friend WithEvents ChkCustAllowScheme As System.Windows.Forms.CheckBox
    Friend WithEvents DtpDOB As System.Windows.Forms.DateTimePicker
    Friend WithEvents DtpMD As System.Windows.Forms.DateTimePicker
    Friend WithEvents TxtCustTin As ZendeNo.Bp_TextBox
    Friend WithEvents CmbCustDiscount As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Declared WithEvents so its selection change can drive the bond field visibility.
    ''' </summary>
    Private WithEvents Cmb_Custsales_Type As New ComboBox

    ''' <summary>
    ''' Insert data into table Mast_Customer with  New customer details
    ''' </summary>
    Private Function UpdateData() As Boolean
        ' Validation runs before any connection or transaction is opened, so a failed check leaves
        ' the database untouched and returns False.
        If Not Validateall_DistMast() Then
            Return False
        End If
        Dim CustCode As Long
        Dim TrailId As Long
        Dim StrError As String
        Try
            'Set Connection 
            Con.Open()
            ' Everything from here to the commit, including the audit rows on edit, succeeds or is
            ' rolled back as one unit.
            Con.BeginTransaction()              ' Begin transaction

            ' Empty action means insert; every other action goes to the update branch.
            If ActionType = "" Then
                ' Setting the number to itself changes nothing but takes a write lock on the row
                ' inside the transaction, so a concurrent save waits here instead of reading the
                ' same next number.
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Ledger Master'")
                ' Get Customer code
                CustCode = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'Ledger Master'")

                ' The new code is shown on the form because the insert below, the counter update
                ' and the notifications all read it back from this text box.
                TxtCustCode.Text = Val(CustCode)

                'New customer 

                Sql = Get_SqlCustomerMast()
                Sql = Sql + " values "
                ' Values must stay in the exact column order returned by Get_SqlCustomerMast;
                ' adding a column means changing both places together.
                Sql = Sql + "(" & Val(TxtCustCode.Text)                 ' Cust_Code
                ' Single quotes are doubled so that a name such as O'Neil stays inside the SQL
                ' string literal.
                Sql = Sql + ", '" + CmbCustTitle.Text.Replace("'", "''") + "'"             ' Cust_Title
                Sql = Sql + ", '" + TxtCustId.Text.Replace("'", "''") + "'"                ' Cust_Id
                Sql = Sql + ", '" + "" & "'"                            ' TNGST
                Sql = Sql + ", '" + TxtCustName.Text.Replace("'", "''") + "'"              ' Cust_Name
                ' The selected item's ItemData_Id is the stored key; if the combo has no
                ' selection, Items(-1) throws and the Catch rolls the transaction back.
                Sql = Sql + ", " & Val(CmbCustGroups.Items(CmbCustGroups.SelectedIndex).itemdata_id) ' Cust_Group
                Sql = Sql + ", " & Val(CmbCustType.Items(CmbCustType.SelectedIndex).itemdata_id) ' Cust_Type
                Sql = Sql + ", " & Val(CmbCustAreaCode.Items(CmbCustAreaCode.SelectedIndex).itemdata_id)    'Cust_Area
                Sql = Sql + ", '" + TxtCustAddr1.Text.Replace("'", "''") + "'"             ' Cust_Address_1
                Sql = Sql + ", '" + TxtCustAddr2.Text.Replace("'", "''") + "'"             ' Cust_Address_2
                Sql = Sql + ", '" + TxtCustAddr3.Text.Replace("'", "''") + "'"             ' Cust_Address_3
                Sql = Sql + ", '" + TxtCustPlace.Text.Replace("'", "''") + "'"             ' Cust_Place
                Sql = Sql + ", '" + TxtCustCity.Text.Replace("'", "''") + "'"              ' Cust_City
                Sql = Sql + ", '" + TxtCustPin.Text.Replace("'", "''") + "'"               ' Cust_Pincode
                Sql = Sql + ", '" + TxtCustMobile.Text.Replace("'", "''") + "'"            ' Cust_Mobile
                Sql = Sql + ", '" + TxtCustPhoneRes.Text.Replace("'", "''") + "'"          ' Cust_Phone
                ' CheckState converts to 0 for unchecked, 1 for checked and 2 for indeterminate.
                Sql = Sql + ", " & CInt(ChkCustAllowCredit.CheckState)  ' Cust_Credit_Allowed
                ' Val returns 0 for empty or non-numeric text and stops at the first invalid
                ' character, so "12.5abc" is stored as 12.5.
                Sql = Sql + ", " & Val(TxtCustCreditLimit.Text)         ' Cust_Credit_Limit
                Sql = Sql + ", " & Val(TxtCustCreditDays.Text)       ' Cust_Credit_Days
                ' 1900/01/01 acts as the "no date" value and is kept as is; any other date is
                ' moved to year 2000, keeping only month and day.
                If DtpDOB.Value <> "1900/01/01" Then
                    ' Example: 15 Aug 1985 at 10:30 becomes 15 Aug 2000 00:00:00. Year 2000 is a
                    ' leap year, so a 29 Feb birthday is still valid.
                    DtpDOB.Value = New Date(2000, DtpDOB.Value.Month, DtpDOB.Value.Day)
                End If
                ' The fixed invariant-culture format, for example 20000815 00:00:00, keeps the
                ' literal independent of the PC's regional settings.
                Sql = Sql + ", '" & DtpDOB.Value.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "'"                  ' Cust_Date_Of_Birth
                ' Same year-2000 rule as the birth date, applied to the marriage date.
                If DtpMD.Value <> "1900/01/01" Then
                    DtpMD.Value = New Date(2000, DtpMD.Value.Month, DtpMD.Value.Day)
                End If
                Sql = Sql + ", '" & DtpMD.Value.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "'"                   ' Cust_Marriage_Date
                Sql = Sql + ", " & CInt(ChkCustAllowDelivery.CheckState)    ' Cust_Home_Delivery_Allowed
                Sql = Sql + ", " & CInt(ChkCustAllowLoyalty.CheckState)     ' Cust_Loyalty_Allowed
                Sql = Sql + ", " & CInt(ChkCustAllowScheme.CheckState)      ' Cust_Offer_Allowed
                Sql = Sql + ", " & CInt(ChkCustAllowDiscount.CheckState)    ' Cust_Discount_Allowed
                Sql = Sql + ", " & Val(CmbCustPriceLevel.Items(CmbCustPriceLevel.SelectedIndex).itemdata_id)           ' Cust_Price_Level
                Sql = Sql + ", '" + TxtCustRemark.Text.Replace("'", "''") + "'"            ' Cust_Emotion_Remark

                Sql = Sql + ", '" + TxtCustTin.Text.Replace("'", "''") + "'"               ' Cust_Tin_Number
                ' The GST number and email have no trailing labels, so their column position is
                ' known only from the order in Get_SqlCustomerMast.
                Sql = Sql + ", '" + TxtCustGstNo.Text.Replace("'", "''") + "'"
                Sql = Sql + ", '" + TxtCustEmail.Text.Replace("'", "''") + "'"
                Sql = Sql & ", " & Val(Cmb_Custsales_Type.Items(Cmb_Custsales_Type.SelectedIndex).ItemData_Id)
                Sql = Sql & ", " & Val(CmbCustDiscount.Items(CmbCustDiscount.SelectedIndex).ItemData_Id)

                ' Active status comes from the checkbox state, 0 or 1, like the other flags.
                Sql = Sql & ", " & CInt(ChkCustStatus.CheckState)

                ' As with the other combos, the state's ItemData_Id is stored, not its text.
                Sql = Sql & ", " & Val(CmbState.Items(CmbState.SelectedIndex).Itemdata_Id)
                ' TCS percentage goes through Val, so a blank box is stored as 0.
                Sql = Sql & ", " & Val(TxtTcsPerc.Text)
                ' Bond number and dates are written even when the sales type has hidden these
                ' controls.
                Sql = Sql & ", '" + TxtBondno.Text.Replace("'", "''") + "'"
                Sql = Sql & ", '" & Sql_Date_Text(DtpBondFrom.Value) & "'"
                Sql = Sql & ", '" & Sql_Date_Text(DtpBondTo.Value) & "'"
                ' Record time and timestamp both come from the database server clock, not the
                ' client's.
                Sql = Sql + ", getdate()"                            ' RecTime
                Sql = Sql + ", getdate()"               ' Ts
                Sql = Sql & ")"


                ' Insert into Mast Customer
                Con.Execute(Sql)
                ' For New 
                Con.Execute("Update Ref_Number set ref_number = " & Val(TxtCustCode.Text) & " where Ref_Type = 'Ledger Master'")
            Else
                'For Edit
                Sql = "Update Mast_Customer set"
                ' The edit writes every editable column again, so the whole form state replaces
                ' the stored row.
                Sql = Sql + " Cust_Id = '" + TxtCustId.Text.Replace("'", "''") + "'"       ' Cust_Id
                Sql = Sql + ", Cust_Title = '" + CmbCustTitle.Text.Replace("'", "''") + "'"        ' Cust_Title
                Sql = Sql + ", Cust_Name = '" + TxtCustName.Text.Replace("'", "''") + "'"  ' Cust_Name
                Sql = Sql + ", Cust_Groups = " & Val(CmbCustGroups.Items(CmbCustGroups.SelectedIndex).itemdata_id)    ' Cust_Groups
                Sql = Sql + ", Cust_Type = " & Val(CmbCustType.Items(CmbCustType.SelectedIndex).itemdata_id)      ' Cust_Type
                Sql = Sql + ", Cust_Area_Code = " & Val(CmbCustAreaCode.Items(CmbCustAreaCode.SelectedIndex).itemdata_id)                ' Cust_Area_Code
                Sql = Sql + ", Cust_Address_1 = '" + TxtCustAddr1.Text.Replace("'", "''") + "'"    ' Cust_Address_1
                Sql = Sql + ", Cust_Address_2 = '" + TxtCustAddr2.Text.Replace("'", "''") + "'"    ' Cust_Address_2
                Sql = Sql + ", Cust_Address_3 = '" + TxtCustAddr3.Text.Replace("'", "''") + "'"   ' Cust_Address_3
                Sql = Sql + ", Cust_Place = '" + TxtCustPlace.Text.Replace("'", "''") + "'"    ' Cust_Place
                Sql = Sql + ", Cust_City = '" + TxtCustCity.Text.Replace("'", "''") + "'"  ' Cust_City
                Sql = Sql + ", Cust_PinCode = '" + TxtCustPin.Text.Replace("'", "''") + "'"    ' Cust_PinCode
                Sql = Sql + ", Cust_Mobile = '" + TxtCustMobile.Text.Replace("'", "''") + "'"  ' Cust_Mobile
                Sql = Sql + ", Cust_Phone_Res = '" + TxtCustPhoneRes.Text.Replace("'", "''") + "'" ' Cust_Phone_Res
                Sql = Sql + ", Cust_Credit_Allowed = " & CInt(ChkCustAllowCredit.CheckState)    ' Cust_Credit_Allowed
                Sql = Sql + ", Cust_Credit_Limit = " & Val(TxtCustCreditLimit.Text)     ' Cust_Credit_Limit
                Sql = Sql + ", Cust_Credit_Days = " & Val(TxtCustCreditDays.Text)           ' Cust_Credit_Days
                ' Unlike the insert path, birth and marriage dates are written exactly as picked,
                ' without moving them to year 2000.
                Sql = Sql + ", Cust_DOB = '" & DtpDOB.Value.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "'"   'Cust_DOB
                Sql = Sql + ", Cust_MD = '" & DtpMD.Value.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "'" ' Cust_MD
                Sql = Sql + ", Cust_HomeDeliv_Allowed = " & CInt(ChkCustAllowDelivery.CheckState)    ' Cust_HomeDeliv_Allowed
                Sql = Sql + ", Cust_Loyalty_Allowed = " & CInt(ChkCustAllowLoyalty.CheckState)    ' Cust_Loyalty_Allowed
                Sql = Sql + ", Cust_Offer_Allowed = " & CInt(ChkCustAllowScheme.CheckState)    ' Cust_Offer_Allowed
                Sql = Sql + ", Cust_Discount_Allowed = " & CInt(ChkCustAllowDiscount.CheckState) ' Cust_Discount_Allowed
                Sql = Sql + ", Cust_Price_Level = " & Val(CmbCustPriceLevel.Items(CmbCustPriceLevel.SelectedIndex).itemdata_id)   ' Cust_Price_Level
                Sql = Sql + ", Cust_Emotion_Remark = '" + TxtCustRemark.Text.Replace("'", "''") + "'"  ' Cust_Emotion_Remark
                Sql = Sql + ", Cust_Tin_Number = '" + TxtCustTin.Text.Replace("'", "''") + "'" ' Cust_Tin_Number
                ' The GST number and email are saved in the update as well, so both paths cover
                ' the same customer data.
                Sql = Sql + ", Cust_Gst_Number='" + TxtCustGstNo.Text.Replace("'", "''") + "'"
                Sql = Sql + ", Cust_Email='" + TxtCustEmail.Text.Replace("'", "''") + "'"
                ' In the update the status column comes before sales type, while the insert has it
                ' after the discount code; the order only matters in the insert's values list.
                Sql = Sql + ", Cust_Status = " & CInt(ChkCustStatus.CheckState)
                ' The sales-type key saved here is the same combo that decides whether the bond
                ' fields are visible.
                Sql = Sql & ", Cust_Sales_Type=" & Val(Cmb_Custsales_Type.Items(Cmb_Custsales_Type.SelectedIndex).Itemdata_Id)
                Sql = Sql & ", Cust_Dis_Code=" & Val(CmbCustDiscount.Items(CmbCustDiscount.SelectedIndex).ItemData_Id)
                ' The state key is read from the selected item in the same way as in the insert.
                Sql = Sql & ", Cust_State_Code=" & Val(CmbState.Items(CmbState.SelectedIndex).Itemdata_Id)
                ' TCS percentage again goes through Val, so blank text is saved as 0.
                Sql = Sql + ", Cust_Tcs_Perc=" & Val(TxtTcsPerc.Text)
                ' Bond fields are overwritten from the controls even when they are hidden.
                Sql = Sql + ", Cust_Bond_No='" + TxtBondno.Text.Replace("'", "''") + "'"
                Sql = Sql + ", Cust_Bond_From='" & Sql_Date_Text(DtpBondFrom.Value) & "'"
                Sql = Sql + ", Cust_Bond_To='" & Sql_Date_Text(DtpBondTo.Value) & "'"
                ' Only the timestamp is refreshed on edit; the record time set at insert is left
                ' as it was.
                Sql = Sql + ", Ts = Getdate()"
                ' The key comes from the code box, which was filled when the customer was loaded,
                ' so the customer code itself never changes on edit.
                Sql = Sql + " where Cust_Code = " & Val(TxtCustCode.Text)
                'Execute query 
                Con.Execute(Sql)
                ' Audit rows are written only for the "Edit" action; other non-empty actions
                ' update without an audit trail.
                If ActionType = "Edit" Then
                    ' One trail id is shared by the audit master row and its data rows.
                    TrailId = Get_RefNum("AUDIT", True)
                    ' The customer code is passed twice, as both the reference and the record id
                    ' of the audit entry.
                    StrError = Insert_Audit_Master(TrailId, Val(TxtCustCode.Text), Val(TxtCustCode.Text), "Master", "Edit Customer", ActionType)
                    ' An error comes back as a non-empty string; turning it into an exception
                    ' rolls back the customer update too.
                    If StrError <> "" Then
                        Throw New Exception(StrError)
                    End If

                    'Get data from form controls Insert into table Audit_Data
                    StrError = ModCommon.Insert_Audit_Data(TrailId, Me, Val(TxtCustCode.Text), False)
                    ' As with the master row, a returned error string rolls back the whole edit.
                    If StrError <> "" Then
                        Throw New Exception(StrError)
                    End If

                    ' The counter is stored only after both audit inserts have reported no error.
                    Set_RefNum("Audit", TrailId)
                End If
            End If

            ' Reached only if every statement above succeeded, so a commit always covers the
            ' customer row and, on edit, its audit rows.
            Con.CommitTransaction()
        Catch ex As Exception
            'While committing the changes if any error occur then Rollback transaction
            Con.RollBack()
            ' The connection is closed here and again in Finally, which also runs on this Return
            ' False path.
            Con.Close()
            ' The caller gets False and the user sees the error, so the form can still be
            ' corrected and saved again.
            ShowErrorMsg(Me.Name, "UpdateData", ex, "", MsgBoxStyle.Critical)
            Return False
        Finally
            ' Runs after both the committed and the failed path.
            Con.Close()
        End Try


        'Update success message box
        Bp_Confirm("Customer ID : <B>" & TxtCustId.Text & "</B> updated sucessfully", "Customer", MessageBoxIcon.None)
        ' Notification errors are caught separately because the customer is already committed;
        ' they are reported but the function still returns True.
        Try
            ' send sms to new customer
            If Inst_Module_EasyReach Then
                ' Only new customers are notified; edits never queue messages.
                If ActionType = "" Then
                    ' Length must be exactly 10 characters, so numbers with a prefix or spaces are
                    ' skipped without any message.
                    If TxtCustMobile.Text.Length = 10 Then
                        If Cfg_SMS_NewCust = True Then
                            ' The first argument picks the notification kind, and the new customer
                            ' code is passed so the notice can refer to that record.
                            StrError = ModTransaction.Insert_SMS_Notify(2002, Val(TxtCustCode.Text), "", Till_Name, Login_Id, "")
                            If StrError <> String.Empty Then
                                Throw New Exception(StrError)
                            End If
                        End If
                        ' The WhatsApp notice is checked independently, so both kinds can be
                        ' queued for the same customer.
                        If Cfg_WhatsApp_NewCust = True Then
                            StrError = ModTransaction.Insert_SMS_Notify(4002, Val(TxtCustCode.Text), "", Till_Name, Login_Id, "")
                            If StrError <> String.Empty Then
                                Throw New Exception(StrError)
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Shown under a separate name so the log tells a post-save failure apart from a failed
            ' save.
            ShowErrorMsg(Me.Name, "After UpdateData", ex, "", MsgBoxStyle.Critical)
            ' True is returned because the save itself succeeded; only the follow-up notice
            ' failed.
            Return True
        End Try
        Return True
    End Function

    Private Sub Cmb_Custsales_Type_SelectedIndexChanged(sender As Object, e As EventArgs)
        Try
            ' Index 2 and above show the bond fields, while 0 and 1 hide them. A cleared selection
            ' (-1) falls into the hide branch.
            If Cmb_Custsales_Type.SelectedIndex > 1 Then
                LblBondno.Visible = True
                TxtBondno.Visible = True
                DtpBondFrom.Visible = True
                DtpBondTo.Visible = True
                LblBondFrom.Visible = True
            ElseIf Cmb_Custsales_Type.SelectedIndex < 2 Then
                ' Hiding only changes visibility; values already typed stay in the controls and
                ' are still saved.
                LblBondno.Visible = False
                TxtBondno.Visible = False
                DtpBondFrom.Visible = False
                DtpBondTo.Visible = False
                LblBondFrom.Visible = False
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Cmb_Custsales_Type_SelectedIndexChanged", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
