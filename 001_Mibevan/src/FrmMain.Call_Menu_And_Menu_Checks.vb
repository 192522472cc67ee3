Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents StatusBar As StatusStrip

    Private Sub Show_QuickAccessMenu()
        Try
            ' Outlet logins get only Seperator_1, Search, Seperator_2 and ExitApp. Colour,
            ' Favourite, Updates and the first separator are added only for other logins.
            If Is_Outlet_Login = False Then ToolHead.Items.Insert(ToolHead.Items.Count, Mnu_Seperator)
            If Is_Outlet_Login = False Then ToolHead.Items.Insert(ToolHead.Items.Count, Mnu_Colour)
            If Is_Outlet_Login = False Then ToolHead.Items.Insert(ToolHead.Items.Count, Mnu_Favourite)
            ' Inserting at Items.Count appends, so the toolbar order follows these lines, after
            ' any items already on ToolHead.
            ToolHead.Items.Insert(ToolHead.Items.Count, Mnu_Seperator_1)
            ToolHead.Items.Insert(ToolHead.Items.Count, Mnu_Search)
            If Is_Outlet_Login = False Then ToolHead.Items.Insert(ToolHead.Items.Count, Mnu_Updates)
            ToolHead.Items.Insert(ToolHead.Items.Count, Mnu_Seperator_2)
            ToolHead.Items.Insert(ToolHead.Items.Count, Mnu_ExitApp)
        Catch ex As Exception
            ' Items inserted before the error stay on the toolbar.
            ShowErrorMsg(Me.Name, "Show_QuickAccessMenu", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary> Menu Rights Check </summary>
    Private Function Chk_isMenu_Avail(ByVal Parent_Menu_Id As Integer) As Boolean
        ' This local hides the form-level Temp_DataView, so walking up the parents here does not
        ' replace the view that Get_Avail_Menulist is looping over.
        Dim Temp_DataView As New DataView
        Try
            ' Walks from the given id up through its parents until it reaches 0. The result is
            ' True only if every row on the way has Rights_Allow = 1. Example: id 10 with
            ' Rights_Allow 1 and parent 0 gives True after one lookup. If 10's parent were 3 with
            ' Rights_Allow 0, the result is False. The parent ids must end at 0, because the loop
            ' has no depth limit.
            Do While Parent_Menu_Id <> 0
                ' The id is an Integer, so the filter needs no quoting. CurrentRows leaves out
                ' deleted rows, so a deleted ancestor counts as missing.
                Temp_DataView = New DataView(Con_DataSet.Tables("Menu"), "Menu_Id=" & Parent_Menu_Id, "", DataViewRowState.CurrentRows)
                ' A parent id with no matching row denies access; it is not treated as the root.
                If Temp_DataView.Count = 0 Then
                    Return False
                End If
                ' Appending "" turns DBNull into "", which Val reads as 0, so a null Rights_Allow
                ' counts as denied.
                If Val(Temp_DataView.Item(0)("Rights_Allow") & "") = 1 Then
                    ' A null parent id also becomes 0, which ends the walk as if this row were the
                    ' root.
                    Parent_Menu_Id = Val(Temp_DataView.Item(0)("Menu_Parent_Id") & "")
                Else
                    Return False
                End If
            Loop
            ' Reaching 0 means no ancestor was denied. A starting id of 0 returns True without any
            ' lookup.
            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Chk_isMenu_Avail", ex, "", MsgBoxStyle.Critical)
            ' Any error counts as no access.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks whether a menu code already has an entry under the Favourite drop-down.
    ''' </summary>
    Private Function Chk_FavMenu_Avail(ByVal MenuCode As Integer) As Boolean
        Try
            With Mnu_Favourite
                For cnt As Integer = 0 To .DropDownItems.Count - 1
                    ' Both sides go through Val, so a tag of "1015" matches code 1015. Tags that
                    ' do not start with digits read as 0, so a MenuCode of 0 matches them. The
                    ' first match returns.
                    If Val(.DropDownItems.Item(cnt).Tag) = Val(MenuCode) Then
                        Return True
                    End If
                Next
            End With
            Return False
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Chk_FavMenu_Avail", ex, "", MsgBoxStyle.Critical)
            ' Exit Function returns the Boolean default, False, after the error is shown.
            Exit Function
        End Try
    End Function

    Private Function Get_Avail_Menulist() As String
        Dim Menu_List_Code As String = ""
        Try
            ' This uses the form-level view. Chk_isMenu_Avail keeps its own local, so the view
            ' stays intact during the loop.
            Temp_DataView = New DataView(Con_DataSet.Tables("Menu"), "", "", DataViewRowState.CurrentRows)
            Menu_List_Code = ""
            For cnt As Integer = 0 To Temp_DataView.Count - 1
                ' Only the row's parent id is passed, so the row's own Rights_Allow is not checked
                ' here. A row whose parent is 0 is always listed. Menu_Parent_Id is converted to
                ' Integer before the call, so a null in any row throws. The catch below then
                ' returns an empty list for the whole table.
                If Chk_isMenu_Avail(Temp_DataView.Item(cnt)("Menu_Parent_Id")) Then
                    ' A separator goes in only once the list is non-empty. Example: ids 1001 and
                    ' 1002 give "1001, 1002". No allowed rows give "".
                    If Menu_List_Code.Trim <> "" Then Menu_List_Code = Menu_List_Code & ", "
                    Menu_List_Code = Menu_List_Code & Temp_DataView.Item(cnt)("Menu_Id") & ""
                End If
            Next
            Return Menu_List_Code
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Get_Avail_Menulist", ex, "", MsgBoxStyle.Critical)
            ' On error the caller gets the same "" as when nothing is allowed.
            Return ""
        End Try
    End Function

    Public Sub Call_Menu(ByVal Menu_Id As Integer, Optional ByVal From_Master As Boolean = False, Optional ByVal Tran_Number As Long = 0, Optional ByVal Tran_Book As Long = 0, Optional ByVal screen_code As Integer = 0)
        ' The date check runs before the rights checks, so a mismatched login date stops every
        ' screen, including code 9. Only this check shows its own message here.
        If DatePharse(Login_Date, True) <> GetSqlDate() Then
            ShowMsg(Me.Name, "Date Mismatch", "System Date not matched with Login Date" & vbCrLf & vbCrLf & "System Date : " & Format(GetSqlDate(), "dd/MM/yyyy") & vbCrLf & "Login Date : " & Login_Date, MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' Each check ends the call before any screen opens. Both must pass, role approval first.
        If Get_Role_Admin_Approval(Menu_Id, 0, 0, Role_Rights_Dv, True, "", "", MessageBoxIcon.None) = False Then Exit Sub
        If Get_Menu_Approval(Menu_Id, Menu_Rights_Dv) = False Then Exit Sub

        ' A code with no Case opens nothing and gives no message. Tran_Number, Tran_Book,
        ' screen_code and From_Master are used only by the cases that pass them on; for other
        ' codes they are ignored.
        Select Case Menu_Id
            Case 1001 'Manufacturer 
                Mnu_Mfr_Master(Menu_Id, From_Master)
            Case 1002 'Brand Master
                Mnu_Brand_Master(Menu_Id, From_Master)
            Case 1004 'Major Category
                Mnu_CatMaj_Master(Menu_Id, From_Master)
            Case 1005 'Minor Category
                Mnu_CatMin_Master(Menu_Id, From_Master)
            Case 1006 'Item Category
                Mnu_CatInt_Master(Menu_Id, From_Master)
            Case 1008 'Distributer 
                Mnu_Dist_Master(Menu_Id, From_Master)
            Case 1009 'Customer
                Mnu_Cust_Master(Menu_Id, From_Master)
            Case 1011 'Area
                Mnu_Area_Master(Menu_Id, From_Master)
            Case 1012 'Customer Type
                Mnu_CustType_Master(Menu_Id, From_Master)
            Case 1013 'Tax
                Mnu_Tax_Master(Menu_Id, From_Master)
            Case 1015 'Item
                Mnu_Item_Master(Menu_Id, From_Master, Tran_Number)
            Case 1016 'Coupon
                Mnu_Coup_Master(Menu_Id, From_Master)
            Case 1017 'User Master
                Mnu_User_Master(Menu_Id, From_Master)
            Case 1018 'Role Master
                Mnu_Role_Master(Menu_Id, From_Master)
            Case 1020 'Purge Settings
                Mnu_Purge_Setting(Menu_Id)
            Case 1021 'Credit Card Terminal Master
                Mnu_CreditCardTerminal_Master(Menu_Id, From_Master)
            Case 1026 'Delivery Boy Master
                Mnu_DeliveryBoy_Master(Menu_Id, From_Master)
            Case 1029 ' ItemvsCategory Master
                Mnu_ItemVsCategory_Master(Menu_Id)
            Case 1030 ' ItemVsPrint Name
                Mnu_ItemVsPrintName_Master(Menu_Id)
            Case 1032 ' Menu Security
                Mnu_Menu_Security(Menu_Id)
            Case 1033 ' Function Key Security
                Mnu_FunctionKey_Security(Menu_Id)
            Case 1034 ' Previlage Master
                Mnu_Previlage_Security(Menu_Id)
            Case 1035 'Distributor Type
                Mnu_DistType_Master(Menu_Id, From_Master)
            Case 1037 ' RePort Master
                Mnu_Report_Master(Menu_Id)
            Case 1040 ' Distributor Area
                Mnu_Dist_Area_Master(Menu_Id, From_Master)
            Case 1043 ' Configure
                Mnu_Configure_Master(Menu_Id)
            Case 1045 'Variant Brand
                Mnu_Variant_Brand_Master(Menu_Id, From_Master)
            Case 1046 'Variant Style 
                Mnu_Variant_Style_Master(Menu_Id, From_Master)
            Case 1047 'Variant Color
                Mnu_Variant_Colour_Master(Menu_Id, From_Master)
            Case 1048 ' Variant size
                Mnu_Variant_Size_Master(Menu_Id, From_Master)
            Case 1049 ' Variant Item
                Mnu_ItemVsVariant_Master(Menu_Id, From_Master, Tran_Number)
            Case 1050 ' ALpha Calculator
                Mnu_Alpha_Calculator(Menu_Id)
            Case 1051 'ItemvsPrice level
                Mnu_ItemVsPriceLevel_Master(Menu_Id)
            Case 1052 'SalesMan 
                Mnu_SalesMan_Master(Menu_Id, From_Master)
            Case 1053 ' Dist vs items
                Mnu_DistVsItem_Master(Menu_Id)
            Case 1054  'Crate Master
                Mnu_Crate_Master(Menu_Id, From_Master)
            Case 1055 ' Auto Fix Selling PRice
                Mnu_AutoFix_Selling_Master(Menu_Id)
            Case 1056  'Floor Master
                Mnu_Floor_Master(Menu_Id, From_Master)
            Case 1057 ' Auto Fix Price Level
                Mnu_AutoFix_PriceLevel_Master(Menu_Id)
            Case 1058 ' Price Level Auto Fix Master
                Mnu_PriceLevelAuto_Master(Menu_Id, From_Master)
            Case 1059 'Dist vs Target
                Mnu_DistVsTarget_Master(Menu_Id, From_Master)
            Case 1060 'Email Settings
                Mnu_Email_Settings(Menu_Id)
            Case 1061 'Item vs Commodity
                Mnu_ItemVsCommodity_Master(Menu_Id)
            Case 1062 'Dist Tot
                Mnu_DistTOT_Master(Menu_Id)
            Case 1063 'Repack Auto Fix Selling PRice
                Mnu_RepackAutoFix_Selling_Master(Menu_Id)
            Case 1064 'Tender
                Mnu_Tender_Master(Menu_Id)
            Case 1065 'About
                Mnu_About(Menu_Id)
            Case 1066 'Import Export
                Mnu_Export_Import(Menu_Id)
            Case 1067  'UOM Master
                Mnu_Uom_Master(Menu_Id, From_Master)
            Case 1068 'Item vs UOM Master
                Mnu_ItemVsUom_Master(Menu_Id)
            Case 1069  'Wallet Master
                Mnu_Wallet_Master(Menu_Id, From_Master)
            Case 1070 'Transport Master
                Mnu_Transport_Master(Menu_Id)
            Case 1071  'Agent Master
                Mnu_Agent_Master(Menu_Id)
            Case 1072 'Set PassWord
                Mnu_Menu_SetPassword(Menu_Id)
            Case 1073  'Item vs salesman commission Master
                Mnu_ItemVs_salesman_Commission(Menu_Id)
            Case 1074 'Item vs Stock Schedule
                Mnu_ItemVs_Stock_Schedule(Menu_Id)
            Case 1075 'Distributor vs Bank Accounts Master
                Mnu_DistVs_BankAccounts(Menu_Id)
            Case 1076 'Web Download
                Mnu_Web_Downloads(Menu_Id)
            Case 1077 'Web Tools' 
                Mnu_Web_Tools(Menu_Id)
            Case 1079 'Item vs Price Slab
                Mnu_ItemVs_Price_Slab(Menu_Id)
            Case 1080 'Variant Gender 
                Mnu_Variant_Gender_Master(Menu_Id, From_Master)
            Case 1081 'Variant Material 
                Mnu_Variant_Material_Master(Menu_Id, From_Master)
            Case 1082 'SerializedType 
                Mnu_SerializedType_Master(Menu_Id, From_Master)
            Case 1084 'External_Backup
                Mnu_External_Backup(Menu_Id)
            Case 1087 'Steward 
                Mnu_Steward_Master(Menu_Id)
            Case 1088 'Kitchen Note
                Mnu_Kitchen_Note_Master(Menu_Id)
            Case 1089 'Kitchen 
                Mnu_Kitchen_Master(Menu_Id, From_Master)
            Case 1090 'Table Master
                Mnu_Table_Master(Menu_Id)
            Case 1091 'Discount Master
                Mnu_Discount_Master(Menu_Id)
            Case 1092 'Display Order
                Mnu_Display_Order(Menu_Id)
            Case 1093 'Item vs Kitchen Note
                Mnu_ItemVs_Kitchen_Note(Menu_Id)
            Case 1097 ' Gift Voucher
                Mnu_Gift_Voucher_Master(Menu_Id)
            Case 1098 ' Gift Voucher_Creation
                Mnu_Gift_Voucher_Creation(Menu_Id)
            Case 1099 ' Gift Voucher_Issue
                Mnu_Gift_Voucher_Issue(Menu_Id)
            Case 1100 'Distributor Gondola Management
                Mnu_DistGondola_Management(Menu_Id)
            Case 1101 '' Set SortCut Key
                Mnu_Menu_SetSortCutKey(Menu_Id)
            Case 1102 'Batch Wise Eancode
                Mnu_BatchWise_Eancode(Menu_Id)
            Case 1103  'Item vs Trade Price
                Mnu_ItemVs_Trade_Price(Menu_Id)
            Case 1104  'Bank Vs AccountType
                Mnu_Bank_Vs_AccountType(Menu_Id)
            Case 1105 'Distributor Offer product controll
                Mnu_Dist_Offer_Products(Menu_Id)
            Case 1106 'Size Orderby
                Mnu_Variant_Size_Orderby(Menu_Id)

                '**************************OFFER SCHEME********************************
            Case 13001 'Bill Level Offer Master
                Mnu_Offer_Bill_Master(Menu_Id)
            Case 13003 'Product Level Offer Master
                Mnu_Offer_Product_Master(Menu_Id)
            Case 13004  'Product Category Level Offer Master
                Mnu_Offer_Category_Master(Menu_Id)
            Case 13006  'Customized Offer Template
                Mnu_Offer_Customized_Master(Menu_Id)
            Case 13008  'Variant Level Offer Template
                Mnu_Offer_Variant_Master(Menu_Id)
                '**************************ACCOUNTS********************************
            Case 11001  'Create / Delete Voucher
                Mnu_Master_Voucher(Menu_Id, From_Master)
            Case 11003  'Expense Entry voucher 
                Mnu_ExpenseEntry_Voucher(Menu_Id, Tran_Number, Tran_Book)
            Case 11004  'Income Entry voucher 
                Mnu_IncomeEntry_Voucher(Menu_Id)
            Case 11007  'Voucher Expense ledger Report
                Mnu_VoucherReport_Expense(Menu_Id)
            Case 11008  'Voucher Income ledger Report
                Mnu_VoucherReport_Income(Menu_Id)
            Case 11009  'CashBook Entry Voucher
                Mnu_CashBookEntry_Voucher(Menu_Id)
            Case 11010  'BankBook Entry voucher 
                Mnu_BankBookEntry_Voucher(Menu_Id)
            Case 11011  'Journal Entry voucher 
                Mnu_JournalEntry_Voucher(Menu_Id)
            Case 11013  'Day Book  Report
                Mnu_VoucherReport_DayBook(Menu_Id)
            Case 11014  'Ledger  Report
                Mnu_VoucherReport_Ledger(Menu_Id)
            Case 11016  'Group Summary  Report
                Mnu_VoucherReport_GroupSummary(Menu_Id)
            Case 11017  'Monthly Summary  Report
                Mnu_VoucherReport_MonthlySummary(Menu_Id)
            Case 11018  'Daily Summary  Report
                Mnu_VoucherReport_DailySummary(Menu_Id)
            Case   11019   ' Voucher Entry Basic
                Mnu_VoucherEntry_Voucher(Menu_Id, Tran_Number)
            Case   11020 'Group Master
                Mnu_GroupMaster_Voucher(Menu_Id, From_Master)
            Case   11022 'Manual posting Entry
                Mnu_VoucherEntry_ManualPosting(Menu_Id)
            Case   11024 'Manual Cheque Book
                Mnu_VoucherEntry_ChequeBook(Menu_Id)
            Case   11025 'Bank Reconcilation Entry
                Mnu_VoucherEntry_BRS(Menu_Id)
            Case   11027 'Balance Sheet Report
                Mnu_VoucherReport_BalanceSheet(Menu_Id)
            Case   11028 'Trial Balance Report
                Mnu_VoucherReport_TrialBalance(Menu_Id)
            Case   11029 'Profit n Loss Report
                Mnu_VoucherReport_Profit_N_Loss(Menu_Id)
            Case   11031 'Cheque Deposit Entry
                Mnu_VoucherEntry_ChequeDeposit(Menu_Id)
            Case   11032 'Daily closed Expense  Entry
                Mnu_ExpenseEntry_Voucher_Outstanding(Menu_Id)

                '************************** Service JobCard ********************************

            Case 14005  ' JobCard report
                Mnu_JobCard_Report(Menu_Id)
            Case 14006  ' Job Card Engineer
                Mnu_JobCard_Engineer_Mast(Menu_Id)
            Case 14007  ' Job Card Service Tye 
                Mnu_JobCard_SrvTye_Mast(Menu_Id)
            Case 14008  ' Job Card Service Status 
                Mnu_JobCard_SrvStatus_Mast(Menu_Id)
            Case 14009  ' Job Card Creation 
                Mnu_JobCard_Creation(Menu_Id)
            Case 14011  ' Engineer CheckIn
                Mnu_JobCard_Eng_Checkin(Menu_Id)
            Case 14012  ' Engineer CheckOut 
                Mnu_JobCard_Eng_Checkout(Menu_Id)
            Case 14014  ' Job Card Bill 
                Mnu_JobCard_Billing(Menu_Id)

                '************************** Purchase ********************************
            Case 2001 'Purchase Entry
                Mnu_GrnEntry_Purchase(Menu_Id, From_Master, Tran_Number)
            Case 2002 'Purchase Return
                Mnu_PurchaseReturn_Purchase(Menu_Id)
            Case 2003 'Auto Reorder Entry
                Mnu_Reorder_Purchase(Menu_Id)
            Case 2005 'Bar Code Print
                Mnu_BarCodePrint_Purchase(Menu_Id, From_Master, Tran_Number, screen_code)
            Case 2008 'Purchase Report
                Mnu_PurchaseReport_BillWise(Menu_Id)
            Case 2009 'Purchase ItemWise Report
                Mnu_PurchaseReport_ItemWise(Menu_Id)
            Case 2011 'Purchase Return Report
                Mnu_PurchaseRetReport_BillWise(Menu_Id)
            Case 2012 'Purchase Return ItemWise Report
                Mnu_PurchaseRetReport_ItemWise(Menu_Id)
            Case 2014 'Purchase Report Annexure
                Mnu_PurchaseReport_Annexure(Menu_Id)
            Case 2015 'Purchase Report VatReturns
                Mnu_PurchaseReport_VatReturns(Menu_Id)
            Case 2016 'Purchase Acknowledgement
                Mnu_PurchaseAcknowledgement_Purchase(Menu_Id)
            Case 2018 'Receipt Note
                Mnu_ReceiptNote_Purchase(Menu_Id)
            Case 2020 'ReceiptNote Report
                Mnu_PurchaseRnReport_BillWise(Menu_Id)
            Case 2021 'ReceiptNote ItemWise Report
                Mnu_PurchaseRnReport_ItemWise(Menu_Id)
            Case 2024 'Purchase Statistics Report
                Mnu_PurchaseReport_Statistics(Menu_Id)
            Case 2026 'LrEntry
                Mnu_PurchaseLrEntry_LrEntry(Menu_Id)
            Case 2027 'LrPickup
                Mnu_PurchaseLrEntry_LrPickup(Menu_Id)
            Case 2028 'LrReceiving
                Mnu_PurchaseLrEntry_LrReceiving(Menu_Id)
            Case 2029 'Counter_Refill
                Mnu_Counter_Refill(Menu_Id)
            Case 2030 'Damage Entry
                Mnu_PurchaseDamage_Entry(Menu_Id)
            Case 2031 'Purchase Damage
                Mnu_PurchaseReturn_Request(Menu_Id)
            Case 2033 'Purchase Damage Report
                Mnu_PurchaseReturnRequest_Report(Menu_Id)

                '************************** Sales ********************************
            Case 3002 'Sale Report
                Mnu_SaleReport_BillWise(Menu_Id)
            Case 3004 'Home Delivery
                Mnu_Sale_HomeDelivery(Menu_Id)
            Case 3005 'Sale ItemWise Report
                Mnu_SaleReport_ItemWise(Menu_Id)
            Case 3007 'Sales Return Report
                Mnu_SaleRetReport_BillWise(Menu_Id)
            Case 3008 'Sales Return ItemWise Report
                Mnu_SaleRetReport_ItemWise(Menu_Id)
            Case 3009 'Material Report
                Mnu_SaleMatReport(Menu_Id)
            Case 3010 'Freebies Report
                Mnu_SaleFreReport(Menu_Id)
            Case 3011 'FlashCard Report
                Mnu_FlashCardReport(Menu_Id)
            Case 3013 'Estimate Report
                Mnu_EstReport_BillWise(Menu_Id)
            Case 3014 'Estimate ItemWise Report
                Mnu_EstReport_ItemWise(Menu_Id)
            Case 3016 'Debit Note Report
                Mnu_DnReport_BillWise(Menu_Id)
            Case 3017 'Debit Note ItemWise Report
                Mnu_DnReport_ItemWise(Menu_Id)
            Case 3019 'Sales Audit Report
                Mnu_SalesReport_Audit(Menu_Id)
            Case 3022 'Sample Outlet Report
                Mnu_SoReport_BillWise(Menu_Id)
            Case 3023 'Sample Outlet ItemWise Report
                Mnu_SoReport_ItemWise(Menu_Id)
            Case 3025 'Scrap Return Report
                Mnu_ScrapRetReport_BillWise(Menu_Id)
            Case 3026 'Scrap Return ItemWise Report
                Mnu_ScrapRetReport_ItemWise(Menu_Id)

            Case 3028 'Session Report
                Mnu_Session_Report(Menu_Id)

            Case 3029 'Session Detail Report
                Mnu_Session_Detail(Menu_Id)


            ' Case order has no effect, because each code appears only once in this Select.
            Case 2022 'Purchase Audit Report
                Mnu_PurchaseReport_Audit(Menu_Id)

                '************************** Inventory ********************************
            Case 4001 'Opening Entry
                Mnu_Opening_Inventory(Menu_Id, From_Master)
            Case 4002 'StockUpdate Entry
                Mnu_StockUpdt_Inventory(Menu_Id, From_Master)
            Case 4004 'Price Change Entry
                Mnu_RateEdit_Inventory(Menu_Id, From_Master)
            Case 4005 'Current Stock Report
                Mnu_CurStock_Report(Menu_Id)
            Case 4006 'Wastage Entry
                Mnu_Wastage_Inventory(Menu_Id, From_Master)
            Case 4009 'Wastage Report
                Mnu_Wastage_Report(Menu_Id)
            Case 4010 'Opening Report
                Mnu_Opening_Report(Menu_Id)
            Case 4011 'Location Transfer Entry
                Mnu_Location_Transfer_Inventory(Menu_Id, From_Master)
            Case 4012 'Stock Split Entry
                Mnu_Stock_Split_Inventory(Menu_Id, From_Master)
            Case 4013 'WS Data Upload
                Mnu_Ws_Data_Upload(Menu_Id)
            Case 4014 'Batch Status Update
                Mnu_Batch_Status_Update(Menu_Id)
            Case 4015 'StockUpdate Report
                Mnu_StockUpdate_Report(Menu_Id)
            Case 4016 'StockCombo Entry
                Mnu_Stock_Combo_Inventory(Menu_Id, From_Master)
            Case 4017 'PriceChange Report
                Mnu_SellingPriceUpdate_Report(Menu_Id)
            Case 4018 'Approve price change
                Mnu_Price_Confirm(Menu_Id)
            Case 4019 'Approved price change report
                Mnu_Price_Confirm_Report(Menu_Id)
            Case 4020 'Location Transfer Report
                Mnu_Location_Trans_Report(Menu_Id)
            Case 4021 'Stock Split Report
                Mnu_Split_Stock_Report(Menu_Id)
            Case 4022 'Item Stock Ledger Report
                Mnu_Item_Stock_Ledger_Report(Menu_Id)


                '****************************payment
            Case 5001 'Payments Entry
                Mnu_Entry_Payment(Menu_Id, Tran_Number, Tran_Book)
            Case 5003 'Outstanding Entry
                Mnu_Outstanding_Payment(Menu_Id)
            Case 5005 ' Payment report
                Mnu_Report_Payment(Menu_Id)
            Case 5006 ' Agent Advance Payment 
                Mnu_AgentOutstanding_Payment(Menu_Id)
            Case 5007 ' Agent Advance Receipt 
                Mnu_AgentOutstanding_Receipt(Menu_Id)
            Case 5008 ' Payment Approval
                Mnu_Payment_Approval(Menu_Id)

                '****************************Receipt
            Case 6001 'Receipts Entry
                Mnu_Entry_Receipt(Menu_Id)
            Case 6002 'Entry Due Receipt
                Mnu_DUE_Receipt(Menu_Id)
            Case 6004 'Outstanding Entry
                Mnu_Outstanding_Receipt(Menu_Id)
            Case 6005 'Pending Entry
                Mnu_PendingDue_Receipt(Menu_Id)
            Case 6007 ' receipt report
                Mnu_Report_Receipt(Menu_Id)
            Case 6008 ' Due receipt report
                Mnu_Report_DueReceipt(Menu_Id)


                '****************************Loyalty Management
            Case 7001  'Loyalty Entry
                Mnu_LoylatyManagement_CRM(Menu_Id)
            Case 7002  'Loyalty Status
                Mnu_LoylatyStatus_CRM(Menu_Id)
            Case 7003  'Loyalty Redeem
                Mnu_LoylatyRedeem_CRM(Menu_Id)
            Case 7005 'Data Download
                Mnu_CentralizedLoyalty_Download(Menu_Id)
            Case 7006 'Data Upload'
                Mnu_CentralizedLoyalty_Upload(Menu_Id)

                '****************************Branch
            Case 8001 ' PurchaseEntry 
            Case 8003 ' STI
                Mnu_Entry_STI_Branch(Menu_Id)
            Case 8004 ' STO
                Mnu_Entry_STO_Branch(Menu_Id)
            Case 8007 ' MasterSyncTo Outlet 
                Mnu_SyncMaster_Branch(Menu_Id)
            Case 8009 ' STI Report
                Mnu_StiReport_BillWise(Menu_Id)
            Case 8010 ' STI Report
                Mnu_StiReport_ItemWise(Menu_Id)
            Case 8012 ' STO Report
                Mnu_StoReport_BillWise(Menu_Id)
            Case 8013 ' STO Report
                Mnu_StoReport_ItemWise(Menu_Id)
            Case 8015 ' Upload Data 
                Mnu_SyncUpload_Branch(Menu_Id)
            Case 8016
                Mnu_IndentRequest_Branch(Menu_Id)
            Case 8017
                Mnu_Branch_Login(Menu_Id)
            Case 8018 'Pick List Entry
                Mnu_Entry_PickList(Menu_Id)
            Case 8019 'Outlet Reorder Level 
                Mnu_Reorder_Outlet(Menu_Id)
            Case 8020 'Sync Pice Update
                Mnu_Sync_PriceUpdate(Menu_Id)
            Case 8021 ' Sto Veichele register
                Mnu_Sto_Veichele_Register(Menu_Id)
            Case 8023 ' Purchase Statistics Entry
                Mnu_PurchaseReport_Statistics_WMS(Menu_Id)
            Case 8024 ' Stock Allocation
                Mnu_Entry_Stock_Allocation(Menu_Id)

                '****************************Repack
            Case 9001 'Repack Entry
                Mnu_RepackEntry_Repack(Menu_Id)
            Case 9004 'Repack Report
                Mnu_RepackReport_Repack(Menu_Id)
            Case 9005 'Bulk Report
                Mnu_RepackReport_Bulk(Menu_Id)
            Case 9006 'Scheduler Repack Entry
                Mnu_RepackEntry_Repack_Scheduler(Menu_Id)

                '****************************Gst
            Case 9008 ' Gst return Report Annexure
                ' Same routine as code 2014, but this code's Menu_Id is passed on instead.
                Mnu_PurchaseReport_Annexure(Menu_Id)
            Case 9009 ' Gstr1 Report
                Mnu_GSTR1_Report(Menu_Id)
            Case 9010 ' Purchase Report VatReturns
                ' Same routine as code 2015, with this code's Menu_Id passed on.
                Mnu_PurchaseReport_VatReturns(Menu_Id)
            Case 9011 ' GSTR2A Purchase Reconcilation
                Mnu_Gstr2A_Reconcilation(Menu_Id)
                '****************************Chit Management
            Case 12001 'Chit Master
                Mnu_Master_Chit(Menu_Id, From_Master)
            Case 12002 'Entry Chit
                Mnu_Entry_Chit(Menu_Id)
            Case 12003 'Chit Report
                Mnu_Report_Chit(Menu_Id)


                '****************************Easy Reach
            Case 17001
                Mnu_EasyReach_SMS(Menu_Id)
            Case 17002
                Mnu_EasyReach_WhatsApp(Menu_Id)
                '****************************Production
            Case 16004 'Ingredients Mapping
                Mnu_Recipe_Ingredients_Mappings(Menu_Id)
            Case 16005 'Production Planning
                Mnu_Recipe_Production_Plan_Dtl(Menu_Id)
            Case 16006 'BOM Issue
                Mnu_Recipe_Bom_Issue(Menu_Id)
            Case 16007 'BOM Production
                Mnu_Recipe_Bom_Finished_Goods(Menu_Id)
            ' Exit is reached only after the date and rights checks above have passed.
            Case 9 'EXIT 
                Mnu_Exit()

        End Select
    End Sub

#Region "Common Close Button"
    Public Sub Mnu_About(ByVal Menu_Id As Integer)
        Dim frmAbt As New ZendeNo.FrmAbout
        Try
            ' The Integer is converted to text implicitly. Example: 1065 becomes "1065". That text
            ' is used both as the open-form key and as the Tag.
            Dim Form_Name As String = Menu_Id
            ' If ChkIfFormOpen returns True, no dialog is shown.
            If ChkIfFormOpen(Form_Name) = True Then Exit Sub
            frmAbt.Tag = Form_Name
            frmAbt.About_Connection = Con
            ' Modal, so this returns only after the About dialog is closed.
            frmAbt.ShowDialog()

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_About", ex, "", MsgBoxStyle.Critical)
        Finally
            frmAbt.Dispose()
        End Try
    End Sub

#End Region

#Region "CREATE MASTER FORMS"

    ''' <summary>
    ''' Has no Try. An error here passes to Call_Menu, which has no handler either.
    ''' </summary>
    Public Sub Mnu_Brand_Master(ByVal Menu_Id As Integer, ByVal From_Master As Boolean)
        ' From_Master True opens a new, borderless modal instance sized to the area between the
        ' tool panel and the status bar. False reuses the shared default instance as an MDI child.
        If From_Master = True Then
            With New FrmBrand
                .Transaction_Type = ClsTransaction.Transaction.Nt_Brand
                .FormBorderStyle = Windows.Forms.FormBorderStyle.None
                .StartPosition = FormStartPosition.Manual
                ' Example: PanelTool.Top 0, PanelTool.Height 60, StatusBar.Top 700 and Me.Width
                ' 1024 give Top 62, Left 2, Width 1020 and Height 640.
                .Top = PanelTool.Top + PanelTool.Height + 2
                .Left = 2
                ' Leaves a 2-pixel margin on each side, because .Left is 2.
                .Width = Me.Width - .Left * 2
                ' The height is measured from the bottom of the tool panel, without the 2-pixel
                ' offset used for Top.
                .Height = StatusBar.Top - (PanelTool.Top + PanelTool.Height)
                .FromMaster = True
                ' Passing Me as owner keeps the dialog above this form until it closes.
                .ShowDialog(Me)
                .Dispose()
            End With
        Else
            ' FrmBrand here is the default form instance, so repeated calls reuse the same open
            ' form instead of creating another.
            With FrmBrand
                .Transaction_Type = ClsTransaction.Transaction.Nt_Brand
                ' Setting MdiParent requires this form to be an MDI container; otherwise Windows
                ' Forms throws.
                .MdiParent = Me
                .WindowState = Windows.Forms.FormWindowState.Maximized
                .Show()
            End With
        End If
    End Sub

#End Region

End Class
