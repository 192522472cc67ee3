' Loads the customer selected in a grid into this form's edit controls, or, when the form's Tag is
' "Audit", hands that customer to the audit detail view instead. The grid arrives as a late-bound
' sender, and every field is read from the current row by column name. Appending "" to each cell
' makes a null cell read as empty text, and Val makes it zero. Cell_Date turns blank or unparsable
' date cells into a fallback date. After an edit load, an audit record is written, and any failure
' is reported through ShowErrorMsg rather than raised.
Imports Bpartner.Mod_Customer
Imports Bpartner.Mod_User
Imports Bpartner.Mod_DataAccess
Imports Bpartner.Mod_Message
Imports Bpartner.ModCommon
Imports System.Data.SqlClient
Imports Bpartner.Mod_EnumTypes
Imports Newtonsoft.Json
Imports Bpartner.Mod_Interface
Imports Bpartner.Mod_Transaction

Partial Public Class FrmCustomer

    Private Sub Fill_Cust_Control(ByVal sender As Object)
        Try
            Dim ErrMsg As String

            ' The "Audit" tag is one-shot: both exits of this branch clear it, so the next call
            ' fills the form for editing.
            If Me.Tag = "Audit" Then
                ' This runs before the empty-grid check, so the General tab is brought forward
                ' even when no row is selected.
                Ts_Tab_General.PerformClick()
                If sender.RowCount = 0 OrElse sender.CurrentRow Is Nothing Then
                    Me.Tag = ""
                    Exit Sub
                End If
                ' The code is passed through Val, so a blank cell sends 0. The name is trimmed.
                Call Load_Audit_Mast_Details(Val(sender.Item(sender.Columns("Cust_Code").Index, sender.CurrentRow.Index).Value & ""), Me, Trim(sender.Item(sender.Columns("Cust_Name").Index, sender.CurrentRow.Index).Value & ""), "Edit Customer")
                Me.Tag = ""
                Exit Sub
            Else

                With sender
                    ' Any of these exits leaves ActionType and every control untouched and writes
                    ' no audit record.
                    If .RowCount = 0 Then Exit Sub
                    If .CurrentRow Is Nothing Then Exit Sub
                    If Val(.CurrentRow.Index) < 0 Then Exit Sub

                    ' ActionType is form-level state. It is set before the fields are filled, and
                    ' the audit step below tests it.
                    ActionType = "Edit"
                    Call Set_FormHead_Text(Lblformhead, ActionType, eId_Transaction.General, Enum_Purchase_Type.PT_Local, ClsTransaction.FromTransaction.Nt_None)
                    Me.TxtCustCode.Text = Val(.Item(.Columns("Cust_Code").Index, .CurrentRow.Index).Value & "")
                    Me.CmbCustTitle.Text = .Item(.Columns("Cust_Title").Index, .CurrentRow.Index).Value & ""
                    Me.TxtCustId.Text = .Item(.Columns("Cust_Id").Index, .CurrentRow.Index).Value & ""
                    Me.TxtCustName.Text = .Item(.Columns("Cust_Name").Index, .CurrentRow.Index).Value & ""
                    Me.TxtCustMobile.Text = .Item(.Columns("Cust_Mobile").Index, .CurrentRow.Index).Value & ""
                    Me.CmbCustType.Text = .Item(.Columns("Cust_Type_Name").Index, .CurrentRow.Index).Value & ""
                    ' Any nonzero value checks the box. For example, "1" or "-1" checks it, while
                    ' a blank cell gives Val 0 and leaves it unchecked. The other Allow flags
                    ' follow the same rule.
                    Me.ChkCustStatus.Checked = Not (Val(.Item(.Columns("Cust_Status").Index, .CurrentRow.Index).Value & "") = 0)
                    Me.CmbCustAreaCode.Text = .Item(.Columns("Cust_Area_Name").Index, .CurrentRow.Index).Value & ""
                    Me.TxtCustAddr1.Text = .Item(.Columns("Cust_Address_1").Index, .CurrentRow.Index).Value & ""
                    Me.TxtCustAddr2.Text = .Item(.Columns("Cust_Address_2").Index, .CurrentRow.Index).Value & ""
                    Me.TxtCustAddr3.Text = .Item(.Columns("Cust_Address_3").Index, .CurrentRow.Index).Value & ""
                    Me.TxtCustPlace.Text = .Item(.Columns("Cust_Place").Index, .CurrentRow.Index).Value & ""
                    Me.TxtCustCity.Text = .Item(.Columns("Cust_City").Index, .CurrentRow.Index).Value & ""
                    Me.TxtCustPin.Text = .Item(.Columns("Cust_PinCode").Index, .CurrentRow.Index).Value & ""
                    Me.CmbState.Text = .Item(.Columns("State_Name").Index, .CurrentRow.Index).Value & ""
                    Me.CmbCustPriceLevel.Text = .Item(.Columns("Cust_PriceLevel_Name").Index, .CurrentRow.Index).Value & ""
                    Me.CmbCustDiscount.Text = .Item(.Columns("Dis_Name").Index, .CurrentRow.Index).Value & ""
                    Me.ChkCustAllowCredit.Checked = Not (Val(.Item(.Columns("Cust_Credit_Allowed").Index, .CurrentRow.Index).Value & "") = 0)
                    Me.TxtCustCreditLimit.Text = .Item(.Columns("Cust_Credit_Limit").Index, .CurrentRow.Index).Value & ""
                    Me.TxtCustCreditDays.Text = .Item(.Columns("Cust_Credit_Days").Index, .CurrentRow.Index).Value & ""
                    Me.ChkCustAllowDelivery.Checked = Not (Val(.Item(.Columns("Cust_HomeDeliv_Allowed").Index, .CurrentRow.Index).Value & "") = 0)
                    Me.ChkCustAllowDiscount.Checked = Not (Val(.Item(.Columns("Cust_Discount_Allowed").Index, .CurrentRow.Index).Value & "") = 0)
                    Me.ChkCustAllowLoyalty.Checked = Not (Val(.Item(.Columns("Cust_Loyalty_Allowed").Index, .CurrentRow.Index).Value & "") = 0)
                    Me.ChkCustAllowScheme.Checked = Not (Val(.Item(.Columns("Cust_Offer_Allowed").Index, .CurrentRow.Index).Value & "") = 0)
                    Me.CmbCustGroups.Text = .Item(.Columns("Cust_Group_Name").Index, .CurrentRow.Index).Value & ""
                    ' A blank or non-date cell shows the date ClearAll gives: 1900/01/01 (no date) for
                    ' birth and marriage, today for the bond.
                    Me.DtpDOB.Value = Cell_Date(.Item(.Columns("Cust_DOB").Index, .CurrentRow.Index).Value, #1/1/1900#)
                    Me.DtpMD.Value = Cell_Date(.Item(.Columns("Cust_MD").Index, .CurrentRow.Index).Value, #1/1/1900#)
                    Me.TxtCustRemark.Text = .Item(.Columns("Cust_Emotion_Remark").Index, .CurrentRow.Index).Value & ""
                    Me.TxtCustPhoneRes.Text = .Item(.Columns("Cust_Phone_Res").Index, .CurrentRow.Index).Value & ""
                    Me.TxtCustTin.Text = .Item(.Columns("Cust_Tin_Number").Index, .CurrentRow.Index).Value & ""
                    Me.TxtCustEmail.Text = .Item(.Columns("Cust_Email").Index, .CurrentRow.Index).Value & ""
                    Me.TxtCustGstNo.Text = .item(.Columns("Cust_Gst_Number").Index, .CurrentRow.Index).Value & ""
                    Me.TxtBondno.Text = .item(.Columns("Cust_Bond_No").Index, .CurrentRow.Index).Value & ""
                    Me.DtpBondFrom.Value = Cell_Date(.Item(.Columns("Cust_Bond_From").Index, .CurrentRow.Index).Value, Today)
                    Me.DtpBondTo.Value = Cell_Date(.Item(.Columns("Cust_Bond_To").Index, .CurrentRow.Index).Value, Today)

                    ' Stored sales-type codes map to list positions: 1→0, 2→1, 5→2, 6→3 and 7→4.
                    ' For example, a code of 5 selects the third entry. Any other code, including
                    ' a blank cell (0), matches no branch and keeps the previous selection.
                    If Val(.Item(.Columns("Cust_Sales_Type").Index, .CurrentRow.Index).Value & "") = 1 Then
                        Cmb_Custsales_Type.SelectedIndex = 0
                    ElseIf Val(.Item(.Columns("Cust_Sales_Type").Index, .CurrentRow.Index).Value & "") = 2 Then
                        Cmb_Custsales_Type.SelectedIndex = 1
                    ElseIf Val(.Item(.Columns("Cust_Sales_Type").Index, .CurrentRow.Index).Value & "") = 5 Then
                        Cmb_Custsales_Type.SelectedIndex = 2
                    ElseIf Val(.Item(.Columns("Cust_Sales_Type").Index, .CurrentRow.Index).Value & "") = 6 Then
                        Cmb_Custsales_Type.SelectedIndex = 3
                    ElseIf Val(.Item(.Columns("Cust_Sales_Type").Index, .CurrentRow.Index).Value & "") = 7 Then
                        Cmb_Custsales_Type.SelectedIndex = 4
                    End If
                    Me.TxtTcsPerc.Text = .Item(.Columns("Cust_Tcs_Perc").Index, .CurrentRow.Index).Value & ""

                End With
            End If

            ' The audit branch has already exited, so this is reached only after a row was copied
            ' into the controls. It also runs if ActionType was already "Edit" from an earlier
            ' load.
            If ActionType = "Edit" Then

                ' Insert_Audit_Data reports failure as a non-empty message. Raising that message
                ' sends it to the same error display as any other exception in this method.
                ErrMsg = Insert_Audit_Data(0, Me, 0)
                If ErrMsg <> "" Then Throw New Exception(ErrMsg)

            End If

        Catch ex As Exception
            ' Errors are shown here and not rethrown, so callers never see an exception from this
            ' method.
            Call ShowErrorMsg(Me.Name, "Fill_Cust_Control", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The grid cell as a Date, or Blank_Date when it is blank or not a date.
    ''' </summary>
    Private Function Cell_Date(ByVal CellValue As Object, ByVal Blank_Date As Date) As Date
        ' Appending "" turns a Nothing or DBNull cell into empty text, which IsDate rejects.
        Dim Txt As String = CellValue & ""
        ' Parsing goes through text, so IsDate and CDate use the current culture's date format. A
        ' value such as "abc" falls through to Blank_Date.
        If IsDate(Txt) Then Return CDate(Txt)
        Return Blank_Date
    End Function

#Region "Properties set by the caller"
    ''' <summary>
    ''' FrmMain sets these on a new instance before it shows the form (Call_Menu).
    ''' </summary>
    Public Property FromMaster As Boolean
#End Region
End Class
