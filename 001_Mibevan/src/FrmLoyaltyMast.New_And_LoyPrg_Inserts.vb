Partial Public Class FrmLoyaltyMast

#Region "Declarations"
    ''' <summary>The programme being saved: the screen's values go through it into Mast_LoyaltyPrg(_Dtl, _Gift).</summary>
    Private LoyPrg_Mast As New Cls_Mast_Loyalty
    ''' <summary>Grid columns: the running totals kept per slab, and the gift's eligibility.</summary>
    Private FlexLoy_PrvTotPoint, FlexRedeem_PrvTotAmt, FlexGift_Eligble As Object

    Public Sub New()
        Name_Flex_Columns(Me)
        InitializeComponent()
    End Sub
#End Region

#Region "Save"
    ''' <summary>
    ''' Writes the programme's header from the screen, as a new programme or over an existing one.
    ''' </summary>
    Private Function Insert_LoyPrg_Mast_Head(ByVal LoyPrg As Cls_Mast_Loyalty, ByVal Code As Long, ByVal Is_Edit As Boolean) As String
        With LoyPrg
            .LoyPrg_Mst_Head_Code = Code
            .LoyPrg_Mst_Head_User_ID = Txt_Id.Text
            .LoyPrg_Mst_Head_Name = Txt_Name.Text
            .LoyPrg_Mst_Head_Type = If(Cmb_Type.SelectedIndex < 0, 0, Val(Cmb_Type.Items(Cmb_Type.SelectedIndex).itemdata_id))
            .LoyPrg_Mst_Head_From_Dt = Dtp_From_Dt.Value.Date
            .LoyPrg_Mst_Head_To_Dt = Dtp_To_Dt.Value.Date
            .LoyPrg_Mst_Head_Recurring_Month = Val(Txt_Recur_Period.Text)
            .LoyPrg_Mst_Head_Redeem_Min_Balance = Val(Txt_Redeem_MinBal.Text)
            .LoyPrg_Mst_Head_Redeem_Eligible = Val(Txt_Redeem_Eligible.Text)
            .LoyPrg_Mst_Head_Redeem_Notify = Val(Txt_Redeem_Notify.Text)
            .LoyPrg_Mst_Head_Status = If(Chk_Status.Checked, 1, 0)
            If Is_Edit Then Return .Update_LoylatyPrg_Mast_Header(ModCommon_Variables.Con)
            Return .Insert_LoylatyPrg_Mast_Header(ModCommon_Variables.Con)
        End With
    End Function

    ''' <summary>
    ''' Removes the programme's slabs and gifts before an edit writes them again.
    ''' </summary>
    Private Function Delete_LoyPrg_Mast_Dtl(ByVal LoyPrg As Cls_Mast_Loyalty, ByVal Code As Long) As String
        LoyPrg.LoyPrg_Mst_Dtl_Code = Code
        Dim Msg As String = LoyPrg.Delete_LoylatyPrg_Mast_Detail(ModCommon_Variables.Con)
        If Msg <> String.Empty Then Return Msg
        Return LoyPrg.Delete_LoylatyPrg_Mast_Gift(ModCommon_Variables.Con)
    End Function

    ''' <summary>
    ''' One slab of a grid as a Mast_LoyaltyPrg_Dtl row: type 1 earns points on the amount, type 2
    ''' redeems points for an amount (as Fill reads them back).
    ''' </summary>
    Private Function Insert_LoyPrg_Slab(ByVal LoyPrg As Cls_Mast_Loyalty, ByVal Code As Long, ByVal Slab_Type As Integer, ByVal Grid As DataGridView, ByVal Row As Integer,
                                        ByVal Start_Col As Object, ByVal End_Col As Object, ByVal Every_Col As Object, ByVal Reward_Col As Object, ByVal Total_Col As Object) As String
        With LoyPrg
            .LoyPrg_Mst_Dtl_Code = Code
            .LoyPrg_Mst_Dtl_Type = Slab_Type
            .LoyPrg_Mst_Dtl_Sno = Row + 1
            .LoyPrg_Mst_Dtl_Start_Value = Val(Grid.Item(Start_Col, Row).Value & "")
            .LoyPrg_Mst_Dtl_End_Value = Val(Grid.Item(End_Col, Row).Value & "")
            .LoyPrg_Mst_Dtl_Each_Value = Val(Grid.Item(Every_Col, Row).Value & "")
            .LoyPrg_Mst_Dtl_Offer_Value = Val(Grid.Item(Reward_Col, Row).Value & "")
            .LoyPrg_Mst_Dtl_Prv_Value = Val(Grid.Item(Total_Col, Row).Value & "")
            Return .Insert_LoylatyPrg_Mast_Detail(ModCommon_Variables.Con)
        End With
    End Function

    Private Function Insert_LoyPrg_Mast_Dtl_Loy(ByVal LoyPrg As Cls_Mast_Loyalty, ByVal Code As Long, ByVal Row As Integer) As String
        Return Insert_LoyPrg_Slab(LoyPrg, Code, 1, Dgv_Loyalty, Row, FlexLoy_StartAmt, FlexLoy_EndAmt, FlexLoy_Every, FlexLoy_RewardPoint, FlexLoy_PrvTotPoint)
    End Function

    Private Function Insert_LoyPrg_Mast_Dtl_Redeem(ByVal LoyPrg As Cls_Mast_Loyalty, ByVal Code As Long, ByVal Row As Integer) As String
        Return Insert_LoyPrg_Slab(LoyPrg, Code, 2, Dgv_Redeem, Row, FlexRedeem_StartPoint, FlexRedeem_EndPoint, FlexRedeem_Every, FlexRedeem_RewardAmt, FlexRedeem_PrvTotAmt)
    End Function

    ''' <summary>
    ''' One gift row: the gift given for redeemed points between the two values.
    ''' </summary>
    Private Function Insert_LoyPrg_Mast_Gift(ByVal LoyPrg As Cls_Mast_Loyalty, ByVal Code As Long, ByVal Row As Integer) As String
        With LoyPrg
            .LoyPrg_Mst_Dtl_Code = Code
            .LoyPrg_Mst_Dtl_Sno = Row + 1
            .LoyPrg_Mst_Dtl_Start_Value = Val(Dgv_Gift.Item(FlexGift_FromRedeemPoint, Row).Value & "")
            .LoyPrg_Mst_Dtl_End_Value = Val(Dgv_Gift.Item(FlexGift_ToRedeemPoint, Row).Value & "")
            .LoyPrg_Mst_Dtl_Gift = Dgv_Gift.Item(FlexGift_Gift, Row).Value & ""
            Return .Insert_LoylatyPrg_Mast_Gift(ModCommon_Variables.Con)
        End With
    End Function
#End Region

End Class
