' Resets the loyalty master form to a blank entry state, or closes the screen when it was opened
' from a master and the call does not come from form load. Clearing covers the text boxes, dates,
' type, status and all three grids, then the grids are resized and the lookup list is displayed
' before focus returns to the id box.
Imports System.Data.SqlClient
Imports System.Drawing.Printing

Partial Public Class FrmLoyaltyMast
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When True, ClearAll exits the screen instead of clearing, except during form load.
    ''' </summary>
    Private Prop_FromMaster As Boolean

    Private Sub ClearAll(Optional ByVal From_Form_Load As Boolean = False)
        Try

            If Prop_FromMaster = True And From_Form_Load = False Then
                Exitscreen()
                Exit Sub
            End If

            ModCommon.Set_FormHead_Text(Lblformhead, "", 1, Mod_EnumTypes.Enum_Purchase_Type.PT_Local, ClsTransaction.FromTransaction.Nt_None, False, "")

            Txt_Code.Text = String.Empty
            Txt_Id.Text = String.Empty
            Txt_Name.Text = String.Empty
            Txt_Recur_Period.Text = String.Empty
            Txt_Redeem_Eligible.Text = String.Empty
            Txt_Redeem_MinBal.Text = String.Empty
            Txt_Redeem_Notify.Text = String.Empty

            Dtp_From_Dt.Value = Date.Today
            Dtp_To_Dt.Value = Date.Today

            Cmb_Type.SelectedIndex = 0
            Chk_Status.Checked = True

            Dgv_Loyalty.Clear_Rows(-1, FlexLoy_StartAmt)
            Dgv_Redeem.Clear_Rows(-1, FlexRedeem_StartPoint)
            Dgv_Gift.Clear_Rows(-1, FlexGift_FromRedeemPoint)

            Dgv_Loyalty.ClearSelection()
            Dgv_Redeem.ClearSelection()
            Dgv_Gift.ClearSelection()


            Dgv_Loyalty.RowCount = 6
            Dgv_Redeem.RowCount = 6
            ' Fills the gift grid's visible body: for example height 200, header 30 and minimum
            ' row height 20 give Int(8.5), so 8 rows.
            Dgv_Gift.RowCount = Int((Dgv_Gift.Height - Dgv_Gift.ColumnHeadersHeight) / Dgv_Gift.RowTemplate.MinimumHeight)

            With Lov_Loyalty
                .Display()
            End With
            Txt_Id.Focus()

        Catch ex As Exception
            ' Errors are reported with the form name and routine rather than rethrown, so the
            ' caller carries on.
            ShowErrorMsg(Me.Name, "ClearAll", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub


End Class
