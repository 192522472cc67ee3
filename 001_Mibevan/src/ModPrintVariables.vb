''' <summary>
''' The print profiles. Each is filled from its own *.Ini file by the Get_*_Print_Config loaders of
''' ModConnect at the start, and read by Cls_Print and the screens when they print.
''' </summary>
Module ModPrintVariables
#Region "Print profiles"
    Public Sales_Print_Ini As New Print_Configuration
    Public SalesEst_Print_Ini As New Print_Configuration
    Public SalesRet_Print_Ini As New Print_Configuration
    Public SalesOrd_Print_Ini As New Print_Configuration
    Public SalesDn_Print_Ini As New Print_Configuration
    Public ScrapRet_Print_Ini As New Print_Configuration
    Public TaxInvoice_Print_Ini As New Print_Configuration
    Public KOT_Print_Ini As New Print_Configuration
    Public Session_Print_Ini As New Print_Configuration
    Public Receipt_Print_Ini As New Print_Configuration
    Public Payment_Print_Ini As New Print_Configuration
    Public PaymentConfirmation_Print_Ini As New Print_Configuration
    Public Expense_Print_Ini As New Print_Configuration
    Public Loyalty_Print_Ini As New Print_Configuration
    Public JobCard_Print_Ini As New Print_Configuration
    Public Purchase_Print_Ini As New Print_Configuration
    Public PurchaseAck_Print_Ini As New Print_Configuration
    Public PurchaseRet_Print_Ini As New Print_Configuration
    Public PurchaseOrd_Print_Ini As New Print_Configuration
    Public PurcLr_Print_Ini As New Print_Configuration
    Public DamageStock_Print_Ini As New Print_Configuration
    Public Schedule_Print_Ini As New Print_Configuration
    Public IndentReq_Print_Ini As New Print_Configuration
    Public RepackSch_Print_Ini As New Print_Configuration
    Public PickList_Print_Ini As New Print_Configuration
    Public Sto_Print_Ini As New Print_Configuration
    Public PriceLabel_Print_Ini As New Print_Configuration
    Public Bar_Print_Ini As New Print_Configuration
    ''' <summary>
    ''' The barcode label design chosen in FrmBarCode (Get_Bar_Design), read by Cls_Print.Print_BarCode.
    ''' </summary>
    Public Bar_Design_Ini As New Cls_BarCodeDesign
#End Region
End Module
