''' <summary>
''' The report menus of the web report (WebRep_Report's menuid): the back office's menu ids
''' (Mast_Menu) of the same reports, so the app offers what MenuList gives. The reports with no menu
''' of their own take the next free id of their group.
''' </summary>
Public Enum EnumDevMenu
    CustomerMaster = 1037
    PurchasseBill = 2008
    PurchasseItem = 2009
    PurcReturnBill = 2011
    PurcReturnItem = 2012
    PurcAnnexure = 2014
    PurcRnBill = 2020
    PurcRnItem = 2021
    PurcAuditBill = 2022
    PurcStatistics = 2024
    RnRackBill = 2034
    SalesBill = 3002
    SalesItem = 3005
    SalesReturnBill = 3007
    SalesReturnItem = 3008
    SalesFrequencyBill = 3010
    SalesEstimateBill = 3013
    SalesEstimateItem = 3014
    SalesDebitNoteBill = 3016
    SalesDebitNoteItem = 3017
    SalesAuditBill = 3019
    SaleOrderBill = 3022
    SaleOrderItem = 3023
    ScrapReturnBill = 3025
    ScrapReturnItem = 3026
    SessionReport = 3028
    SalesReturnFrequencyBill = 3030
    SalesReturnBill_Desp = 3031
    StockReport = 4005
    WastageBill = 4009
    OpeningStockBill = 4010
    StockUpdateBill = 4015
    PriceUpdateBill = 4017
    PriceConfirm = 4019
    LocationBill = 4020
    SplBill = 4021
    PaymentBill = 5005
    ReceiptBill = 6007
    ReceiptDueBill = 6008
    StoIBill = 8009
    StoIItem = 8010
    StoOBill = 8012
    StoOItem = 8013
    PurcStatistics_Pend = 8023
    RepackReport = 9004
    BulkReport = 9005
    ExpenseBill = 11007
    IncomeBill = 11008
    ChitsBill = 12003
End Enum
