' Loads one loyalty program into the form for viewing or editing. Fill_Loylaty_Data first resolves
' the program code. It then reads the header row from Mast_LoyaltyPrg into the text boxes, date
' pickers, status check box and type combo. Next it reads detail rows from Mast_LoyaltyPrg_Dtl
' twice, type 1 into the loyalty grid and type 2 into the redeem grid, and last the gift bands
' from Mast_LoyaltyPrg_Gift into the gift grid. Each query goes through Con into a named table of
' Con_DataSet, which is wrapped in a fresh DataView, and the Finally block drops all three named
' tables so they last only for one call.
Imports ZendeNo

Partial Public Class FrmLoyaltyMast
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These controls are created here and get their values from the header row.
    ''' </summary>
    Private Txt_Code As New Bp_TextBox
    Private Chk_Status As New CheckBox
    Private Txt_Redeem_MinBal As New Bp_TextBox
    Private Txt_Redeem_Eligible As New Bp_TextBox
    Private Txt_Redeem_Notify As New Bp_TextBox
    ''' <summary>
    ''' These serve as the column keys for the each-value cells of the loyalty and redeem grids.
    ''' </summary>
    Private FlexLoy_Every As Object
    Private FlexRedeem_Every As Object

    ''' <summary>
    ''' A Code of 0 means the program code is taken from Lov_Dv at row RowCount; any other value is
    ''' used directly and the caller's view is not read.
    ''' </summary>
    Private Sub Fill_Loylaty_Data(ByVal RowCount As Integer, ByVal Lov_Dv As DataView, Optional ByVal Code As Integer = 0)
        ' The caller's view is kept so the Finally block disposes only views this method created.
        Dim Caller_Dv As DataView = Lov_Dv
        Try
            ' Val turns a blank or non-numeric code into 0, and the header query then finds no
            ' row.
            If Code = 0 Then Code = Val(Lov_Dv.Item(RowCount)("LoyPrg_Code").ToString)

            Sql = "Select LoyPrg_Code, LoyPrg_ID, LoyPrg_Name"
            Sql = Sql & ", LoyPrg_Type, LoyPrg_From_Date, LoyPrg_To_Date"
            Sql = Sql & ", LoyPrg_Rec_Period"
            Sql = Sql & ", LoyPrg_Redeem_Min_Balance, LoyPrg_Redeem_Eligble, LoyPrg_Redeem_Notify"
            Sql = Sql & ", LoyPrg_Status, Ts"
            Sql = Sql & " from Mast_LoyaltyPrg"
            Sql = Sql & " Where LoyPrg_Code = " & Code & ""
            ' The table is dropped first so rows from an earlier call cannot mix with the new
            ' result.
            Con.Remove_DataTable("Fill_Loyalty_Hdr", False)
            Con.Fill_DataSet(Sql, "Fill_Loyalty_Hdr", False)
            Lov_Dv = New DataView(Con_DataSet.Tables("Fill_Loyalty_Hdr"), "", "", DataViewRowState.CurrentRows)

            ' The query filters on one code, so its first row is the program; if no row exists,
            ' Item(0) throws and the Catch reports it.
            RowCount = 0
            Txt_Code.Text = Lov_Dv.Item(RowCount)("LoyPrg_Code").ToString
            Txt_Id.Text = Lov_Dv.Item(RowCount)("LoyPrg_ID").ToString
            Txt_Name.Text = Lov_Dv.Item(RowCount)("LoyPrg_Name").ToString
            ' Appending "" turns a DBNull field into an empty string, which Val reads as 0.
            Txt_Redeem_MinBal.Text = Val(Lov_Dv.Item(RowCount)("LoyPrg_Redeem_Min_Balance") & "")
            Txt_Redeem_Eligible.Text = Val(Lov_Dv.Item(RowCount)("LoyPrg_Redeem_Eligble") & "")
            Txt_Redeem_Notify.Text = Val(Lov_Dv.Item(RowCount)("LoyPrg_Redeem_Notify") & "")
            Dtp_From_Dt.Value = Lov_Dv.Item(RowCount)("LoyPrg_From_Date").ToString
            Dtp_To_Dt.Value = Lov_Dv.Item(RowCount)("LoyPrg_To_Date").ToString
            Txt_Recur_Period.Text = Lov_Dv.Item(RowCount)("LoyPrg_Rec_Period").ToString
            ' Val of the stored status maps 0 to Unchecked, 1 to Checked and 2 to Indeterminate.
            Chk_Status.CheckState = Val(Lov_Dv.Item(RowCount)("LoyPrg_Status").ToString)
            With Cmb_Type
                ' Every matching item sets SelectedIndex, so the last match wins; with no match
                ' the previous selection stays.
                For I As Integer = 0 To .Items.Count - 1
                    If Val(.Items.Item(I).itemdata_id) = Val(Lov_Dv.Item(RowCount)("LoyPrg_Type").ToString) Then .SelectedIndex = I
                Next
            End With

            Sql = "Select LoyPrg_Sno, LoyPrg_Start_Value, LoyPrg_End_Value"
            Sql = Sql & ", LoyPrg_Each_Value, LoyPrg_Offer_Value"
            Sql = Sql & ", LoyPrg_Prv_Value, Ts"
            Sql = Sql & " from Mast_LoyaltyPrg_Dtl"
            Sql = Sql & " Where LoyPrg_Code = " & Code & " and LoyPrg_Type = 1"
            ' This table name is shared with the type 2 query below, so it is cleared before each
            ' fill.
            Con.Remove_DataTable("Fill_Loyalty_Dtl", False)
            Con.Fill_DataSet(Sql, "Fill_Loyalty_Dtl", False)
            Lov_Dv = New DataView(Con_DataSet.Tables("Fill_Loyalty_Dtl"), "", "", DataViewRowState.CurrentRows)

            With Dgv_Loyalty
                .Clear_Rows(-1, FlexLoy_StartAmt)
                ' The grid starts at six rows before any data is written.
                .RowCount = 6
                .ClearSelection()

                For I As Integer = 0 To Lov_Dv.Count - 1
                    ' A row is added when the last one is about to be filled, so a blank row stays
                    ' at the end; with six rows, I = 5 adds a seventh, and I = 6 then adds an
                    ' eighth.
                    If I = .RowCount - 1 Then .Rows.Add()
                    .Item(FlexLoy_Sno, I).Value = I + 1
                    .Item(FlexLoy_StartAmt, I).Value = Format(Val(Lov_Dv.Item(I)("LoyPrg_Start_Value").ToString), Format_AmtWithPaise)
                    .Item(FlexLoy_EndAmt, I).Value = Format(Val(Lov_Dv.Item(I)("LoyPrg_End_Value").ToString), Format_AmtWithPaise)
                    .Item(FlexLoy_Every, I).Value = Val(Lov_Dv.Item(I)("LoyPrg_Each_Value").ToString)
                    .Item(FlexLoy_RewardPoint, I).Value = Val(Lov_Dv.Item(I)("LoyPrg_Offer_Value").ToString)
                Next
            End With

            Sql = "Select LoyPrg_Sno, LoyPrg_Start_Value, LoyPrg_End_Value"
            Sql = Sql & ", LoyPrg_Each_Value, LoyPrg_Offer_Value"
            Sql = Sql & ", LoyPrg_Prv_Value, Ts"
            Sql = Sql & " from Mast_LoyaltyPrg_Dtl"
            Sql = Sql & " Where LoyPrg_Code = " & Code & " and LoyPrg_Type = 2"
            Con.Remove_DataTable("Fill_Loyalty_Dtl", False)
            Con.Fill_DataSet(Sql, "Fill_Loyalty_Dtl", False)
            Lov_Dv = New DataView(Con_DataSet.Tables("Fill_Loyalty_Dtl"), "", "", DataViewRowState.CurrentRows)

            With Dgv_Redeem
                .Clear_Rows(-1, FlexRedeem_StartPoint)
                .RowCount = 6
                .ClearSelection()

                For I As Integer = 0 To Lov_Dv.Count - 1
                    If I = .RowCount - 1 Then .Rows.Add()
                    .Item(FlexRedeem_Sno, I).Value = I + 1
                    .Item(FlexRedeem_StartPoint, I).Value = Format(Val(Lov_Dv.Item(I)("LoyPrg_Start_Value").ToString), Format_AmtWithPaise)
                    .Item(FlexRedeem_EndPoint, I).Value = Format(Val(Lov_Dv.Item(I)("LoyPrg_End_Value").ToString), Format_AmtWithPaise)
                    .Item(FlexRedeem_Every, I).Value = Val(Lov_Dv.Item(I)("LoyPrg_Each_Value").ToString)
                    .Item(FlexRedeem_RewardAmt, I).Value = Val(Lov_Dv.Item(I)("LoyPrg_Offer_Value").ToString)
                Next
            End With

            Sql = "Select LoyPrg_Sno, LoyPrg_Start_Value, LoyPrg_End_Value"
            Sql = Sql & ", LoyPrg_Gift, Ts"
            Sql = Sql & " from Mast_LoyaltyPrg_Gift"
            Sql = Sql & " Where LoyPrg_Code = " & Code & ""
            Con.Remove_DataTable("Fill_Loyalty_Gift", False)
            Con.Fill_DataSet(Sql, "Fill_Loyalty_Gift", False)
            Lov_Dv = New DataView(Con_DataSet.Tables("Fill_Loyalty_Gift"), "", "", DataViewRowState.CurrentRows)

            With Dgv_Gift
                .Clear_Rows(-1, FlexGift_FromRedeemPoint)
                ' The row count is fitted to the visible area; a height of 250, a header of 25 and
                ' a minimum row height of 25 give Int(225 / 25) = 9 rows.
                .RowCount = Int((Dgv_Gift.Height - Dgv_Gift.ColumnHeadersHeight) / Dgv_Gift.RowTemplate.MinimumHeight)
                .ClearSelection()

                For I As Integer = 0 To Lov_Dv.Count - 1
                    If I = .RowCount - 1 Then .Rows.Add()
                    .Item(FlexGift_Sno, I).Value = I + 1
                    .Item(FlexGift_FromRedeemPoint, I).Value = Format(Val(Lov_Dv.Item(I)("LoyPrg_Start_Value").ToString), Format_AmtWithPaise)
                    .Item(FlexGift_ToRedeemPoint, I).Value = Format(Val(Lov_Dv.Item(I)("LoyPrg_End_Value").ToString), Format_AmtWithPaise)
                    .Item(FlexGift_Gift, I).Value = Trim(Lov_Dv.Item(I)("LoyPrg_Gift").ToString)
                Next
            End With
        Catch ex As Exception
            ' Errors are shown, not rethrown, and controls filled before the failure keep their
            ' new values.
            ShowErrorMsg(Me.Name, "Fill_Loylaty_Data", ex, "", MsgBoxStyle.Critical)
        Finally
            ' This cleanup runs after success and failure alike.
            Con.Remove_DataTable("Fill_Loyalty_Hdr", False)
            Con.Remove_DataTable("Fill_Loyalty_Dtl", False)
            Con.Remove_DataTable("Fill_Loyalty_Gift", False)
            If Lov_Dv IsNot Nothing AndAlso Lov_Dv IsNot Caller_Dv Then Lov_Dv.Dispose()
        End Try
    End Sub

End Class
