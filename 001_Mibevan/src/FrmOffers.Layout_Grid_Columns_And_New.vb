Partial Public Class FrmOffers

#Region "Layout and grid columns"
    ''' <summary>Space between the rows of controls the screen lays out.</summary>
    Private Const Row_Gap As Integer = 5
    ''' <summary>Happy hours grid: Sno, from and to time.</summary>
    Private Const FlexHH_Sno As Integer = 0, FlexHH_Cols As Integer = 3
    ''' <summary>Buy / get grid: the columns in the order the screen lays them out.</summary>
    Private Const FlexBuy_Buy_Lbl As Integer = 1, FlexBuy_Buy_Product As Integer = 2, FlexBuy_Buy_Offer_On As Integer = 3, FlexBuy_Buy_Operator As Integer = 4
    Private Const FlexBuy_Get_Lbl As Integer = 7, FlexBuy_Get_Product As Integer = 8, FlexBuy_Get_Extra As Integer = 9, FlexBuy_Get_Offer_Type As Integer = 11
    Private Const FlexBuy_Buy_Exception As Integer = 19, FlexBuy_Cols As Integer = 22
    ''' <summary>Variant grid: Sno, batch, tag, stock, selling, net cost and the variant's names.</summary>
    Private Const FlexVar_Sno As Integer = 0, FlexVar_Stock As Integer = 3, FlexVar_Selling As Integer = 4, FlexVar_Netcost As Integer = 5
    Private Const FlexVar_Var_Brand As Integer = 6, FlexVar_Var_Style As Integer = 7, FlexVar_Var_Design As Integer = 8, FlexVar_Var_Colour As Integer = 9
    Private Const FlexVar_Var_Size As Integer = 10, FlexVar_Cols As Integer = 11

    Public Sub New()
        FlexHH_From_Time = 1 : FlexHH_To_Time = 2
        FlexBuy_Sno = 0 : FlexBuy_Buy_From_Qty = 5 : FlexBuy_Buy_To_Qty = 6 : FlexBuy_Get_Extra_Qty = 10 : FlexBuy_Get_Qty = 12
        FlexBuy_Buy_Code = 13 : FlexBuy_Buy_Prod_Code = 14 : FlexBuy_Get_Code = 15 : FlexBuy_Get_Prod_Code = 16
        FlexBuy_Buy_Offer_On_Code = 17 : FlexBuy_Buy_Operator_code = 18 : FlexBuy_Get_Offer_Type_code = 20 : FlexBuy_Get_Offer_Extra_Code = 21
        FlexVar_Batch_Code = 1 : FlexVar_Tag_No = 2
        InitializeComponent()
    End Sub
#End Region

End Class
