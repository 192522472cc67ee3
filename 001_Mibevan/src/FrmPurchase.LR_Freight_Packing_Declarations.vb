Partial Public Class FrmPurchase

#Region "Declarations"
    ''' <summary>The writers of the documents this screen saves.</summary>
    Private Purc_Tran As New Cls_Tran_Purchase, Tracking_Tran As New Cls_Tran_Tracking, Dist_Out_Tran As New Cls_Out_Distributor
    Private AccPosting As New Cls_Accounts
    ''' <summary>A copy of one item line, set aside while it is split for saving.</summary>
    Private Bp_itemDup As New Bp_dataGridView
    ''' <summary>The formula (Mast_Calc_Config) of the distributor's purchases; the agent name that stands for no agent.</summary>
    Private Formul_Id As Integer, Agent_Dummy_Code As String = ""
    ''' <summary>Settings read when the screen opens (Mast_Config).</summary>
    Private Cfg_Validate_Hsn, Cfg_Purc_With_Acknowledgement, Cfg_Enter_Book2_Tax_Percentage, Cfg_Edit_Tax_Percentage, Cfg_BlueTooth_Scanner As Integer
    Private Cfg_Image_Directory As String = ""
    ''' <summary>
    ''' The lorry-receipt (LR) details of the invoice, the agent and the payable freight and packing:
    ''' code-made controls as the screen's other lists are.
    ''' </summary>
    Private WithEvents Pan_LRdetails As New Bp_Panel.Bp_Panel
    Private WithEvents Txt_LR_No As New ZendeNo.Bp_TextBox, Txt_LR_Inv_Bundles As New ZendeNo.Bp_TextBox, Txt_LR_Pend_Bundles As New ZendeNo.Bp_TextBox
    Private WithEvents Txt_LR_Inv_Freight As New ZendeNo.Bp_TextBox, Txt_LR_Inv_Cash_DiscPerc As New ZendeNo.Bp_TextBox, Txt_LR_Inv_Tax_Perc As New ZendeNo.Bp_TextBox
    Private WithEvents Txt_Agent As New ZendeNo.Bp_TextBox, Txt_AgentCode As New ZendeNo.Bp_TextBox
    Private WithEvents Txt_Freight_Payable As New ZendeNo.Bp_TextBox, Txt_Packing_Payable As New ZendeNo.Bp_TextBox
    Private WithEvents Txt_PoNo As New ZendeNo.Bp_TextBox, TxtBranchCode As New ZendeNo.Bp_TextBox
    ''' <summary>The purchase bills a return is picked from, with their select column.</summary>
    Private WithEvents Dgv_Pr_Bills As New Bp_Dgv
    Private Chk_Pr_Select As New DataGridViewCheckBoxColumn
#End Region

End Class
