' Loads the distributor row selected in a grid into this form's edit controls. The sender is used
' late-bound as a grid: each field is read from the current row by column name, and joined with ""
' so a null cell becomes empty text. Numeric and flag columns also pass through Val. In audit mode
' the method only hands the row's code and name to the audit loader and returns. Otherwise it
' switches to Edit, fills every control, loads extra contacts for the code it just wrote, then
' records audit data.
#Region "Imports"

Imports System.Drawing.Printing
Imports Microsoft.Office.Interop
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json.Serialization
Imports System.Data.SqlClient


#End Region

Partial Public Class FrmDistributor
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' The sender must offer Item, Columns, CurrentRow and RowCount at run time. A column name it
    ''' lacks raises an error that the Catch below handles.
    ''' </summary>
    Private Sub Fill_Dist_Control(ByVal sender As Object)

        Try
            ' The "Audit" tag is a one-shot mode. The general tab is opened before the audit
            ' details are loaded for the selected row.
            If Me.Tag = "Audit" Then

                Ts_Tab_General.PerformClick()

                Load_Audit_Mast_Details(Val(sender.Item(sender.Columns("Dist_Code").Index, sender.CurrentRow.Index).Value & ""), Me, Trim(sender.Item(sender.Columns("Dist_Name").Index, sender.CurrentRow.Index).Value & ""), "Edit Dist")


                ' Clearing the tag means the next call takes the normal fill path.
                Me.Tag = ""
                Exit Sub

            End If

            With sender

                ' Leave quietly on an empty grid or with no current row, so nothing below reads a
                ' missing row.
                If .RowCount = 0 Then Exit Sub
                If .CurrentRow Is Nothing Then Exit Sub

                If Val(.CurrentRow.Index) < 0 Then Exit Sub

                ' The audit insert at the end runs only while this value is "Edit".
                ActionType = "Edit"

                Set_FormHead_Text(Lblformhead, ActionType, 1, Mod_EnumTypes.Enum_Purchase_Type.PT_Local, ClsTransaction.FromTransaction.Nt_None, False, "")

                ' Val turns the cell into a number, so "0042" shows as 42 and a blank cell shows
                ' as 0.
                TxtDistCode.Text = Val(.Item(.Columns("Dist_Code").Index, .CurrentRow.Index).Value & "")
                TxtDistId.Text = .Item(.Columns("Dist_Id").Index, .CurrentRow.Index).Value & ""
                TxtDistName.Text = .Item(.Columns("Dist_Name").Index, .CurrentRow.Index).Value & ""
                TxtDistPayName.Text = .Item(.Columns("Dist_Payable_Name").Index, .CurrentRow.Index).Value & ""


                ' A zero or blank is written as well, so the box always shows this row's
                ' value.
                TxtDistCreditDays.Text = .Item(.Columns("Dist_Credit_Days").Index, .CurrentRow.Index).Value & ""

                TxtDistLeadDays.Text = .Item(.Columns("Dist_Lead_Days").Index, .CurrentRow.Index).Value & ""

                CmbPurcType.Text = .Item(.Columns("Purc_Type_Name").Index, .CurrentRow.Index).Value & ""
                CmbDistType.Text = .Item(.Columns("Dist_Type_Name").Index, .CurrentRow.Index).Value & ""
                CmbDistArea.Text = .Item(.Columns("Dist_Area_Name").Index, .CurrentRow.Index).Value & ""
                CmbDistDefPayment.Text = .Item(.Columns("Dist_Paym_Name").Index, .CurrentRow.Index).Value & ""
                CmbState.Text = .Item(.Columns("State_Name").Index, .CurrentRow.Index).Value & ""

                ' Any nonzero number checks the box. For example, "1" or "-1" checks it, while "0"
                ' or a blank unchecks it.
                ChkDistStatus.Checked = Not (Val(.Item(.Columns("Dist_Status").Index, .CurrentRow.Index).Value & "") = 0)

                ChkIsConsigne.Checked = Not (Val(.Item(.Columns("Dist_IsConsignee").Index, .CurrentRow.Index).Value & "") = 0)

                ' The numeric code is matched against the combo's values, not its displayed text.
                CmbCstTax.SelectedValue = Val(.Item(.Columns("Dist_Cst_Tax_Code").Index, .CurrentRow.Index).Value & "")

                ' Cleared first so a check left by an earlier row does not carry over when this
                ' row's value is zero.
                ChkCform.Checked = False

                If Not (Val(.Item(.Columns("Dist_Cform").Index, .CurrentRow.Index).Value & "") = 0) Then
                    ChkCform.Checked = True
                End If

                TxtDistTin.Text = .Item(.Columns("Dist_Tin_Number").Index, .CurrentRow.Index).Value & ""
                TxtDistCst.Text = .Item(.Columns("Dist_CST_Number").Index, .CurrentRow.Index).Value & ""
                ' Val keeps only the leading number, so "12.5x" gives 12.5 and a blank gives 0.
                TxtDistFormula.Text = Val(.Item(.Columns("Dist_Formula").Index, .CurrentRow.Index).Value & "")

                TxtDistAddr1.Text = .Item(.Columns("Dist_Address_1").Index, .CurrentRow.Index).Value & ""
                TxtDistAddr2.Text = .Item(.Columns("Dist_Address_2").Index, .CurrentRow.Index).Value & ""
                TxtDistAddr3.Text = .Item(.Columns("Dist_Address_3").Index, .CurrentRow.Index).Value & ""
                TxtDistPlace.Text = .Item(.Columns("Dist_Place").Index, .CurrentRow.Index).Value & ""
                TxtDistCity.Text = .Item(.Columns("Dist_City").Index, .CurrentRow.Index).Value & ""
                TxtDistPin.Text = .Item(.Columns("Dist_PinCode").Index, .CurrentRow.Index).Value & ""

                TxtDistContName.Text = .Item(.Columns("Dist_Cont_Person").Index, .CurrentRow.Index).Value & ""

                TxtDistPhone1.Text = .Item(.Columns("Dist_Phone_1").Index, .CurrentRow.Index).Value & ""
                TxtDistPhone2.Text = .Item(.Columns("Dist_Phone_2").Index, .CurrentRow.Index).Value & ""

                TxtDistMobile1.Text = .Item(.Columns("Dist_Mobile_1").Index, .CurrentRow.Index).Value & ""
                TxtDistMobile2.Text = .Item(.Columns("Dist_Mobile_2").Index, .CurrentRow.Index).Value & ""

                TxtDistEmail.Text = .Item(.Columns("Dist_Email").Index, .CurrentRow.Index).Value & ""

                TxtDistGstno.Text = .Item(.Columns("Dist_Gst_Number").Index, .CurrentRow.Index).Value & ""
                ChkDistPo.Checked = Not (Val(.Item(.Columns("Dist_With_PO").Index, .CurrentRow.Index).Value & "") = 0)

                TxtreorderDays.Text = Val(.Item(.Columns("Dist_Reorder_Days").Index, .CurrentRow.Index).Value & "")


                TxtOrderDays.Text = Val(.Item(.Columns("Dist_Order_Days").Index, .CurrentRow.Index).Value & "")

                TxtTcsPerc.Text = Val(.Item(.Columns("Dist_Tcs_Perc").Index, .CurrentRow.Index).Value & "")


                ' The stored day strings are handed to Fill_WeekDays, which sets the two checked
                ' lists of order and payment days.
                Fill_WeekDays(ClbPurOrdDays, .Item(.Columns("Dist_ODays").Index, .CurrentRow.Index).Value & "")
                Fill_WeekDays(ClbPaymColDays, .Item(.Columns("Dist_PDays").Index, .CurrentRow.Index).Value & "")

            End With

            ' The code is read back from the text box filled above, so the contacts match the row
            ' just loaded.
            Fill_Addition_Contact(Val(TxtDistCode.Text))

            If ActionType = "Edit" Then Insert_Audit_Data(0, Me, 0, True)


        Catch ex As Exception
            ' An error in any step is reported here with critical style. Controls filled before
            ' the error keep their new values.
            ShowErrorMsg(Me.Name, "Fill_Brand_Control", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub



End Class
