' Runs a dozen or more screens on one form, chosen by Prop_Tran_Type: the load step builds the
' mode's grids, boxes and function keys, and Button_Click and the function keys then call the
' mode's fill, save and print routines. Each fill clears a named table in Con_DataSet, runs a
' parameterised query through Con, and copies the rows into a grid. The Enter handlers on the name
' and product boxes turn typed text into codes in TxtDistCode and TxtItemCode, which later fills
' and saves read, so a code must be taken before its mode loads or saves. UpdateData picks the
' mode's save; most saves run inside a Con transaction, roll back and close it on any error, and
' report through ShowErrorMsg. Some state passes between routines in Tags: Dgv_Deliv.Tag holds the
' purchase being approved, the e-mail recipient count or the auto-fix button name, and
' Txt_Selling.Tag holds the chosen batch code.
Partial Public Class FrmHomeDelivery
    Inherits System.Windows.Forms.Form

#Region "Codes"
    ''' <summary>
    ''' The home-delivery lists of CmbType, one per delivery stage of Enum_Delivery_Status: new
    ''' bills wait for their slip, printed ones for dispatch, then in transit and delivered.
    ''' </summary>
    Enum Home_Delivery_Type
        ''' <summary>
        ''' Each value is the matching Enum_Delivery_Status value, so a list item's id can go into
        ''' the Deliv_Status query and update without conversion.
        ''' </summary>
        Delivery_Slip = Enum_Delivery_Status.Deliv_New
        Pending_Delivery = Enum_Delivery_Status.Deliv_Printed
        In_Transit = Enum_Delivery_Status.Deliv_inTransit
        Delivered = Enum_Delivery_Status.Deliv_Delivered
    End Enum

    ''' <summary>
    ''' Inventory flow types of Mast_Inv_Flow_Type (Item_Inv_Flow_Type) that stock allocation
    ''' loads through a GRN (Inv_type_Code values).
    ''' </summary>
    Enum Inv_Flow_type
        Flow_Through = 1
        FV_Flow_Through = 2
    End Enum

    ''' <summary>
    ''' The two lists of "Approve price change": purchases whose new prices wait for approval,
    ''' and approved ones waiting for accounts.
    ''' </summary>
    Enum Price_Confirm_Type
        ''' <summary>
        ''' The values are 1 and 2, but the fill and approval routines test CmbType.SelectedIndex (0
        ''' and 1), so the order the items are added in at load must stay pending price first.
        ''' </summary>
        Pc_Pending_Price = 1
        Pc_Pending_Accounts = 2
    End Enum
#End Region

#Region "Designer"
    ''' <summary>
    ''' The form has no designer file: the controls are made by their declarations, so this only
    ''' creates the heading, names every control after its field (Button_Click and the grids tell
    ''' controls apart by Name) and docks the four panels.
    ''' </summary>
    Private Sub InitializeComponent()
        Me.Lblformhead = New CButtonLib.CButton
        Me.SuspendLayout()
        For Each F As Reflection.FieldInfo In GetType(FrmHomeDelivery).GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public)
            Dim Ctl As Control = TryCast(F.GetValue(Me), Control)
            If Ctl IsNot Nothing AndAlso Ctl.Name = "" Then Ctl.Name = F.Name.TrimStart("_"c)
        Next
        Lblformhead.ColorFillBlend = New CButtonLib.cBlendItems With {.iColor = New Color() {SystemColors.ActiveCaption, Color.White, Color.LightSteelBlue, Color.White}, .iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}}
        Lblformhead.LabelType = True
        Lblformhead.Dock = DockStyle.Top
        Lblformhead.Height = 35
        Pan_Top.Dock = DockStyle.Top
        Pan_Top.Height = 90
        Pan_Bot.Dock = DockStyle.Bottom
        Pan_Bot.Height = 50
        GrpFuncKey.Dock = DockStyle.Bottom
        GrpFuncKey.Height = 40
        Pan_Fill.Dock = DockStyle.Fill
        Pan_Lov.Visible = False
        For Each Key As Button In New Button() {FuncKey_Type, FuncKey_1, FuncKey_2, FuncKey_3, FuncKey_4, FuncKey_5, FuncKey_6, FuncKey_7, FuncKey_8, FuncKey_9, FuncKey_10, FuncKey_11, FuncKey_12}
            Key.Width = 80
            Key.Dock = DockStyle.Left
            GrpFuncKey.Controls.Add(Key)
            Key.BringToFront()
            AddHandler Key.Click, AddressOf FuncKey_Click
        Next
        Pan_Fill.Controls.AddRange(New Control() {Dgv_Deliv, Dgv_Pending, Dgv_Stock, Dgv_PrvDtl, Dgv_AckDtl, Dgv_Address})
        Pan_Bot.Controls.AddRange(New Control() {Btn_Load, Btn_Update, Btn_Clear, Btn_Print, Btn_Exit})
        Me.Controls.AddRange(New Control() {Pan_Lov, Pan_Fill, Pan_Top, Pan_Bot, GrpFuncKey, Lblformhead})
        Me.KeyPreview = True
        Me.Name = "FrmHomeDelivery"
        Me.ClientSize = New Size(1000, 650)
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Heading, voucher code and function keys of the mode FrmMain set; the mode's own grid
    ''' design where the form has one; then a clear screen.
    ''' </summary>
    Private Sub FrmHomeDelivery_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' A failure anywhere in the load is shown and swallowed, so the form still opens, possibly
        ' with part of its layout missing.
        Try
            Call SetThemes(Me, True, False)
            ' ScreenCode is the mode's enum value as an integer; Set_Function_Key and
            ' FunctionKey_Action use it to load the function key bar belonging to this mode.
            ScreenCode = CInt(Prop_Tran_Type)
            Prop_Voucher_Code = Get_voucher_code(Prop_Tran_Type, Prop_BookTypeCode)
            ' The heading comes from the enum name: "Nt_Home_Delivery" becomes "Nt Home Delivery"
            ' after the replace, and Substring(3) drops the first three characters to leave "Home
            ' Delivery". A name shorter than three characters would throw here.
            Set_FormHead_Label(Lblformhead, Me.Width, Replace(Prop_Tran_Type.ToString, "_", " ").Substring(3))
            Set_Function_Key(GrpFuncKey, ScreenCode, 0)
            ' The captions come from the names: Substring(4) turns "Btn_Load" into "Load". All
            ' five bottom buttons share Button_Click, which tells them apart by Name.
            For Each Btn As Button In New Button() {Btn_Load, Btn_Update, Btn_Clear, Btn_Print, Btn_Exit}
                Btn.Text = Btn.Name.Substring(4)
                Btn.Dock = DockStyle.Right
                AddHandler Btn.Click, AddressOf Button_Click
            Next
            Dgv_Deliv.Dock = DockStyle.Fill
            ' Three lookup lists are set up in every mode, whether the mode uses them or not; each
            ' query returns Code, Id and Name columns to match the captions Setup_Lov sets.
            Setup_Lov(Lov_Dist, "Select Dist_Code as Code, Dist_Id as Id, Dist_Name as Name from Mast_Distributor where Dist_Status = 1", "Dist_Lov")
            Setup_Lov(Lov_Item, "Select Item_Code as Code, Item_Id as Id, Item_Name as Name from Mast_Item where Item_Status = 1", "Item_Lov")
            Setup_Lov(Lov_Gv, "Select Gv_Code as Code, Gv_Code as Id, Gv_Name as Name from Mast_Gift_Voucher where Gv_Status = 1", "Gv_Lov")
            ' The flow panel is added last, so Pan_Top.Controls(Count - 1) in the cases below
            ' always refers to it, as long as nothing else is added to Pan_Top in between.
            Pan_Top.Controls.Add(New FlowLayoutPanel With {.Dock = DockStyle.Fill})
            Pan_Top.Controls(Pan_Top.Controls.Count - 1).Controls.AddRange(New Control() {Lbl_Type, CmbType, Lbl_Search, TxtDistName, Lbl_Item, TxtItemName, Lbl_Date, DtpDate})
            Lbl_Type.Text = "Type" : Lbl_Search.Text = "Name" : Lbl_Item.Text = "Product" : Lbl_Date.Text = "Date"
            ' Only Dgv_Deliv stays visible by default; Design_Flex_Grid makes a grid visible again
            ' when a mode designs it.
            For Each Dgv As DataGridView In New DataGridView() {Dgv_Pending, Dgv_Stock, Dgv_PrvDtl, Dgv_AckDtl, Dgv_Address}
                Dgv.Visible = False
            Next
            Select Case Prop_Tran_Type
                Case ClsTransaction.Transaction.Nt_Home_Delivery
                    ' Column order here is the grid's left-to-right order and fixes the captions,
                    ' e.g. FlexHd_Bill_No shows as "Bill No".
                    Design_Flex_Grid(Dgv_Deliv, FlexHd_Sno, FlexHd_Cust_Name, FlexHd_Bill_Time, FlexHd_Bill_No, FlexHd_Ctr_Code, FlexHd_Bill_RefNo, FlexHd_Bill_Amount, FlexHd_Due_Amount, FlexHd_Deliv_Remarks, FlexHd_Deliv_Boy_Name, FlexHd_Deliv_Time, FlexHd_Deliv_Status)
                Case ClsTransaction.Transaction.Nt_Purchase_Acknowledgement
                    Design_Flex_Grid(Dgv_Deliv, FlexPa_Sno, FlexPa_No, FlexPa_Inv_Date, FlexPa_Inv_No, FlexPa_Inv_Amt, FlexPa_Purc_No, FlexPa_Po_Ref_No, FlexPa_Po_No)
                    ' An invoice's date, number and amount are typed with Enter between them, then the next line's.
                    Dgv_Deliv.Columns(FlexPa_Sno).Tag = "DISABLED" : Dgv_Deliv.Columns(FlexPa_No).Tag = "DISABLED"
                    ' The three typed columns are marked TABSTOP and the two numbering columns
                    ' DISABLED, so the grid steps only through the cells the user fills.
                    For Each Col As String In {FlexPa_Inv_Date, FlexPa_Inv_No, FlexPa_Inv_Amt} : Dgv_Deliv.Columns(Col).Tag = "TABSTOP" : Next
                    Design_Flex_Grid(Dgv_AckDtl, FlexACk_Sno, FlexAck_No, FlexAck_RefNo, FlexAck_Date, FlexAck_DistName, FlexAcK_DistType, FlexAck_InvNo, FlexAck_InvDate, FlexAck_Amt, FlexAck_GrnNo, FlexAck_GrnREfNo, FlexAck_GrnDate, FlexAck_GrnAmt, FlexAck_GrnUser)
                    Dgv_AckDtl.Dock = DockStyle.Bottom
                    Design_Flex_Grid(Dgv_Address, FlexAd_Sno, FlexAd_Label, FlexAd_Value)
                    ' The address grid is a fixed label/value form: its row count is set here and
                    ' not changed by the fills.
                    Dgv_Address.RowCount = FlexAd_Rows
                    Dgv_Address.Dock = DockStyle.Top
                Case ClsTransaction.Transaction.Nt_Lr_Entry, ClsTransaction.Transaction.Nt_Lr_Pickup, ClsTransaction.Transaction.Nt_Lr_Receiving
                    Design_Flex_Grid(Dgv_Deliv, FlexLr_Sno, FlexLr_Seq_No, FlexLr_Inv_No, FlexLr_Inv_Amt, FlexLr_Inv_Date, FlexLr_Purc_No, FlexLr_No_Of_Packes, FlexLr_Seq_Ref_No)
                    Design_Flex_Grid(Dgv_Address, FlexAd_Sno, FlexAd_Label, FlexAd_Value)
                    Dgv_Address.RowCount = FlexAd_Rows
                    Dgv_Address.Dock = DockStyle.Top
                    ' Lr modes add their transport, Lr number, package and freight boxes to the
                    ' same flow panel after the shared ones.
                    Pan_Top.Controls(Pan_Top.Controls.Count - 1).Controls.AddRange(New Control() {Lbl_Trnspt, Txt_Trnspt, lbl_Lrno, Txt_LrNo, Lbl_No_Of_Packages, Txt_No_of_Packages, Lbl_FreightAmt, Txt_FreightAmt})
                    ' The same box holds the transport in Lr entry and the person who picked the
                    ' goods up in pickup and receiving; UpdateData_Lr saves it as Lr_PickedBy only
                    ' on pickup.
                    Lbl_Search.Text = "Distributor" : Lbl_Trnspt.Text = IIf(Prop_Tran_Type = ClsTransaction.Transaction.Nt_Lr_Entry, "Transport", "Picked by")
                    lbl_Lrno.Text = "Lr No" : Lbl_No_Of_Packages.Text = "Packages" : Lbl_FreightAmt.Text = "Freight"
                Case ClsTransaction.Transaction.Nt_AutoFix_Selling, ClsTransaction.Transaction.Nt_Repack_AutoFix_Selling, ClsTransaction.Transaction.Nt_Price_Level
                    Design_Flex_Grid(Dgv_Deliv, FlexFs_Sno, FlexFs_No, FlexFs_Code, FlexFs_Name, FlexFs_Action, FlexFs_On, FlexFs_Perc, FlexFs_Value, FlexFs_Extra_Perc_1, FlexFs_Extra_Value_1,
                                     FlexFs_Extra_Perc_2, FlexFs_Extra_Value_2, FlexFs_Extra_Perc_3, FlexFs_Extra_Value_3, FlexFs_RoundOff, FlexFs_RoundOpt, FlexFs_MRPSame)
                    ' Auto-fix grids need the value-changed handler so a change of action rebuilds
                    ' that row's "On" list.
                    AddHandler Dgv_Deliv.CellValueChanged, AddressOf Obj_CellValueChanged
                Case ClsTransaction.Transaction.Nt_Ledger_Opening_Balance
                    Design_Flex_Grid(Dgv_Deliv, FlexOb_Sno, FlexOb_LedgerCode, FlexOb_LedgerName, FlexOb_Amount, FlexOb_DrCr, FlexOb_Adjusted)
                    ' The Dr/Cr choices are added here only for the opening balance mode.
                    CmbDrCr.Items.AddRange(New Object() {"Dr", "Cr"})
                Case ClsTransaction.Transaction.Nt_WeighingScale_DataUpload
                    Design_Flex_Grid(Dgv_Deliv, FlexWu_Sno, FlexWu_Code, FlexWu_Id, FlexWu_Alias, FlexWu_Name, FlexWu_PrintName, FlexWu_is_Weight, FlexWu_Selling, FlexWu_MRP)
                Case ClsTransaction.Transaction.Nt_WeighingScale_DataUpload_Config
                    Design_Flex_Grid(Dgv_Deliv, FlexWs_Sno, FlexWs_Id, FlexWs_Field_Name, FlexWs_DataType, FlexWs_Range_From, FlexWs_Range_To, FlexWs_Value)
                    Design_Flex_Grid(Dgv_Address, FlexWsd_Sno, FlexWsd_Label, FlexWsd_Value)
                    Dgv_Address.RowCount = FlexWsd_Rows
                    Dgv_Address.Dock = DockStyle.Top
                    ' Both grids of the weighing-scale config mode raise Obj_CellValueChanged:
                    ' Dgv_Deliv reloads a row's data type when its field changes, Dgv_Address
                    ' reloads the field rows when the type row changes.
                    AddHandler Dgv_Deliv.CellValueChanged, AddressOf Obj_CellValueChanged
                    AddHandler Dgv_Address.CellValueChanged, AddressOf Obj_CellValueChanged
                Case ClsTransaction.Transaction.Nt_Cheque_Book
                    Design_Flex_Grid(Dgv_Deliv, FlexCb_Sno, FlexCb_Book_No, FlexCb_StartNo, FlexCb_EndNo, FlexCb_Count, FlexCb_Cancel, FlexCb_Bounced)
                    ' Cheque books get a second grid docked at the bottom for the leaves of a
                    ' book, under the book list.
                    Design_Flex_Grid(Dgv_Pending, FlexCd_Sno, FlexCd_ChqNo, FlexCd_ChqDate, FlexCd_ChqAmt, FlexCd_Status, FlexCd_ClrDate, FlexCd_Status_Name, FlexCd_Remarks, FlexCd_LedgerName)
                    Dgv_Pending.Dock = DockStyle.Bottom
                    Pan_Top.Controls(Pan_Top.Controls.Count - 1).Controls.AddRange(New Control() {Lbl_Chq_StartNo, Txt_Chq_StartNo, Lbl_Chq_Count, Txt_Chq_Count})
                    Lbl_Search.Text = "Bank" : Lbl_Chq_StartNo.Text = "First cheque" : Lbl_Chq_Count.Text = "Leaves"
                Case ClsTransaction.Transaction.Nt_Cheque_Deposit
                    Design_Flex_Grid(Dgv_Deliv, FlexChq_Deposit_sno, FlexChq_Deposit_ChqNo, FlexChq_Deposit_ChqAmt, FlexChq_Deposit_ChqDate, FlexChq_Deposit_ChqBank, FlexChq_Deposit_Select, FlexChq_Deposit_Tran_No, FlexChq_Deposit_PartyCode)
                    Lbl_Search.Text = "Bank"
                Case ClsTransaction.Transaction.Nt_Gift_Voucher_Creation
                    Design_Flex_Grid(Dgv_Deliv, FlexGv_Sno, FlexGv_Startno, FlexGv_EndNo, FlexGv_Count, FlexGv_Issued, FlexGv_Value, FlexGv_Redeemed, FlexGv_FrmDt, FlexGv_ToDt, FlexGv_Gvh_No, FlexGv_Prefix)
                    Design_Flex_Grid(Dgv_Pending, FlexGvd_Sno, FlexGvd_Head_No, FlexGvd_Serial_No, FlexGvd_Serial_Status, FlexGvd_Value, FlexGvd_gvs_code, FlexGvd_Prefix)
                    Dgv_Pending.Dock = DockStyle.Bottom
                    ' Validity by a number of days (Txt_Days) or by a period (DtpFrmDt to DtptoDt).
                    CmbValid.Items.AddRange(New Object() {"Days", "Period"})
                    Pan_Top.Controls(Pan_Top.Controls.Count - 1).Controls.AddRange(New Control() {LblgfitPrefix, Txt_Prefix, Lbl_Chq_StartNo, Txt_Chq_StartNo, Lbl_Chq_Count, Txt_Chq_Count, Txt_totlen,
                                                                                   LblGiftValue, Txt_GiftValue, LblValid, CmbValid, Txt_Days, DtpFrmDt, DtptoDt})
                    Lbl_Search.Text = "Gift voucher" : LblgfitPrefix.Text = "Prefix" : Lbl_Chq_StartNo.Text = "From no" : Lbl_Chq_Count.Text = "Count, length" : LblGiftValue.Text = "Value" : LblValid.Text = "Valid"
                Case ClsTransaction.Transaction.Nt_Gondola_Management
                    ' Agreement by months (Txt_GndMonths) or for a period (Dt_GndFrmdt to Dt_GndTodt).
                    Cmb_GndType.Items.AddRange(New Object() {"Monthly", "Period"})
                Case ClsTransaction.Transaction.Nt_Price_Confirm
                    Design_Flex_Grid(Dgv_Pending, FlexPch_Sno, FlexPch_Purc_No, FlexPch_Purc_Ref_No, FlexPch_Purc_Dt, FlexPch_Purc_Amt, FlexPch_Dist_Code, FlexPch_Dist_Name, FlexPch_Inv_No, FlexPch_Inv_Dt, FlexPch_Inv_Amt, FlexPch_Book_Type, FlexPch_Approved)
                    Dgv_Pending.Dock = DockStyle.Top
                    Design_Flex_Grid(Dgv_Deliv, FlexPcd_Sno, FlexPcd_Purc_No, FlexPcd_Purc_Sno, FlexPcd_Item_Code, FlexPcd_Item_Id, FlexPcd_Item_Name, FlexPcd_Decimal_Point, FlexPcd_Qty, FlexPcd_FreeQty, FlexPcd_Selling,
                                     FlexPcd_Selling_Type, FlexPcd_MRP, FlexPcd_ROI, FlexPcd_Profit, FlexPcd_NewSelling, FlexPcd_NewROI, FlexPcd_NewProfit, FlexPcd_BatchDtl_Code, FlexPcd_Batch_Code,
                                     FlexPcd_Pur_Net_Cost, FlexPcd_Batch_No, FlexPcd_Exp_Dt, FlexPcd_Pkd_Dt, FlexPcd_Cust_Offer, FlexPcd_Variant_Code, FlexPcd_Stock_Conf)
                    Design_Flex_Grid(Dgv_PrvDtl, "Sno", FlexPrv_Dist_Name, FlexPrv_GRNDt, FlexPrv_GRNNo, FlexPrv_InvDt, FlexPrv_InvNo, FlexPrv_Qty, FlexPrv_Free, FlexPrv_Cost, FlexPrv_Selling, FlexPrv_Mrp,
                                     FlexPrv_ROIMRP, FlexPrv_profitMRP, FlexPrv_DiscPerc, FlexPrv_VatPerc, FlexPrv_CashDiscPerc, FlexPrv_NetCost)
                    Dgv_PrvDtl.Dock = DockStyle.Bottom
                    ' The list is rebuilt so its indexes 0 and 1 match the tests in
                    ' Fill_Price_Confirm and UpdateData_Price_Confirm. Setting SelectedIndex
                    ' before any handler is attached does not trigger a load.
                    CmbType.Items.Clear()
                    CmbType.Items.Add(New ItemData("Pending price", Price_Confirm_Type.Pc_Pending_Price))
                    CmbType.Items.Add(New ItemData("Pending accounts", Price_Confirm_Type.Pc_Pending_Accounts))
                    CmbType.SelectedIndex = 0
                Case ClsTransaction.Transaction.Nt_Email_Settings
                    Design_Flex_Grid(Dgv_Deliv, FlexEs_Sno, FlexEs_DistCode, FlexEs_DistName, FlexEs_DistEmail, FlexEs_DistStatus)
                    ' The screens that mail their document to the distributor, and whether he gets it.
                    CmbType.DisplayMember = "ItemData_Name" : CmbType.ValueMember = "ItemData_Id" : CmbAction.DisplayMember = "ItemData_Name" : CmbAction.ValueMember = "ItemData_Id"
                    CmbType.DataSource = New ItemData() {New ItemData("Purchase acknowledgement", ClsTransaction.Transaction.Nt_Purchase_Acknowledgement),
                        New ItemData("Purchase return", ClsTransaction.Transaction.Nt_Purchase_Return), New ItemData("Purchase order", ClsTransaction.Transaction.Nt_PurchaseOrder)}
                    ' The Send choice is 0 for no mail and 1 for mail.
                    CmbAction.DataSource = New ItemData() {New ItemData("No mail", 0), New ItemData("Mail", 1)}
                    Pan_Top.Controls(Pan_Top.Controls.Count - 1).Controls.AddRange(New Control() {Lbl_Grn_Dt, Txt_Grn_Dt, Lbl_Inv_Dt, Txt_Inv_Dt, Lbl_Inv_No, Txt_Inv_No, Lbl_Inv_Amt, Txt_Inv_Amt, Lbl_Grn_Amt, Txt_Grn_Amt, Lbl_Action, CmbAction})
                    Lbl_Item.Text = "E-mail" : Lbl_Grn_Dt.Text = "Smtp host" : Lbl_Inv_Dt.Text = "Port" : Lbl_Inv_No.Text = "User" : Lbl_Inv_Amt.Text = "Password"
                    Lbl_Search.Text = "Distributor" : Lbl_Grn_Amt.Text = "His e-mail" : Lbl_Action.Text = "Send"
                Case ClsTransaction.Transaction.Nt_Item_Slab
                    Design_Flex_Grid(Dgv_Deliv, FlexIPl_Sno, FlexIPl_ItemCode, FlexIPl_ItemId, FlexIPl_ItemName, FlexIPL_Select)
                Case ClsTransaction.Transaction.Nt_Return_Request
                    Design_Flex_Grid(Dgv_Deliv, FlexRR_Sno, FlexRR_ItemCode, FlexRR_ItemId, FlexRR_ITemName, FlexRR_Distcode, FlexRR_DistId, FlexRR_DistName, FlexRR_ItemSelling, FlexRR_ItemMrp, FlexRR_ItemQty, FlexRR_ItemBasic, FlexRR_ItemNet, FlexRR_ITemBatch)
                    ' ButNext is added only in return request mode, and routed into Button_Click,
                    ' which checks it by Name.
                    Pan_Top.Controls(Pan_Top.Controls.Count - 1).Controls.Add(ButNext)
                    Lbl_Search.Text = "Distributor" : ButNext.Text = "Next"
                    AddHandler ButNext.Click, AddressOf Button_Click
                Case ClsTransaction.Transaction.Nt_StockUpdate
                    ' Stock update does not use Dgv_Deliv; Dgv_Stock fills the panel and is bound
                    ' to a table by Fill_Stock_Update, with CellFormatting setting decimals per
                    ' row.
                    Dgv_Deliv.Visible = False
                    Dgv_Stock.Dock = DockStyle.Fill
                    AddHandler Dgv_Stock.CellFormatting, AddressOf Obj_CellFormatting
                Case ClsTransaction.Transaction.Nt_BatchWise_Eancode
                    Design_Dgv_Batch_Wise_Eancode()
                    Pan_Top.Controls(Pan_Top.Controls.Count - 1).Controls.AddRange(New Control() {Lbl_Eancode, Txt_Eancode})
                    Lbl_Eancode.Text = "Eancode"
                Case ClsTransaction.Transaction.Nt_Batch_Status : Design_Dgv_Batch_Status()
                Case ClsTransaction.Transaction.Nt_Gift_voucher_Issue
                    Design_Dgv_Gift_Issue()
                    Lbl_Search.Text = "Gift voucher"
                Case ClsTransaction.Transaction.Nt_TOT
                    Design_Dgv_TOT()
                    Lbl_Search.Text = "Distributor"
                    ' Each pair is a label and its box, added side by side to the flow panel in
                    ' this order; PrintTOT walks the same pairs.
                    For Each Pair As Control() In New Control()() {New Control() {Lbl_Tot_Addr1, Txt_Tot_Addr1}, New Control() {Lbl_Tot_Addr2, Txt_Tot_Addr2}, New Control() {Lbl_Tot_Addr3, Txt_Tot_Addr3},
                            New Control() {Lbl_Tot_Place, Txt_Tot_Place}, New Control() {Lbl_Tot_City, Txt_Tot_City}, New Control() {Lbl_Tot_Phone, Txt_Tot_Phone}, New Control() {Lbl_Tot_Tin, Txt_Tot_Tin},
                            New Control() {Lbl_Tot_PaymentMode, Txt_Tot_PaymentMode}, New Control() {Lbl_Tot_CreditDays, Txt_Tot_CreditDays}, New Control() {Lbl_Tot_OrderDay, Txt_Tot_OrderDay},
                            New Control() {Lbl_Tot_SupplyDay, Txt_Tot_SupplyDay}, New Control() {Lbl_Tot_Margin, Txt_Tot_Margin}, New Control() {Lbl_Tot_RetPolicy, Txt_Tot_RetPolicy}, New Control() {Lbl_Tot_Tc, Txt_Tot_Tc}}
                        ' The caption is the label name from its ninth character: "Lbl_Tot_Addr1"
                        ' becomes "Addr1".
                        Pair(0).Text = Mid(Pair(0).Name, 9)
                        Pan_Top.Controls(Pan_Top.Controls.Count - 1).Controls.AddRange(Pair)
                    Next
                Case ClsTransaction.Transaction.Nt_Variant_Inward : Design_Dgv_Variant_Inward()
                Case ClsTransaction.Transaction.Nt_StockAllocation
                    ' The branches to allocate to, one column each once ticked.
                    Con.Remove_DataTable("Alloc_Branch", False)
                    Con.Fill_DataSet_Params("Select Branch_Code, Branch_Name from Mast_Branch where Branch_Status = 1 order by Branch_Code", "Alloc_Branch")
                    For Each Row As DataRow In Con_DataSet.Tables("Alloc_Branch").Rows
                        ' Each checked list item carries the branch code as its id;
                        ' Fill_Stock_Allocation names its columns after that code.
                        Clb_Branch.Items.Add(New ItemData(Row("Branch_Name") & "", Row("Branch_Code")))
                    Next
                    Pan_Top.Controls(Pan_Top.Controls.Count - 1).Controls.Add(Clb_Branch)
                    Design_Dgv_Stock_Allocation()
            End Select
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Home_Delivery Then
                ' The list holds one item per Home_Delivery_Type member in declaration order,
                ' captioned from the name with underscores as spaces ("Pending_Delivery" shows
                ' "Pending Delivery").
                CmbType.Items.Clear()
                For Each T As Home_Delivery_Type In [Enum].GetValues(GetType(Home_Delivery_Type))
                    CmbType.Items.Add(New ItemData(Replace(T.ToString, "_", " "), T))
                Next
                ' The handler is attached after the first item is selected, so this selection does
                ' not start a load; the explicit Fill_Deliv_Bills below does that once, after
                ' ClearAll.
                CmbType.SelectedIndex = 0
                AddHandler CmbType.SelectedIndexChanged, AddressOf Obj_SelectedValueChanged
            End If
            ' ClearAll runs before the first loads so they start from an empty screen.
            ClearAll(False, False)
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Home_Delivery Then Fill_Deliv_Bills(0)
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Cheque_Deposit Then Fill_Cheque_Deposit()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmHomeDelivery_Load", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Columns of a mode's grid from its Flex names, in order: the caption is the name after its
    ''' prefix ("FlexHd_Bill_No" shows "Bill No"), the first is the serial number.
    ''' </summary>
    Private Sub Design_Flex_Grid(ByVal Dgv As DataGridView, ByVal ParamArray Cols() As String)
        ' The grid is shown and fills the panel; callers redock side grids to Top or Bottom after
        ' this call.
        With Dgv
            .Visible = True
            .Dock = DockStyle.Fill
            .AllowUserToAddRows = False
            .RowHeadersVisible = False
            ' Setting ColumnCount replaces any earlier columns, so a grid can be redesigned; the
            ' loop then names them in the order given.
            .ColumnCount = Cols.Length
            For i As Integer = 0 To Cols.Length - 1
                .Columns(i).Name = Cols(i)
                ' The caption is the text after the first underscore with underscores as spaces. A
                ' name without an underscore gives InStr = 0, so Mid starts at 1 and the whole
                ' name is used ("Sno" stays "Sno").
                .Columns(i).HeaderText = Replace(Mid(Cols(i), InStr(Cols(i), "_") + 1), "_", " ")
                .Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            Next
            ' One empty row is left so the user has a row to type in before any fill.
            .RowCount = 1
            If TypeOf Dgv Is Bp_Dgv Then
                ' For Bp_Dgv the first column is the serial column and the second the first data
                ' column; with a single column, Math.Min makes both the same column.
                CType(Dgv, Bp_Dgv).Sno_Name = Cols(0)
                CType(Dgv, Bp_Dgv).First_Column = Cols(Math.Min(1, Cols.Length - 1))
            End If
        End With
    End Sub

#Region "Lookup lists"
    ''' <summary>
    ''' A master lookup list (code, id, name) in the lookup panel, hidden until it is shown.
    ''' </summary>
    Private Sub Setup_Lov(ByVal Lov As ZendeNo.Bp_Lov, ByVal Sql_Query As String, ByVal Table_Name As String)
        With Lov
            .Sql_Query = Sql_Query
            .DataTableName = Table_Name
            ' The leading empty caption and zero width hide the Code column; the visible Id and
            ' Name take 20% and 80% of the width.
            .Column_Caption = ",Id,Name"
            .Column_Width = "0, 0.2, 0.8"
            .Column_Sort = "Name"
            .Parent = Pan_Lov
            .Visible = False
        End With
        ' The panel is docked and sized on every call; each list sits inside it at the top-left
        ' with the full width.
        Pan_Lov.Dock = DockStyle.Bottom
        Pan_Lov.Height = Me.ClientSize.Height * 0.4
        ' The list sizes its columns from its own width, so it gets its size before any Display.
        Lov.Left = 0
        Lov.Top = 0
        Lov.Width = Me.ClientSize.Width
        Lov.Height = Pan_Lov.Height
        Lov.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
    End Sub

    ''' <summary>
    ''' Hides a lookup list and gives the screen back: panels enabled, focus on the control that
    ''' had it before the list opened.
    ''' </summary>
    Private Sub Close_Lov(ByVal ParamArray Lov() As Control)
        ' Every list passed is hidden, then the lookup panel, and the three panels disabled while
        ' a list was open are re-enabled.
        For Each L As Control In Lov
            L.Visible = False
        Next
        Pan_Lov.Visible = False
        Pan_Top.Enabled = True
        Pan_Fill.Enabled = True
        Pan_Bot.Enabled = True
        ' Obj_Bfr_Lov holds the control focused before the list opened; with Nothing, focus stays
        ' where it is.
        If Obj_Bfr_Lov IsNot Nothing Then Obj_Bfr_Lov.Focus()
    End Sub
    Private Sub Dist_Lov_Canceled()
        ' The distributor and item lists share one cancel, so cancelling either closes both.
        Close_Lov(Lov_Dist, Lov_Item)
    End Sub
    Private Sub Trnspt_Lov_Cancelled()
        Close_Lov(Lov_Trnspt)
    End Sub
    Private Sub Lr_Entry_Lov_Cancelled()
        Close_Lov(Lov_Lr_Print)
    End Sub
    Private Sub Gift_Lov_Canceled()
        Close_Lov(Lov_Gv)
    End Sub
    Private Sub Gondola_Lov_Cancelled()
        Close_Lov(Lov_Gondola)
    End Sub
    Private Sub Cust_Lov_Canceled()
        Close_Lov(Lov_cust)
    End Sub
    Private Sub Reprint_Lov_Canceled()
        Close_Lov(Lov_Reprint)
    End Sub

    ''' <summary>
    ''' Edit of a gondola agreement: the list of saved agreements to pick from.
    ''' </summary>
    Private Sub Show_Gondola_Lov(ByVal Search_String As String)
        ' The schema keeps no gondola agreements (no table is read or written for them), so
        ' there is nothing to list for editing.
        Bp_Confirm("No saved gondola agreement to edit", "Gondola", MessageBoxIcon.Information)
    End Sub
#End Region

#Region "Function keys and grid events"
    ''' <summary>
    ''' Runs the program bound to a function key. The key's caption (Prg_Name_Display on the bar)
    ''' names the action: save/update, clear, exit, print, load, edit.
    ''' </summary>
    Private Sub FunctionKey_Action(ByVal shiftvalue As Object, ByVal keyvalue As Object)
        Try
            ' A non-zero shift value resets the bar to the unshifted key set before the key is
            ' looked up, so the action comes from the plain bar.
            If shiftvalue <> 0 Then
                FuncKey_Type.Text = ""
                functkeypost = 0
                Set_Function_Key(GrpFuncKey, ScreenCode, 0)
            End If
            Dim Caption As String = ""
            ' Each key's Tag holds its key number; the key whose Tag equals keyvalue gives the
            ' caption, the last match winning if two share a number. With none, the caption stays
            ' empty and nothing runs.
            For Each Key As Control In GrpFuncKey.Controls
                If Val(Key.Tag & "") = Val(keyvalue) Then Caption = Key.Text.ToUpper
            Next
            ' The checks are in order, so a caption containing both SAVE and PRINT saves. Save and
            ' update are done here directly, the rest go through Button_Click as if the button was
            ' pressed.
            If Caption.Contains("SAVE") Or Caption.Contains("UPDATE") Then
                If UpdateData() Then ClearAll(False, False)
            ElseIf Caption.Contains("CLEAR") Then
                ClearAll(True, False)
            ElseIf Caption.Contains("EXIT") Then
                ExitScreen(False)
            ElseIf Caption.Contains("PRINT") Then
                ' Button_Click reads only sender's Name, so passing the button with a new
                ' EventArgs follows the same path as a click.
                Button_Click(Btn_Print, New EventArgs)
            ElseIf Caption.Contains("EDIT") Then
                Button_Click(Btn_Edit, New EventArgs)
            ElseIf Caption.Contains("LOAD") Then
                Button_Click(Btn_Load, New EventArgs)
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FunctionKey_Action", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Enter in the batch eancode grid takes the row's prices into the entry boxes and moves to
    ''' the eancode.
    ''' </summary>
    Private Sub Obj_KeyDown(sender As Object, e As KeyEventArgs)
        Try
            ' Only Enter is handled; other keys pass through to the grid.
            If e.KeyCode <> Keys.Enter Then Exit Sub
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_BatchWise_Eancode AndAlso sender Is Dgv_Deliv AndAlso Dgv_Deliv.CurrentRow IsNot Nothing Then
                ' Handled stops the grid from moving to the next row, so CurrentRow is still the
                ' batch picked.
                e.Handled = True
                Txt_Selling.Text = Dgv_Deliv.Item(FlexBE_Cur_Selling, Dgv_Deliv.CurrentRow.Index).Value & ""
                ' The batch code goes into the Tag of the selling box; Validate_EancodeUpdate
                ' requires it to be non-zero and Eancode_found writes it to Mast_Item_Eancode.
                Txt_Selling.Tag = Dgv_Deliv.Item(FlexBE_Batch_Code, Dgv_Deliv.CurrentRow.Index).Value & ""
                Txt_Eancode.Focus()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Obj_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The gift voucher issue grid shows the entered value of the voucher row entered.
    ''' </summary>
    Private Sub Obj_RowEnter(sender As Object, e As DataGridViewCellEventArgs)
        Try
            Dim Dgv As DataGridView = sender
            ' Grids without the gift value column are skipped, so the handler can be attached to
            ' any grid.
            If Dgv.Columns.Contains(FlexGVI_Value) Then Txt_GiftValue.Text = Dgv.Item(FlexGVI_Value, e.RowIndex).Value & ""
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Obj_RowEnter", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Obj_LostFocus(sender As Object, e As EventArgs)
        Try
            Dim Dgv As DataGridView = sender
            ' Only the current cell's selection is cleared; other selected cells stay selected.
            If Dgv.CurrentCell IsNot Nothing Then Dgv.CurrentCell.Selected = False
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Obj_LostFocus", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' A new list type reloads the mode's list.
    ''' </summary>
    Private Sub Obj_SelectedValueChanged(sender As Object, e As EventArgs)
        Try
            ' Events from any other control, or a list with nothing selected (-1), are ignored.
            If sender IsNot CmbType Or CmbType.SelectedIndex < 0 Then Exit Sub
            ' The list is reloaded for modes that use CmbType; other modes do nothing here.
            Select Case Prop_Tran_Type
                Case ClsTransaction.Transaction.Nt_Home_Delivery : Fill_Deliv_Bills(0)
                Case ClsTransaction.Transaction.Nt_Price_Confirm : Fill_Price_Confirm()
                Case ClsTransaction.Transaction.Nt_Email_Settings : Fill_Email_Data()
                Case ClsTransaction.Transaction.Nt_StockAllocation : Design_Stock_Allocation()
            End Select
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Obj_SelectedValueChanged", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' An auto-fix "On" cell listing the bases of the row's action (Enum_Auto_Fix_Selling):
    ''' mark-up works on MRP, costs, margin or selling; mark-down on MRP or selling.
    ''' </summary>
    Private Function fill_ComboxCell(ByVal Column_Name As String, ByVal Action As Enum_Auto_Fix_Selling) As DataGridViewComboBoxCell
        Dim Cell As New DataGridViewComboBoxCell
        Dim Bases As New List(Of KeyValuePair(Of String, String))
        ' Mark-down offers two bases keyed by their Enum_Auto_Fix_Selling values; any other action
        ' gets seven bases keyed "1" to "7" by position, e.g. "Net Cost" is "3" and "Net Cost W/O
        ' Disc" is "7".
        If Action = Enum_Auto_Fix_Selling.AFS_MarkDown Then
            Bases.Add(New KeyValuePair(Of String, String)(CStr(Enum_Auto_Fix_Selling.AFS_onMRP), "MRP"))
            Bases.Add(New KeyValuePair(Of String, String)(CStr(Enum_Auto_Fix_Selling.AFS_onSelling), "Selling"))
        Else
            For Each B As String In New String() {"MRP", "Basic Cost", "Net Cost", "Margin", "Selling", "Selling Up", "Net Cost W/O Disc"}
                ' Bases.Count + 1 is read before the add, so keys run 1, 2, 3 in list order.
                Bases.Add(New KeyValuePair(Of String, String)(CStr(Bases.Count + 1), B))
            Next
        End If
        ' The cell's value is the Key string and its display the Value text, so the grid stores
        ' "3" and shows "Net Cost".
        Cell.DataSource = Bases
        Cell.ValueMember = "Key"
        Cell.DisplayMember = "Value"
        Return Cell
    End Function
#End Region

#Region "Fill"
    ''' <summary>
    ''' Home delivery bills at the stage chosen in CmbType (Tran_Delivery.Deliv_Status; a bill of a
    ''' delivery order type with no delivery row yet counting as Deliv_New) with their customer,
    ''' delivery boy and remarks.
    ''' </summary>
    Private Sub Fill_Deliv_Bills(ByVal Bill_No As Long)
        Try
            ' With nothing selected there is no stage to filter by, so nothing is loaded and the
            ' grid keeps its rows.
            If CmbType.SelectedIndex < 0 Then Exit Sub
            Con.Remove_DataTable("Deliv_Bills", False)
            ' Bill_No 0 lists all bills of the stage, any other value one bill. A bill with no
            ' delivery row has a null Deliv_Status, counted as 1; it appears only if it is an
            ' active bill (status 1) of an order type whose parent type is 2.
            Con.Fill_DataSet_Params("Select h.Bill_No, h.Bill_Ref_No, h.Bill_Date, h.Ctr_Code, h.Bill_Net_Amt, isnull(h.Bill_Due_Amt, 0) As Bill_Due_Amt, c.Cust_Name, d.Deliv_Remarks, d.Deliv_Date, b.DelBoy_Name" &
                                    " from Tran_Sales_Head h left outer join Tran_Delivery d on d.Deliv_Bill_No = h.Bill_No left outer join Mast_Customer c on c.Cust_Code = h.Bill_Cust_Code" &
                                    " left outer join Mast_Delivery_Boy b on b.DelBoy_Code = d.Deliv_By where isnull(d.Deliv_Status, 1) = @P1 and (@P0 = 0 or h.Bill_No = @P0)" &
                                    " and (d.Deliv_Bill_No is not null or (h.Bill_Status = 1 and h.Bill_Order_Type in (Select Order_Type_Code from Mast_Order_Type where Order_Parent_Type = 2))) order by h.Bill_No",
                                    "Deliv_Bills", Bill_No, Val(CmbType.Items(CmbType.SelectedIndex).itemdata_id))
            ' The DataView over current rows gives index access in the query's bill order.
            Dim Dv As New DataView(Con_DataSet.Tables("Deliv_Bills"), "", "", DataViewRowState.CurrentRows)
            With Dgv_Deliv
                ' The query has already run, but a grid designed for another mode has no bill
                ' column, so nothing is copied.
                If Not .Columns.Contains(FlexHd_Bill_No) Then Exit Sub
                ' The row count follows the result, so an empty result leaves no rows.
                .RowCount = Dv.Count
                For i As Integer = 0 To Dv.Count - 1
                    .Item(FlexHd_Sno, i).Value = i + 1
                    .Item(FlexHd_Cust_Name, i).Value = Dv(i)("Cust_Name") & ""
                    .Item(FlexHd_Bill_No, i).Value = Dv(i)("Bill_No") & ""
                    .Item(FlexHd_Bill_RefNo, i).Value = Dv(i)("Bill_Ref_No") & ""
                    .Item(FlexHd_Bill_Time, i).Value = Format(Dv(i)("Bill_Date"), "dd/MM/yyyy")
                    .Item(FlexHd_Ctr_Code, i).Value = Dv(i)("Ctr_Code") & ""
                    .Item(FlexHd_Bill_Amount, i).Value = Format(Val(Dv(i)("Bill_Net_Amt") & ""), Format_AmtWithPaise)
                    .Item(FlexHd_Due_Amount, i).Value = Format(Val(Dv(i)("Bill_Due_Amt") & ""), Format_AmtWithPaise)
                    .Item(FlexHd_Deliv_Remarks, i).Value = Dv(i)("Deliv_Remarks") & ""
                    .Item(FlexHd_Deliv_Boy_Name, i).Value = Dv(i)("DelBoy_Name") & ""
                    ' Bills with no delivery date get an empty time instead of a formatting error.
                    .Item(FlexHd_Deliv_Time, i).Value = If(IsDate(Dv(i)("Deliv_Date")), Format(Dv(i)("Deliv_Date"), "dd/MM/yyyy HH:mm"), "")
                    ' The status column shows the list's caption, since every row shown is at the
                    ' selected stage.
                    .Item(FlexHd_Deliv_Status, i).Value = CmbType.Text
                Next
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Deliv_Bills", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Purchase acknowledgements not yet taken into a purchase, for the last
    ''' Cfg_Load_AckDetail_days days (all when 0).
    ''' </summary>
    Private Sub Fill_PurAck_Pending()
        Try
            Con.Remove_DataTable("PurAck_Pending", False)
            ' With Cfg_Load_AckDetail_days = 0 the date test is skipped; with 7 only
            ' acknowledgements dated on or after the system date minus 7 days are listed. Only
            ' those with no purchase number (null or 0) appear.
            Con.Fill_DataSet_Params("Select a.PurAck_No, a.PurAck_Ref_No, a.PurAck_Date, d.Dist_Name, a.PurAck_Inv_No, a.PurAck_Inv_Date, a.PurAck_Inv_Amt" &
                                    " from Tran_PurAck_Dtl a left outer join Mast_Distributor d on d.Dist_Code = a.PurAck_Dist_Code" &
                                    " where isnull(a.PurAck_Purc_No, 0) = 0 and (@P0 = 0 or a.PurAck_Date >= @P1) order by a.PurAck_No",
                                    "PurAck_Pending", Cfg_Load_AckDetail_days, Prop_SystemDate.AddDays(-Cfg_Load_AckDetail_days))
            Dim Dv As New DataView(Con_DataSet.Tables("PurAck_Pending"), "", "", DataViewRowState.CurrentRows)
            With Dgv_AckDtl
                If Not .Columns.Contains(FlexAck_No) Then Exit Sub
                ' The grid is sized to the result; no rows are left when there are none pending.
                .RowCount = Dv.Count
                For i As Integer = 0 To Dv.Count - 1
                    .Item(FlexACk_Sno, i).Value = i + 1
                    .Item(FlexAck_No, i).Value = Dv(i)("PurAck_No") & ""
                    .Item(FlexAck_RefNo, i).Value = Dv(i)("PurAck_Ref_No") & ""
                    .Item(FlexAck_Date, i).Value = Format(Dv(i)("PurAck_Date"), "dd/MM/yyyy")
                    .Item(FlexAck_DistName, i).Value = Dv(i)("Dist_Name") & ""
                    .Item(FlexAck_InvNo, i).Value = Dv(i)("PurAck_Inv_No") & ""
                    .Item(FlexAck_InvDate, i).Value = Format(Dv(i)("PurAck_Inv_Date"), "dd/MM/yyyy")
                    .Item(FlexAck_Amt, i).Value = Format(Val(Dv(i)("PurAck_Inv_Amt") & ""), Format_AmtWithPaise)
                Next
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_PurAck_Pending", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' One empty auto-fix row (the rule for the selected filter) when nothing is loaded.
    ''' </summary>
    Private Sub Fill_Single_Row_Data()
        With Dgv_Deliv
            ' Setting 0 first drops every existing row, so the single row is new and empty rather
            ' than the old first row.
            .RowCount = 0
            .RowCount = 1
            ' Only the serial is set; the rest of the row waits for the user.
            If .Columns.Contains(FlexFs_Sno) Then .Item(FlexFs_Sno, 0).Value = 1
        End With
    End Sub

    Private Sub Make_Filter_Enabled(ByVal Enable As Boolean)
        ' Called with False after a load, so the filters and load buttons cannot change under the
        ' loaded rules; ClearAll or another caller has to enable them again.
        For Each Ctl As Control In New Control() {TxtDistName, TxtItemName, CmbBrand, CmbMfr, CmbMaj, CmbMin, CmbInt, Btn_LoadDist, Btn_LoadItem, Btn_LoadBrand, Btn_LoadMfr, Btn_LoadMajor, Btn_LoadMinor, Btn_LoadInter, Btn_Load}
            Ctl.Enabled = Enable
        Next
    End Sub

    ''' <summary>
    ''' The repack auto-fix rule saved for the selected item (Mast_Repack_AutoFix_Selling).
    ''' </summary>
    Private Sub Check_AutoFix_Data(ByVal Load_By As String)
        Try
            Con.Remove_DataTable("AutoFix_Data", False)
            ' The item code is taken from TxtItemCode as a number; empty text gives 0, which
            ' matches no item and leaves only the blank row.
            Con.Fill_DataSet_Params("Select * from Mast_Repack_AutoFix_Selling where SelFix_Item_Code = @P0", "AutoFix_Data", Val(TxtItemCode.Text))
            ' Repack rules use the SelFix prefix, so Show_AutoFix_Rows reads SelFix_Perc,
            ' SelFix_Value and the round-off columns.
            Show_AutoFix_Rows(New DataView(Con_DataSet.Tables("AutoFix_Data"), "", "", DataViewRowState.CurrentRows), "SelFix_Item_Code", "SelFix")
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Check_AutoFix_Data", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Every auto-fix rule saved for the kind of master the button names.
    ''' </summary>
    Private Sub fill_AutoFix_Data(ByVal Btn_Name As String)
        ' The button name is kept in the grid's Tag before loading; Button_Click's Btn_Load path
        ' sets it back to "" for a filter load.
        Dgv_Deliv.Tag = Btn_Name
        Check_AutoFix_Data(Btn_Name)
    End Sub

    ''' <summary>
    ''' The price level rules of the level in TxtDistCode, for the master the button names
    ''' ("" = the filters typed).
    ''' </summary>
    Private Sub Check_AutoFix_PriceLevel_Data(ByVal Load_By As String)
        Try
            Con.Remove_DataTable("PriceLevel_Data", False)
            ' All rules of the price level in TxtDistCode are read in rule-number order.
            Con.Fill_DataSet_Params("Select Pl_No, Pl_Item_Code, Pl_Action, Pl_On, Pl_Perc, Pl_Value, Pl_RoundOff_Paise, Pl_RoundOff_by from Mast_Price_Level_Dtl where Pl_Code = @P0 order by Pl_No",
                                    "PriceLevel_Data", Val(TxtDistCode.Text))
            Dim Dv As New DataView(Con_DataSet.Tables("PriceLevel_Data"), "", "", DataViewRowState.CurrentRows)
            With Dgv_Deliv
                If Not .Columns.Contains(FlexFs_No) Then Exit Sub
                ' One extra row is left for a new rule: 3 saved rules give 4 rows, the last
                ' numbered 4 and otherwise empty.
                .RowCount = Dv.Count + 1
                For i As Integer = 0 To Dv.Count - 1
                    .Item(FlexFs_Sno, i).Value = i + 1
                    .Item(FlexFs_No, i).Value = Dv(i)("Pl_No") & ""
                    .Item(FlexFs_Code, i).Value = Dv(i)("Pl_Item_Code") & ""
                    ' Action and On are set as text, matching the string keys of the "On" combo
                    ' cells.
                    .Item(FlexFs_Action, i).Value = Dv(i)("Pl_Action") & ""
                    .Item(FlexFs_On, i).Value = Dv(i)("Pl_On") & ""
                    .Item(FlexFs_Perc, i).Value = Val(Dv(i)("Pl_Perc") & "")
                    .Item(FlexFs_Value, i).Value = Val(Dv(i)("Pl_Value") & "")
                    .Item(FlexFs_RoundOff, i).Value = Dv(i)("Pl_RoundOff_Paise") & ""
                    .Item(FlexFs_RoundOpt, i).Value = Dv(i)("Pl_RoundOff_by") & ""
                Next
                ' Dv.Count is the index of the extra row, so it gets the next serial.
                .Item(FlexFs_Sno, Dv.Count).Value = Dv.Count + 1
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Check_AutoFix_PriceLevel_Data", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub fill_AutoFix_PriceLevel_Data(ByVal Btn_Name As String)
        Dgv_Deliv.Tag = Btn_Name
        Check_AutoFix_PriceLevel_Data(Btn_Name)
    End Sub

    ''' <summary>
    ''' Puts saved auto-fix rows in the grid (columns Prefix_Perc, Prefix_Value ...) with one empty
    ''' row after them.
    ''' </summary>
    Private Sub Show_AutoFix_Rows(ByVal Dv As DataView, ByVal Code_Col As String, ByVal Prefix As String)
        With Dgv_Deliv
            If Not .Columns.Contains(FlexFs_No) Then Exit Sub
            ' As with price levels, the rows are the saved rules plus one empty row.
            .RowCount = Dv.Count + 1
            For i As Integer = 0 To Dv.Count - 1
                .Item(FlexFs_Sno, i).Value = i + 1
                ' The code column fills both the rule number and the code cells, so a saved repack
                ' rule has a non-zero No, which UpdateData reads as "saved".
                .Item(FlexFs_No, i).Value = Dv(i)(Code_Col) & ""
                .Item(FlexFs_Code, i).Value = Dv(i)(Code_Col) & ""
                ' Column names are built from the prefix: Prefix "SelFix" reads SelFix_Perc and
                ' SelFix_Value; text that is not a number gives 0.
                .Item(FlexFs_Perc, i).Value = Val(Dv(i)(Prefix & "_Perc") & "")
                .Item(FlexFs_Value, i).Value = Val(Dv(i)(Prefix & "_Value") & "")
                .Item(FlexFs_RoundOff, i).Value = Dv(i)(Prefix & "_RoundOff_Paise") & ""
                .Item(FlexFs_RoundOpt, i).Value = Dv(i)(Prefix & "_RoundOff_by") & ""
            Next
            .Item(FlexFs_Sno, Dv.Count).Value = Dv.Count + 1
        End With
    End Sub

    ''' <summary>
    ''' Opening balances of the ledgers of the book type in the grid (Mast_Acc_Ledger).
    ''' </summary>
    Private Sub Fill_Ledger_Opening_Balance(Optional ByVal Ledger_Code As Long = 0)
        Try
            Con.Remove_DataTable("Ledger_Opening", False)
            ' Ledger_Code 0, the default, lists every ledger by name; another code lists just that
            ' ledger.
            Con.Fill_DataSet_Params("Select Ledger_Code, Ledger_Name from Mast_Acc_Ledger where (@P0 = 0 or Ledger_Code = @P0) order by Ledger_Name", "Ledger_Opening", Ledger_Code)
            Dim Dv As New DataView(Con_DataSet.Tables("Ledger_Opening"), "", "", DataViewRowState.CurrentRows)
            With Dgv_Deliv
                ' Only code and name are filled; the amount and Dr/Cr cells are left for the user.
                If Not .Columns.Contains(FlexOb_LedgerCode) Then Exit Sub
                .RowCount = Dv.Count
                For i As Integer = 0 To Dv.Count - 1
                    .Item(FlexOb_Sno, i).Value = i + 1
                    .Item(FlexOb_LedgerCode, i).Value = Dv(i)("Ledger_Code") & ""
                    .Item(FlexOb_LedgerName, i).Value = Dv(i)("Ledger_Name") & ""
                Next
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Ledger_Opening_Balance", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Purchases of the book type for the chosen approval list (Tran_Purc_Head).
    ''' </summary>
    Private Sub Fill_Price_Confirm()
        Try
            Con.Remove_DataTable("Price_Confirm", False)
            ' Pending price: no price confirmation yet (Audit_Price_Confirm); pending accounts: prices confirmed, accounts not.
            Con.Fill_DataSet_Params("Select h.Purc_No, h.Purc_Ref_No, h.Purc_Date, h.Purc_Net_Amt, h.Purc_Dist_Code, d.Dist_Name, h.Purc_Inv_Amt" &
                                    " from Tran_Purc_Head h left outer join Mast_Distributor d on d.Dist_Code = h.Purc_Dist_Code where h.Purc_Book_Type = @P0" &
                                    " and (Select count(*) from Audit_Price_Confirm where Pc_Tran_No = h.Purc_No and Pc_Stock_Conf = 1) = @P1" &
                                    " and not exists (Select * from Audit_Price_Confirm where Pc_Tran_No = h.Purc_No and Pc_Out_Conf = 1) order by h.Purc_No desc",
                                    "Price_Confirm", Prop_BookTypeCode, IIf(CmbType.SelectedIndex = 1, 1, 0))
            Dim Dv As New DataView(Con_DataSet.Tables("Price_Confirm"), "", "", DataViewRowState.CurrentRows)
            With Dgv_Pending
                If Not .Columns.Contains(FlexPch_Purc_No) Then Exit Sub
                .RowCount = Dv.Count
                For i As Integer = 0 To Dv.Count - 1
                    .Item(FlexPch_Sno, i).Value = i + 1
                    .Item(FlexPch_Purc_No, i).Value = Dv(i)("Purc_No") & ""
                    .Item(FlexPch_Purc_Ref_No, i).Value = Dv(i)("Purc_Ref_No") & ""
                    .Item(FlexPch_Purc_Dt, i).Value = Format(Dv(i)("Purc_Date"), "dd/MM/yyyy")
                    .Item(FlexPch_Purc_Amt, i).Value = Format(Val(Dv(i)("Purc_Net_Amt") & ""), Format_AmtWithPaise)
                    .Item(FlexPch_Dist_Code, i).Value = Dv(i)("Purc_Dist_Code") & ""
                    .Item(FlexPch_Dist_Name, i).Value = Dv(i)("Dist_Name") & ""
                    .Item(FlexPch_Inv_Amt, i).Value = Dv(i)("Purc_Inv_Amt") & ""
                Next
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Price_Confirm", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Current stock by batch for a stock update on the date chosen (Mast_Item_Batch).
    ''' </summary>
    Private Sub Fill_Stock_Update()
        Try
            Con.Remove_DataTable("Stock_Update", False)
            ' The physical stock column starts equal to current stock and Trans_Stock at 0, so
            ' untouched rows show no difference; Item_Decimal is read by Obj_CellFormatting for
            ' each row's decimal places.
            Con.Fill_DataSet("Select i.Item_Id, i.Item_Name, b.Batch_Code, b.Batch_Selling, b.Batch_Mrp, b.Batch_Cur_Stock, b.Batch_Cur_Stock As StkUpdt_Phy_Stock, 0 As Trans_Stock, isnull(i.Item_Decimal, 0) As Item_Decimal" &
                             " from Mast_Item_Batch b inner join Mast_Item i on i.Item_Code = b.Batch_Item_Code order by i.Item_Name", "Stock_Update", False)
            ' Unlike the other fills, this grid is bound to the table itself, so edits go into
            ' Con_DataSet's Stock_Update rows.
            Dgv_Stock.DataSource = Con_DataSet.Tables("Stock_Update")
            Dgv_Stock.Visible = True
            Lbl_Date.Visible = True
            DtpDate.Visible = True
            ' Update is enabled only once stock is loaded.
            Btn_Update.Enabled = True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Stock_Update", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The e-mail settings of the screen in CmbType (Mast_Email_Head) and its recipients.
    ''' </summary>
    Private Sub Fill_Email_Data()
        Try
            Con.Remove_DataTable("Email_Head", False)
            ' The screen code is the combo's SelectedValue, a ClsTransaction value set at load.
            Con.Fill_DataSet_Params("Select * from Mast_Email_Head where Email_Screen_Code = @P0", "Email_Head", Val(CmbType.SelectedValue))
            ' Tmp_Email_Dv is kept for UpdateData: with no head row it inserts the settings,
            ' otherwise it updates them.
            Tmp_Email_Dv = New DataView(Con_DataSet.Tables("Email_Head"), "", "", DataViewRowState.CurrentRows)
            ' With no saved head, the boxes keep whatever text they had.
            If Tmp_Email_Dv.Count > 0 Then
                TxtItemName.Text = Tmp_Email_Dv(0)("Email_Id") & ""
                Txt_Grn_Dt.Text = Tmp_Email_Dv(0)("Email_Smtp_Host") & ""
                Txt_Inv_Dt.Text = Tmp_Email_Dv(0)("Email_Smtp_Port") & ""
                Txt_Inv_No.Text = Tmp_Email_Dv(0)("Email_Smtp_UserName") & ""
                Txt_Inv_Amt.Text = Tmp_Email_Dv(0)("Email_Smtp_Password") & ""
            End If
            Con.Remove_DataTable("Email_Dtl", False)
            Con.Fill_DataSet_Params("Select e.Email_Ledger_Code, d.Dist_Name, e.Email_Id, e.Email_Status from Mast_Email_Dtl e left outer join Mast_Distributor d on d.Dist_Code = e.Email_Ledger_Code where e.Email_Screen_Code = @P0",
                                    "Email_Dtl", Val(CmbType.SelectedValue))
            Email_Dv = New DataView(Con_DataSet.Tables("Email_Dtl"), "", "", DataViewRowState.CurrentRows)
            ' Loaded: the distributors' rows may now be changed (Update_Email_Setting_Dtl).
            Dgv_Deliv.Tag = Email_Dv.Count
            With Dgv_Deliv
                If Not .Columns.Contains(FlexEs_DistCode) Then Exit Sub
                .RowCount = Email_Dv.Count
                For i As Integer = 0 To Email_Dv.Count - 1
                    .Item(FlexEs_Sno, i).Value = i + 1
                    .Item(FlexEs_DistCode, i).Value = Email_Dv(i)("Email_Ledger_Code") & ""
                    .Item(FlexEs_DistName, i).Value = Email_Dv(i)("Dist_Name") & ""
                    .Item(FlexEs_DistEmail, i).Value = Email_Dv(i)("Email_Id") & ""
                    .Item(FlexEs_DistStatus, i).Value = Email_Dv(i)("Email_Status") & ""
                Next
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Email_Data", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The sizes from Txt_Var_FromSize to Txt_Var_ToSize (the size variant type's values in
    ''' their order), one row each for the quantity and prices.
    ''' </summary>
    Private Sub Fill_Variant_Inward_Size()
        Try
            Con.Remove_DataTable("Variant_Sizes", False)
            ' Sizes run from the lowest order of the From name to the highest order of the To
            ' name: From at order 2 and To at order 4 give orders 2, 3 and 4. An unknown name
            ' makes its subquery null, the range matches nothing, and one empty row is shown.
            Con.Fill_DataSet_Params("Select VarTypeDtl_Code, VarTypeDtl_Name, VarTypeDtl_Order from Mast_Variant_Type_Dtl where VarTypeDtl_Status = 1 and VarTypeDtl_Order between" &
                                    " (Select min(VarTypeDtl_Order) from Mast_Variant_Type_Dtl where VarTypeDtl_Name = @P0) and (Select max(VarTypeDtl_Order) from Mast_Variant_Type_Dtl where VarTypeDtl_Name = @P1) order by VarTypeDtl_Order",
                                    "Variant_Sizes", Trim(Txt_Var_FromSize.Text), Trim(Txt_Var_ToSize.Text))
            Dim Dv As New DataView(Con_DataSet.Tables("Variant_Sizes"), "", "", DataViewRowState.CurrentRows)
            With Dgv_Deliv
                ' At least one row is kept so the user can still type.
                .RowCount = Math.Max(Dv.Count, 1)
                For i As Integer = 0 To Dv.Count - 1
                    .Item(FlexVi_Sno, i).Value = i + 1
                    .Item(FlexVi_Size_Code, i).Value = Dv(i)("VarTypeDtl_Code") & ""
                    .Item(FlexVi_Size, i).Value = Dv(i)("VarTypeDtl_Name") & ""
                    ' Each size starts with the same selling price and MRP, from
                    ' Prop_Variant_Selling and Prop_Variant_MRP.
                    .Item(FlexVi_Selling, i).Value = Prop_Variant_Selling
                    .Item(FlexVi_Mrp, i).Value = Prop_Variant_MRP
                Next
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Variant_Inward_Size", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Items in stock (batch, prices, stock) with one allocation column per branch checked in
    ''' Clb_Branch ("Branch_code"), then as many indent columns, as UpdateData_Stock_Allocation
    ''' reads them.
    ''' </summary>
    Private Sub Fill_Stock_Allocation()
        Try
            Con.Remove_DataTable("Stock_Alloc", False)
            Con.Fill_DataSet("Select i.Item_Code, i.Item_Id, i.Item_Name, b.Batch_Code, b.Batch_Selling, b.Batch_Mrp, b.Batch_Cur_Stock from Mast_Item_Batch b inner join Mast_Item i on i.Item_Code = b.Batch_Item_Code" &
                             " where b.Batch_Cur_Stock > 0 order by i.Item_Name", "Stock_Alloc", False)
            Dim Dv As New DataView(Con_DataSet.Tables("Stock_Alloc"), "", "", DataViewRowState.CurrentRows)
            With Dgv_Deliv
                ' Resetting to the base column count drops the branch columns of an earlier load
                ' before new ones are added.
                .ColumnCount = FlexSa_columns
                ' Pass 0 adds one visible allocation column per checked branch; pass 1 adds a
                ' hidden indent column for each in the same order. With 2 branches checked, base
                ' columns are followed by 2 allocation columns, then 2 indent columns, the k-th
                ' indent column sitting 2 places after its allocation column.
                For Pass As Integer = 0 To 1
                    For Each Branch As Object In Clb_Branch.CheckedItems
                        ' Both columns of a branch get the name "Branch_" and the code;
                        ' Columns.Add returns the new index, which is used to set width and
                        ' visibility.
                        Dim Col As Integer = .Columns.Add("Branch_" & Val(Branch.itemdata_id), IIf(Pass = 0, Branch.ToString, "Ind " & Branch.ToString))
                        .Columns(Col).Width = Flex_Sa_Branch_Width
                        .Columns(Col).Visible = Pass = 0
                    Next
                Next
                .RowCount = Math.Max(Dv.Count, 1)
                For i As Integer = 0 To Dv.Count - 1
                    .Item(FlexSa_Sno, i).Value = i + 1
                    .Item(FlexSa_Code, i).Value = Dv(i)("Item_Code") & ""
                    .Item(FlexSa_Id, i).Value = Dv(i)("Item_Id") & ""
                    .Item(FlexSa_Name, i).Value = Dv(i)("Item_Name") & ""
                    .Item(FlexSa_BatchCode, i).Value = Dv(i)("Batch_Code") & ""
                    .Item(FlexSa_Selling, i).Value = Val(Dv(i)("Batch_Selling") & "")
                    .Item(FlexSa_MRP, i).Value = Val(Dv(i)("Batch_Mrp") & "")
                    .Item(FlexSa_Stock, i).Value = Val(Dv(i)("Batch_Cur_Stock") & "")
                    ' The quantity starts at the full stock of the batch.
                    .Item(FlexSa_Qty, i).Value = .Item(FlexSa_Stock, i).Value
                Next
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Stock_Allocation", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Data type and range of a weighing-scale field picked in the row.
    ''' </summary>
    Private Sub Fill_WS_Data_Type(ByVal Field_Index As Integer, ByVal RowIndex As Integer)
        Dim Fields() As String = {WS_UPDV_Empty, WS_UPDV_Alias_Code, WS_UPDV_Weight_Count, WS_UPDV_Item_Code, WS_UPDV_Item_Id, WS_UPDV_Item_Name, WS_UPDV_Item_Print_Name, WS_UPDV_Label_Number, WS_UPDV_MRP, WS_UPDV_Selling}
        ' Indexes outside the ten known fields leave the row unchanged.
        If Field_Index < 0 Or Field_Index >= Fields.Length Then Exit Sub
        ' Indexes 4, 5 and 6 (item id, item name, print name) are text; all others are numbers:
        ' index 5 gives "Text", index 8 (MRP) gives "Number".
        Dim Is_Text As Boolean = Field_Index = 5 Or Field_Index = 6 Or Field_Index = 4
        Dgv_Deliv.Item(FlexWs_DataType, RowIndex).Value = IIf(Is_Text, "Text", "Number")
    End Sub

    ''' <summary>
    ''' The field rows of a weighing-scale upload type (one row per field the type carries).
    ''' </summary>
    Private Sub Fill_WS_Data(ByVal Ws_Type As Integer)
        With Dgv_Deliv
            If Not .Columns.Contains(FlexWs_Field_Name) Then Exit Sub
            ' The grid goes back to a single row numbered 1.
            .RowCount = 1
            .Item(FlexWs_Sno, 0).Value = 1
        End With
    End Sub

    ''' <summary>
    ''' The damaged stock of the distributor for a return request, taken into the grid.
    ''' </summary>
    Private Sub Fill_Return_Request_Details()
        Try
            Con.Remove_DataTable("Return_Request", False)
            ' Only items linked to the distributor in TxtDistCode that have damage stock above
            ' zero are listed, one row per batch.
            Con.Fill_DataSet_Params("Select i.Item_Code, i.Item_Id, i.Item_Name, b.Batch_Code, b.Batch_Selling, b.Batch_Mrp, b.Batch_Damage_Stock from Mast_Item_Batch b inner join Mast_Item i on i.Item_Code = b.Batch_Item_Code" &
                                    " inner join Mast_Dist_Item_Dtl x on x.DistItem_Item_Code = i.Item_Code where x.DistItem_Dist_Code = @P0 and isnull(b.Batch_Damage_Stock, 0) > 0",
                                    "Return_Request", Val(TxtDistCode.Text))
            Dim Dv As New DataView(Con_DataSet.Tables("Return_Request"), "", "", DataViewRowState.CurrentRows)
            With Dgv_Deliv
                .RowCount = Math.Max(Dv.Count, 1)
                For i As Integer = 0 To Dv.Count - 1
                    .Item(FlexRR_Sno, i).Value = i + 1
                    .Item(FlexRR_ItemCode, i).Value = Dv(i)("Item_Code")
                    .Item(FlexRR_ItemId, i).Value = Dv(i)("Item_Id") & ""
                    .Item(FlexRR_ITemName, i).Value = Dv(i)("Item_Name") & ""
                    .Item(FlexRR_Distcode, i).Value = Val(TxtDistCode.Text)
                    .Item(FlexRR_DistName, i).Value = TxtDistName.Text
                    .Item(FlexRR_ItemSelling, i).Value = Val(Dv(i)("Batch_Selling") & "")
                    .Item(FlexRR_ItemMrp, i).Value = Val(Dv(i)("Batch_Mrp") & "")
                    ' The quantity offered for return is the batch's whole damage stock, and the
                    ' net price starts at the selling price.
                    .Item(FlexRR_ItemQty, i).Value = Val(Dv(i)("Batch_Damage_Stock") & "")
                    .Item(FlexRR_ItemNet, i).Value = Val(Dv(i)("Batch_Selling") & "")
                    .Item(FlexRR_ITemBatch, i).Value = Dv(i)("Batch_Code") & ""
                Next
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Return_Request_Details", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Cheques received (tender type 2) not yet deposited (Tran_ChqDeposit_dtl), one row each to
    ''' tick for the deposit.
    ''' </summary>
    Private Sub Fill_Cheque_Deposit()
        Try
            Con.Remove_DataTable("Chq_Deposit", False)
            ' Tender type 2 payments whose number is already in Tran_ChqDeposit_dtl are left out,
            ' so a deposited cheque does not return to the list.
            Con.Fill_DataSet("Select Bill_Paym_No, Bill_Paym_Ref_Number, Bill_Paym_Amount, Bill_Paym_Ref_Date, Bill_Paym_Ref_Name, Bill_Paym_Ledger from Tran_Paym_Dtl" &
                             " where Bill_Paym_TenderType = 2 and Bill_Paym_No not in (Select Tran_No from Tran_ChqDeposit_dtl) order by Bill_Paym_Ref_Date", "Chq_Deposit", False)
            Dim Dv As New DataView(Con_DataSet.Tables("Chq_Deposit"), "", "", DataViewRowState.CurrentRows)
            With Dgv_Deliv
                .RowCount = Math.Max(Dv.Count, 1)
                For i As Integer = 0 To Dv.Count - 1
                    .Item(FlexChq_Deposit_sno, i).Value = i + 1
                    .Item(FlexChq_Deposit_ChqNo, i).Value = Dv(i)("Bill_Paym_Ref_Number") & ""
                    .Item(FlexChq_Deposit_ChqAmt, i).Value = Format(Val(Dv(i)("Bill_Paym_Amount") & ""), Format_AmtWithPaise)
                    .Item(FlexChq_Deposit_ChqDate, i).Value = IIf(IsDate(Dv(i)("Bill_Paym_Ref_Date")), Format(Dv(i)("Bill_Paym_Ref_Date"), "dd/MM/yyyy"), "")
                    .Item(FlexChq_Deposit_ChqBank, i).Value = Dv(i)("Bill_Paym_Ref_Name") & ""
                    ' Rows start unticked; UpdateData_Cheque_Deposit deposits only rows whose
                    ' select value is non-zero or the text "True".
                    .Item(FlexChq_Deposit_Select, i).Value = 0
                    .Item(FlexChq_Deposit_Tran_No, i).Value = Dv(i)("Bill_Paym_No") & ""
                    .Item(FlexChq_Deposit_PartyCode, i).Value = Dv(i)("Bill_Paym_Ledger") & ""
                Next
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Cheque_Deposit", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' A cheque book row may be removed only while none of its leaves has been used
    ''' (Chq_Status 0 = available); it is then deleted.
    ''' </summary>
    Private Sub Check_Chq_Avail_Status(ByVal Ledger_Code As Long, ByVal Book_No As Object, ByVal Start_No As Object, ByVal End_No As Object)
        Try
            ' Any leaf of the book with a status other than 0 counts as used; a null status counts
            ' as 0.
            Dim Used As Integer = Val(Con.GetValue_Params("Select count(*) from Tran_ChqBook_Dtl where Chq_Ledger = @P0 and Chq_Book_No = @P1 and isnull(Chq_Status, 0) <> 0", Ledger_Code, Val(Book_No & "")) & "")
            If Used > 0 Then
                Bp_Confirm("Cheques " & Start_No & " to " & End_No & " of this book are already used, the book cannot be deleted", "Cheque Book", MessageBoxIcon.Warning)
                Exit Sub
            End If
            ' The delete runs only after the user answers Yes.
            If Bp_Confirm("Delete cheque book " & Book_No & " ?", "Cheque Book", MessageBoxIcon.Question, 2, "&Yes", "&No") = MsgBoxResult.No Then Exit Sub
            ' Every leaf of the book for this bank is deleted, then the grid row under the cursor
            ' is removed, so the current row must be the book being deleted.
            Con.Execute_Params("Delete from Tran_ChqBook_Dtl where Chq_Ledger = @P0 and Chq_Book_No = @P1", Ledger_Code, Val(Book_No & ""))
            Dgv_Deliv.Rows.RemoveAt(Dgv_Deliv.CurrentRow.Index)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Check_Chq_Avail_Status", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Lr entry, pickup and receiving"
    ''' <summary>
    ''' Lr entry keeps the consignment typed (distributor, transport, Lr number, packages, freight
    ''' and its invoices in the grid) in Tran_Lr_Head/Tran_Lr_Dtl and prints its pickup memo.
    ''' Pickup and receiving move the Lr whose number is typed on (Lr_Status 0 to 1 to 2), the
    ''' pickup with who took it.
    ''' </summary>
    Private Function UpdateData_Lr() As Boolean
        Dim Code As Long
        Try
            If Prop_Tran_Type <> ClsTransaction.Transaction.Nt_Lr_Entry Then
                ' Pickup sets status 1 and looks for an Lr at status 0; receiving sets 2 and looks
                ' for one at 1. If the same Lr number was entered twice at that status, the
                ' highest sequence number is moved.
                Dim Status As Integer = IIf(Prop_Tran_Type = ClsTransaction.Transaction.Nt_Lr_Pickup, 1, 2)
                Code = Val(Con.GetValue_Params("Select max(Lr_Seq_No) from Tran_Lr_Head where Lr_Lr_No = @P0 and Lr_Status = @P1", Val(Txt_LrNo.Text), Status - 1) & "")
                ' No matching Lr (or an Lr number that is not a number) leaves Code at 0 and
                ' nothing is changed.
                If Code = 0 Then
                    Bp_Confirm("Lr number not found", Lblformhead.Text, MessageBoxIcon.Information)
                    Txt_LrNo.Focus()
                    Return False
                End If
                ' These updates run without BeginTransaction, each on its own.
                Con.Execute_Params("Update Tran_Lr_Head set Lr_Status = @P1 where Lr_Seq_No = @P0", Code, Status)
                If Status = 1 Then Con.Execute_Params("Update Tran_Lr_Head set Lr_PickedBy = @P1 where Lr_Seq_No = @P0", Code, Trim(Txt_Trnspt.Text))
                Show_RefNo(Lblformhead.Text & " saved", "")
                Return True
            End If
            If Val(TxtDistCode.Text) = 0 Then
                Bp_Confirm("Distributor cannot be empty", "Lr Entry", MessageBoxIcon.Information)
                TxtDistName.Focus()
                Return False
            End If
            Con.Open()
            Con.BeginTransaction()
            ' The new sequence number is the current maximum plus 1, read inside the transaction;
            ' with no Lr yet it is 1.
            Code = Val(Con.GetValue("Select isnull(max(Lr_Seq_No), 0) + 1 from Tran_Lr_Head") & "")
            Dim Ref_No As Long = GetSeqNo(Con, "Tran_Lr_Head", "", "", "", "", "Lr_Seq_Ref_No", "Lr_Date", Prop_Voucher_Code, Prop_BookTypeCode)
            ' A reference number of 0 throws, so the Catch rolls back and nothing is saved.
            If Ref_No = 0 Then Throw New Exception("No Master settings for this Transaction")
            Con.Execute_Params("Insert into Tran_Lr_Head (Lr_Seq_No, Lr_Seq_Ref_No, Lr_Date, Lr_Status, Lr_No_Of_Packages, Lr_Dist_Code, Lr_Lr_No, Lr_Trnspt_Code, Lr_Freight_Amt, Lr_User_Id, Lr_Comp, TS)" &
                               " values (@P0, @P1, @P2, 0, @P3, @P4, @P5, @P6, @P7, @P8, @P9, getdate())", Code, Ref_No, Prop_SystemDate, Val(Txt_No_of_Packages.Text), Val(TxtDistCode.Text),
                               Val(Txt_LrNo.Text), Val(Txt_Trnsptcode.Text), Val(Txt_FreightAmt.Text), Login_Id, Prop_Multiple_Company_Code)
            Dim Sno As Integer = 0
            For i As Integer = 0 To Dgv_Deliv.RowCount - 1
                ' Rows with no invoice number are skipped and do not use up a serial: invoices in
                ' rows 1 and 3 are saved as Sno 1 and 2.
                If Trim(Dgv_Deliv.Item(FlexLr_Inv_No, i).Value & "") = "" Then Continue For
                Sno += 1
                Dim Msg As String = Insert_Lr_Entry(i, Code, Ref_No, Sno)
                ' One failed invoice line throws, and the Catch rolls back the head and every
                ' line.
                If Msg <> "" Then Throw New Exception(Msg)
            Next
            Con.CommitTransaction()
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData_Lr", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
        ' The memo is printed after the commit and outside the Try, so an error while printing
        ' reaches the caller.
        PrintLrEntry(Code)
        Return True
    End Function

    ''' <summary>
    ''' Enter on the transport box takes the transport typed (name or id) into Txt_Trnsptcode.
    ''' </summary>
    Private Sub Txt_Trnspt_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Trnspt.KeyDown
        Try
            If e.KeyCode <> Keys.Enter Or Prop_Tran_Type <> ClsTransaction.Transaction.Nt_Lr_Entry Then Exit Sub
            e.Handled = True
            ' The same text is matched against both name and id; the code goes into
            ' Txt_Trnsptcode, which UpdateData_Lr saves.
            Txt_Trnsptcode.Text = Con.GetValue_Params("Select Transport_Code from Mast_Transport where Transport_Name = @P0 or Transport_Id = @P0", Trim(Txt_Trnspt.Text)) & ""
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Txt_Trnspt_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Price change approval"
    ''' <summary>
    ''' Enter on a purchase of the pending list shows its lines, with the selling price to approve
    ''' in New Selling.
    ''' </summary>
    Private Sub Dgv_Pending_KeyDown(sender As Object, e As KeyEventArgs) Handles Dgv_Pending.KeyDown
        Try
            ' Only Enter on a selected purchase in the approval mode loads lines.
            If e.KeyCode <> Keys.Enter Or Prop_Tran_Type <> ClsTransaction.Transaction.Nt_Price_Confirm Or Dgv_Pending.CurrentRow Is Nothing Then Exit Sub
            e.Handled = True
            Con.Remove_DataTable("Price_Confirm_Dtl", False)
            Con.Fill_DataSet_Params("Select p.Purc_No, p.Purc_Sno, p.Purc_Item_Code, i.Item_Id, i.Item_Name, p.Purc_Recd_Qty, p.Purc_Free_Qty, p.Purc_Selling, p.Purc_Mrp, b.BatchDtl_Batch_Code" &
                                    " from Tran_Purc_Dtl p left outer join Mast_Item i on i.Item_Code = p.Purc_Item_Code left outer join Mast_Item_Batch_Dtl b on b.BatchDtl_Code = p.Purc_BatchDtl_Code" &
                                    " where p.Purc_No = @P0 order by p.Purc_Sno", "Price_Confirm_Dtl", Val(Dgv_Pending.Item(FlexPch_Purc_No, Dgv_Pending.CurrentRow.Index).Value & ""))
            Dim Dt As DataTable = Con_DataSet.Tables("Price_Confirm_Dtl")
            ' At least one row is kept even for a purchase with no lines.
            Dgv_Deliv.RowCount = Math.Max(Dt.Rows.Count, 1)
            For i As Integer = 0 To Dt.Rows.Count - 1
                ' Each pair is a grid column and a table column; New Selling starts as the
                ' purchase's selling price, so an unchanged row writes back the same price.
                For Each Pair As String() In {New String() {FlexPcd_Purc_No, "Purc_No"}, New String() {FlexPcd_Purc_Sno, "Purc_Sno"}, New String() {FlexPcd_Item_Code, "Purc_Item_Code"}, New String() {FlexPcd_Item_Id, "Item_Id"},
                                              New String() {FlexPcd_Item_Name, "Item_Name"}, New String() {FlexPcd_Qty, "Purc_Recd_Qty"}, New String() {FlexPcd_FreeQty, "Purc_Free_Qty"}, New String() {FlexPcd_Selling, "Purc_Selling"},
                                              New String() {FlexPcd_NewSelling, "Purc_Selling"}, New String() {FlexPcd_MRP, "Purc_Mrp"}, New String() {FlexPcd_Batch_Code, "BatchDtl_Batch_Code"}}
                    Dgv_Deliv.Item(Pair(0), i).Value = Dt.Rows(i)(Pair(1)) & ""
                Next
                Dgv_Deliv.Item(FlexPcd_Sno, i).Value = i + 1
            Next
            ' The purchase number is kept in the Tag; UpdateData_Price_Confirm reads it to know
            ' which purchase is approved.
            Dgv_Deliv.Tag = Dgv_Pending.Item(FlexPch_Purc_No, Dgv_Pending.CurrentRow.Index).Value & ""
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Dgv_Pending_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Approves the purchase shown: its new selling prices go to the batches and the approval is
    ''' kept (Insert_Audit_Price_Confirm: prices confirmed; in the pending-accounts list, accounts too).
    ''' </summary>
    Private Function UpdateData_Price_Confirm() As Boolean
        ' An empty or non-numeric Tag gives 0: no purchase chosen, or the Tag cleared after the
        ' last approval.
        Dim Purc_No As Long = Val(Dgv_Deliv.Tag & "")
        Try
            If Purc_No = 0 Then
                Bp_Confirm("Select the purchase to approve", "Approve price change", MessageBoxIcon.Information)
                Dgv_Pending.Focus()
                Return False
            End If
            Con.Open()
            Con.BeginTransaction()
            ' In the pending-accounts list (index 1) no prices change, only the approval is
            ' recorded.
            Dim Accounts As Boolean = CmbType.SelectedIndex = 1
            For i As Integer = 0 To Dgv_Deliv.RowCount - 1
                ' Rows with a new selling price of 0 are skipped, so an emptied cell keeps the
                ' batch's price.
                If Accounts Or Val(Dgv_Deliv.Item(FlexPcd_NewSelling, i).Value & "") = 0 Then Continue For
                Con.Execute_Params("Update Mast_Item_Batch set Batch_Selling = @P1 where Batch_Code = @P0", Val(Dgv_Deliv.Item(FlexPcd_Batch_Code, i).Value & ""), Val(Dgv_Deliv.Item(FlexPcd_NewSelling, i).Value & ""))
            Next
            ' The audit number is the maximum plus 1. The stock confirmation is always 1 and the
            ' accounts flag 1 only in the accounts list; this is what moves the purchase out of
            ' its list in Fill_Price_Confirm.
            Dim Msg As String = Insert_Audit_Price_Confirm(Val(Con.GetValue("Select isnull(max(Pc_No), 0) + 1 from Audit_Price_Confirm") & ""), Prop_SystemDate, Purc_No, 1, IIf(Accounts, 1, 0), Login_Id, Till_Name)
            If Msg <> "" Then Throw New Exception(Msg)
            Con.CommitTransaction()
            ' The Tag is cleared after the commit, so a second save without choosing a purchase
            ' stops at the check above.
            Dgv_Deliv.Tag = ""
            Fill_Price_Confirm()
            Return True
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData_Price_Confirm", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function
#End Region

#Region "Gift vouchers"
    ''' <summary>
    ''' Creation: a book of the gift voucher typed (Mast_Gift_Voucher_Head) with Count serials from
    ''' the first number, each the prefix and the number padded to the total length, of the value
    ''' typed and valid for the days or the period chosen. Issue: the serials listed are issued
    ''' (Insert_Gift_Issue_Data), which marks each one issued.
    ''' </summary>
    Private Function UpdateData_Gift_Voucher() As Boolean
        ' The gift voucher code comes from TxtDistCode, set by Enter on the name box.
        Dim Gv_Code As Long = Val(TxtDistCode.Text)
        Try
            If Gv_Code = 0 Then
                Bp_Confirm("Gift voucher cannot be empty", Lblformhead.Text, MessageBoxIcon.Information)
                TxtDistName.Focus()
                Return False
            End If
            Con.Open()
            Con.BeginTransaction()
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Gift_voucher_Issue Then
                ' Rows without a serial code are ignored; an empty selection throws, and the Catch
                ' rolls back.
                Dim Rows As List(Of DataGridViewRow) = Dgv_Deliv.Rows.Cast(Of DataGridViewRow).Where(Function(R) Val(R.Cells(FlexGVI_SerialCode).Value & "") <> 0).ToList
                If Rows.Count = 0 Then Throw New Exception("No gift voucher to issue")
                ' The serial numbers, serial codes and values go in as comma-joined lists in the
                ' same row order, with the head code of the first row and the sum of the values as
                ' total.
                Dim Msg As String = Insert_Gift_Issue_Data(Enum_Gift_voucher_Status.Issue_r_sold, Enum_GiftVoucher_SerialType.Required, String.Join(",", Rows.Select(Function(R) R.Cells(FlexGVI_SerialNo).Value & "")),
                                                           String.Join(",", Rows.Select(Function(R) R.Cells(FlexGVI_SerialCode).Value & "")), Gv_Code, String.Join(",", Rows.Select(Function(R) Val(R.Cells(FlexGVI_Value).Value & ""))),
                                                           Rows(0).Cells(FlexGvI_Head_code).Value & "", Prop_Tran_Type, 0, 0, Prop_SystemDate, Rows.Sum(Function(R) Val(R.Cells(FlexGVI_Value).Value & "")))
                If Msg <> "" Then Throw New Exception(Msg)
            Else
                ' The new head is the highest head code plus 1, and holds the value typed for
                ' every serial of the book.
                Dim Head As Long = Val(Con.GetValue("Select isnull(max(Gvh_Code), 0) + 1 from Mast_Gift_Voucher_Head") & "")
                Con.Execute_Params("Insert into Mast_Gift_Voucher_Head (Gvh_Code, Gvh_Gv_code, Gvh_Value) values (@P0, @P1, @P2)", Head, Gv_Code, Val(Txt_GiftValue.Text))
                ' Period (index 1) uses the two pickers' dates; otherwise validity starts at the
                ' system date and ends that many days later, e.g. 30 days gives the system date
                ' plus 30.
                Dim Valid_From As Date = IIf(CmbValid.SelectedIndex = 1, DtpFrmDt.Value.Date, Prop_SystemDate.Date)
                Dim Valid_To As Date = IIf(CmbValid.SelectedIndex = 1, DtptoDt.Value.Date, Prop_SystemDate.Date.AddDays(Val(Txt_Days.Text)))
                ' From number 101 with count 3 creates 101, 102 and 103; a count of 0 makes the
                ' range empty and no serial is written.
                For No As Long = Val(Txt_Chq_StartNo.Text) To Val(Txt_Chq_StartNo.Text) + Val(Txt_Chq_Count.Text) - 1
                    Dim Serial_Code As Long = Get_RefNum("Giftvoucher Serial", True)
                    Con.Execute_Params("Insert into Mast_Gift_Voucher_Serial (Gvs_Code, Gvs_Gv_Code, Gvs_Gvh_Code, Gvs_Serial_no, Gvs_Status, Gvs_Value, Gvs_Value_Used, Gvs_Valid_From, Gvs_Valid_To, TS)" &
                                       " values (@P0, @P1, @P2, @P3, 0, @P4, 0, @P5, @P6, getdate())", Serial_Code, Gv_Code, Head,
                                       Trim(Txt_Prefix.Text) & CStr(No).PadLeft(Math.Max(0, Val(Txt_totlen.Text) - Len(Trim(Txt_Prefix.Text))), "0"c), Val(Txt_GiftValue.Text), Valid_From, Valid_To)
                    ' Each serial code is taken and then stored back through Set_RefNum before the
                    ' next one.
                    Set_RefNum("Giftvoucher Serial", Serial_Code)
                Next
            End If
            Con.CommitTransaction()
            Return True
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData_Gift_Voucher", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The gift voucher's serials not yet issued, to issue.
    ''' </summary>
    Private Sub Fill_Gift_Issue()
        Con.Remove_DataTable("Gift_Issue", False)
        ' Only serials with status 0 (or null) are listed, in serial number order.
        Con.Fill_DataSet_Params("Select * from Mast_Gift_Voucher_Serial where Gvs_Gv_Code = @P0 and isnull(Gvs_Status, 0) = 0 order by Gvs_Serial_no", "Gift_Issue", Val(TxtDistCode.Text))
        With Dgv_Deliv
            ' The row count is set from the table; the loop then reads the same count back from
            ' the grid.
            .RowCount = Con_DataSet.Tables("Gift_Issue").Rows.Count
            For i As Integer = 0 To .RowCount - 1
                Dim Row As DataRow = Con_DataSet.Tables("Gift_Issue").Rows(i)
                .Item(FlexGVI_sno, i).Value = i + 1
                .Item(FlexGVI_SerialCode, i).Value = Row("Gvs_Code") & ""
                .Item(FlexGVI_SerialNo, i).Value = Row("Gvs_Serial_no") & ""
                .Item(FlexGVI_Value, i).Value = Val(Row("Gvs_Value") & "")
                .Item(FlexGVI_ValidFrm, i).Value = Format(Row("Gvs_Valid_From"), "dd/MM/yyyy")
                .Item(FlexGVI_ValidTo, i).Value = Format(Row("Gvs_Valid_To"), "dd/MM/yyyy")
                .Item(FlexGvI_Head_code, i).Value = Row("Gvs_Gvh_Code") & ""
                .Item(FlexGVI_Master_code, i).Value = Row("Gvs_Gv_Code") & ""
            Next
        End With
    End Sub
#End Region

#Region "Party and product typed, cheque books"
    ''' <summary>
    ''' Enter on the name box takes the party typed there (name or id): the bank ledger of a cheque
    ''' book or deposit, the price level of the price level rules, the distributor in the other
    ''' modes. Its code goes into TxtDistCode (empty when none fits); a cheque book then lists the
    ''' bank's books, an acknowledgement shows its invoice grid.
    ''' </summary>
    Private Sub TxtDistName_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtDistName.KeyDown
        Try
            If e.KeyCode <> Keys.Enter Then Exit Sub
            e.Handled = True
            Dim Sql_Query As String = "Select Dist_Code from Mast_Distributor where Dist_Name = @P0 or Dist_Id = @P0"
            ' The mode decides what the typed name stands for; the later assignments overwrite the
            ' first, so a mode gets the last query that matches it.
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Cheque_Book Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Cheque_Deposit Then Sql_Query = "Select Ledger_Code from Mast_Acc_Ledger where Ledger_Name = @P0"
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Price_Level Then Sql_Query = "Select Pl_Code from Mast_Price_Level where Pl_Name = @P0 or Pl_Id = @P0"
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Gift_Voucher_Creation Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Gift_voucher_Issue Then Sql_Query = "Select Gv_Code from Mast_Gift_Voucher where Gv_Name = @P0"
            ' The code goes into TxtDistCode as text; an empty or null result gives an empty
            ' string, which later checks read as 0.
            TxtDistCode.Text = Con.GetValue_Params(Sql_Query, Trim(TxtDistName.Text)) & ""
            ' Cheque book, gift issue and terms-of-trade modes reload at once from the new code.
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Cheque_Book Then Fill_Cheque_Books()
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Gift_voucher_Issue Then Fill_Gift_Issue()
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_TOT Then Fill_TOT()
            ' An acknowledgement's invoices are entered in the grid under the distributor.
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Purchase_Acknowledgement And Val(TxtDistCode.Text) <> 0 Then Visible_Gridview(False) : Dgv_Deliv.Focus()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "TxtDistName_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Enter on the product box takes the item typed there (name or id) into TxtItemCode (empty when
    ''' none fits); the batch status and batch eancode modes then list its batches, the repack
    ''' auto-fix its selling rule.
    ''' </summary>
    Private Sub TxtItemName_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtItemName.KeyDown
        Try
            If e.KeyCode <> Keys.Enter Then Exit Sub
            e.Handled = True
            ' Name or id is matched; the code goes into TxtItemCode, where the batch fills and
            ' auto-fix loads read it.
            TxtItemCode.Text = Con.GetValue_Params("Select Item_Code from Mast_Item where Item_Name = @P0 or Item_Id = @P0", Trim(TxtItemName.Text)) & ""
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Batch_Status Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_BatchWise_Eancode Then Fill_Item_Batches()
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Repack_AutoFix_Selling And Val(TxtItemCode.Text) <> 0 Then
                ' The item's saved rule, or a new row for it.
                Check_AutoFix_Data("")
                With Dgv_Deliv
                    ' A first row with no saved rule number is a new rule, so it gets the item's
                    ' code; the name is shown either way.
                    If Val(.Item(FlexFs_No, 0).Value & "") = 0 Then .Item(FlexFs_Code, 0).Value = TxtItemCode.Text
                    .Item(FlexFs_Name, 0).Value = TxtItemName.Text
                End With
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "TxtItemName_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The batches of the item in TxtItemCode (Mast_Item_Batch) in the mode's grid: prices, batch
    ''' number, dates, and the stock and status (batch status) or eancode (batch eancode).
    ''' </summary>
    Private Sub Fill_Item_Batches()
        Con.Remove_DataTable("Item_Batches", False)
        ' The eancode is the highest of the item's eancodes tied to this batch, found by comparing
        ' the batch code as text; a null status reads as 1.
        Con.Fill_DataSet_Params("Select b.Batch_Code, b.Batch_Batch_No, b.Batch_Selling, b.Batch_Mrp, b.Batch_Pkd_Dt, b.Batch_Exp_Dt, b.Batch_Cur_Stock, isnull(b.Batch_Status, 1) as Batch_Status," &
                                " (Select max(Item_Eancode) from Mast_Item_Eancode e where e.Item_Code = b.Batch_Item_Code and e.Item_BatchCode = cast(b.Batch_Code as varchar(250))) as Eancode" &
                                " from Mast_Item_Batch b where b.Batch_Item_Code = @P0 order by b.Batch_Code", "Item_Batches", Val(TxtItemCode.Text))
        Dim Dv As New DataView(Con_DataSet.Tables("Item_Batches"), "", "", DataViewRowState.CurrentRows)
        Dim Eancode As Boolean = Prop_Tran_Type = ClsTransaction.Transaction.Nt_BatchWise_Eancode
        With Dgv_Deliv
            ' At least one row is kept even for an item with no batches.
            .RowCount = Math.Max(Dv.Count, 1)
            For i As Integer = 0 To Dv.Count - 1
                ' Values and Cols line up by position: serial, selling, MRP, batch number, packed
                ' date and batch code, so the two column lists must keep the same order.
                Dim Values As Object() = {i + 1, Val(Dv(i)("Batch_Selling") & ""), Val(Dv(i)("Batch_Mrp") & ""), Dv(i)("Batch_Batch_No") & "",
                                          If(IsDate(Dv(i)("Batch_Pkd_Dt")), Format(Dv(i)("Batch_Pkd_Dt"), "dd/MM/yyyy"), ""), Dv(i)("Batch_Code") & ""}
                Dim Cols As String() = If(Eancode, {FlexBE_Sno, FlexBE_Cur_Selling, FlexBE_Cur_Mrp, FlexBE_Batch_Number, FlexBE_Pkd_Date, FlexBE_Batch_Code},
                                          {FlexBs_Sno, FlexBs_Selling, FlexBs_Mrp, FlexBs_Batch_No, FlexBs_Pkd_Date, FlexBs_Batch_Code})
                For c As Integer = 0 To Cols.Length - 1
                    .Item(Cols(c), i).Value = Values(c)
                Next
                If Eancode Then
                    .Item(FlexBE_Eancode, i).Value = Dv(i)("Eancode") & ""
                Else
                    .Item(FlexBs_Exp_Date, i).Value = If(IsDate(Dv(i)("Batch_Exp_Dt")), Format(Dv(i)("Batch_Exp_Dt"), "dd/MM/yyyy"), "")
                    .Item(FlexBs_Stock, i).Value = Val(Dv(i)("Batch_Cur_Stock") & "")
                    .Item(FlexBs_Status, i).Value = Dv(i)("Batch_Status") & ""
                    .Item(FlexBs_Status_Code, i).Value = Dv(i)("Batch_Status") & ""
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' The cheque books of the bank in TxtDistCode (Tran_ChqBook_Dtl): first and last leaf, leaves,
    ''' cancelled and bounced ones.
    ''' </summary>
    Private Sub Fill_Cheque_Books()
        Con.Remove_DataTable("Chq_Books", False)
        ' Leaves are grouped by book: first and last number, count, and how many are cancelled or
        ' bounced. Books numbered 0 or less are not listed.
        Con.Fill_DataSet_Params("Select Chq_Book_No, min(Chq_No) as Start_No, max(Chq_No) as End_No, count(*) as Leaves, sum(case when Chq_Status = @P1 then 1 else 0 end) as Cancelled," &
                                " sum(case when Chq_Status = @P2 then 1 else 0 end) as Bounced from Tran_ChqBook_Dtl where Chq_Ledger = @P0 and Chq_Book_No > 0 group by Chq_Book_No order by Chq_Book_No",
                                "Chq_Books", Val(TxtDistCode.Text), Enum_Cheque_Status.Cancelled, Enum_Cheque_Status.Bounced)
        Dim Dv As New DataView(Con_DataSet.Tables("Chq_Books"), "", "", DataViewRowState.CurrentRows)
        With Dgv_Deliv
            .RowCount = Math.Max(Dv.Count, 1)
            For i As Integer = 0 To Dv.Count - 1
                .Item(FlexCb_Sno, i).Value = i + 1
                .Item(FlexCb_Book_No, i).Value = Dv(i)("Chq_Book_No") & ""
                .Item(FlexCb_StartNo, i).Value = Dv(i)("Start_No") & ""
                .Item(FlexCb_EndNo, i).Value = Dv(i)("End_No") & ""
                .Item(FlexCb_Count, i).Value = Dv(i)("Leaves") & ""
                .Item(FlexCb_Cancel, i).Value = Dv(i)("Cancelled") & ""
                .Item(FlexCb_Bounced, i).Value = Dv(i)("Bounced") & ""
            Next
        End With
    End Sub

    ''' <summary>
    ''' A new cheque book of the bank in TxtDistCode: Txt_Chq_Count leaves numbered on from
    ''' Txt_Chq_StartNo (its width kept), each an available leaf of the next book number, written
    ''' through Chq_Tran.
    ''' </summary>
    Private Function UpdateData_Cheque_Book() As Boolean
        Try
            Dim Msg As String = ""
            If Val(TxtDistCode.Text) = 0 Then
                Msg = "Bank cannot be empty"
            ElseIf Val(Txt_Chq_StartNo.Text) = 0 Or Val(Txt_Chq_Count.Text) <= 0 Then
                Msg = "Enter the first cheque number and the number of leaves"
            ElseIf Val(Con.GetValue_Params("Select count(*) from Tran_ChqBook_Dtl where Chq_Ledger = @P0 and Chq_No = @P1", Val(TxtDistCode.Text), Trim(Txt_Chq_StartNo.Text)) & "") > 0 Then
                Msg = "Cheque " & Trim(Txt_Chq_StartNo.Text) & " is already in a cheque book of this bank"
            End If
            If Msg <> "" Then
                Bp_Confirm(Msg, "Cheque Book", MessageBoxIcon.Information)
                Return False
            End If
            ' The new book number is this bank's highest book number plus 1, taken before the
            ' transaction starts.
            Dim Book_No As Long = Val(Con.GetValue_Params("Select isnull(max(Chq_Book_No), 0) + 1 from Tran_ChqBook_Dtl where Chq_Ledger = @P0", Val(TxtDistCode.Text)) & "")
            Con.Open()
            Con.BeginTransaction()
            For i As Integer = 0 To CInt(Val(Txt_Chq_Count.Text)) - 1
                With Chq_Tran
                    .Purc_Out_Chq_Ledger = Val(TxtDistCode.Text)
                    .Purc_Out_Chq_book = Book_No
                    ' The number keeps the width typed: start "000125" with 3 leaves gives
                    ' "000125", "000126" and "000127".
                    .Purc_Out_Chq_No = Format(Val(Txt_Chq_StartNo.Text) + i, New String("0"c, Trim(Txt_Chq_StartNo.Text).Length))
                    .Purc_Out_chq_Date = Prop_SystemDate
                    .Purc_Out_Chq_Status = Enum_Cheque_Status.Available
                    ' Each leaf goes through Chq_Tran with the open Con; a non-empty message
                    ' aborts the loop and the Catch rolls back the whole book.
                    Msg = .Insert_NEFT_Chq_book_Dtl(Con, 0)
                End With
                If Msg <> "" Then Throw New Exception(Msg)
            Next
            Con.CommitTransaction()
            ' After the commit the book list is refilled so the new book shows.
            Fill_Cheque_Books()
            Return True
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData_Cheque_Book", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function
#End Region

#Region "Validate and save"
    Private Function Validate_Return_Request() As Boolean
        ' Only the distributor is checked; Fill_Return_Request_Details reads the same code.
        If Val(TxtDistCode.Text) = 0 Then
            Bp_Confirm("Distributor cannot be empty", "Return Request", MessageBoxIcon.Information)
            TxtDistName.Focus()
            Return False
        End If
        Return True
    End Function

    Private Function Validate_EancodeUpdate() As Boolean
        ' The checks run in order and stop at the first one failing, focusing the control to
        ' correct: product, eancode, then the batch chosen with Enter in the grid.
        If Val(TxtItemCode.Text) = 0 Then
            Bp_Confirm("Product cannot be empty", "Batch Eancode", MessageBoxIcon.Information)
            TxtItemName.Focus()
            Return False
        ElseIf Trim(Txt_Eancode.Text) = "" Then
            Bp_Confirm("Eancode cannot be empty", "Batch Eancode", MessageBoxIcon.Information)
            Txt_Eancode.Focus()
            Return False
        ElseIf Val(Txt_Selling.Tag & "") = 0 Then
            Bp_Confirm("Select the batch in the list", "Batch Eancode", MessageBoxIcon.Information)
            Dgv_Deliv.Focus()
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Ties the item's eancode to the batch chosen (Mast_Item_Eancode.Item_BatchCode); False when
    ''' the eancode is not one of the item's.
    ''' </summary>
    Private Function Eancode_found(ByVal Eancode As String) As Boolean
        Try
            ' An eancode not saved for the item returns False with nothing written; Button_Click
            ' then shows the message.
            If Val(Con.GetValue_Params("Select count(*) from Mast_Item_Eancode where Item_Code = @P0 and Item_Eancode = @P1", Val(TxtItemCode.Text), Eancode) & "") = 0 Then Return False
            ' The batch code comes from the selling box's Tag, set when the batch row was chosen
            ' with Enter.
            Con.Execute_Params("Update Mast_Item_Eancode set Item_BatchCode = @P0, TS = getdate() where Item_Code = @P1 and Item_Eancode = @P2", Txt_Selling.Tag & "", Val(TxtItemCode.Text), Eancode)
            ' The grid's current row shows the new eancode at once, without reloading the batches.
            If Dgv_Deliv.CurrentRow IsNot Nothing Then Dgv_Deliv.Item(FlexBE_Eancode, Dgv_Deliv.CurrentRow.Index).Value = Eancode
            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Eancode_found", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves the mode's grid through its own routines; False when nothing was saved.
    ''' </summary>
    Private Function UpdateData() As Boolean
        Try
            Select Case Prop_Tran_Type
                Case ClsTransaction.Transaction.Nt_Return_Request : Return UpdateData_Return_Request()
                Case ClsTransaction.Transaction.Nt_Batch_Status : Return UpdateData_Batch_Status()
                Case ClsTransaction.Transaction.Nt_Variant_Inward : Return UpdateData_Variant_Inward()
                Case ClsTransaction.Transaction.Nt_StockAllocation : Return UpdateData_Stock_Allocation()
                Case ClsTransaction.Transaction.Nt_Repack_AutoFix_Selling, ClsTransaction.Transaction.Nt_Price_Level
                    ' Repack and price level share this loop; Repack picks which insert, update
                    ' and delete routines run for each row.
                    Dim Repack As Boolean = Prop_Tran_Type = ClsTransaction.Transaction.Nt_Repack_AutoFix_Selling
                    For i As Integer = 0 To Dgv_Deliv.RowCount - 1
                        Dim Saved As Boolean = Val(Dgv_Deliv.Item(FlexFs_No, i).Value & "") <> 0
                        ' For price levels Filled is always True; for repack a row needs a
                        ' non-zero code to count as filled.
                        Dim Filled As Boolean = Val(Dgv_Deliv.Item(FlexFs_Code, i).Value & "") <> 0 Or Not Repack
                        Dim Msg As String = ""
                        ' A saved and filled row is updated; a saved repack row whose code was
                        ' cleared is deleted; an unsaved row is inserted only when it has a
                        ' percentage or value, so the empty trailing row is skipped.
                        If Saved And Filled Then
                            Msg = IIf(Repack, Update_Repack_AutoFix_Selling(i), Update_AutoFix_PriceLevel(i)) & ""
                        ElseIf Saved Then
                            Msg = Delete_Repack_AutoFix_Selling(i) & ""
                        ElseIf Val(Dgv_Deliv.Item(FlexFs_Perc, i).Value & "") <> 0 Or Val(Dgv_Deliv.Item(FlexFs_Value, i).Value & "") <> 0 Then
                            ' A new price level rule takes the next rule number.
                            If Not Repack Then Dgv_Deliv.Item(FlexFs_No, i).Value = Val(Con.GetValue("Select isnull(max(Pl_No), 0) + 1 from Mast_Price_Level_Dtl") & "")
                            Msg = IIf(Repack, Insert_Repack_AutoFix_Selling(i), Insert_AutoFix_PriceLevel(i)) & ""
                        End If
                        ' The first failing row stops the loop with False. There is no transaction
                        ' here, so rows saved before it stay saved.
                        If Msg <> "" Then Return False
                    Next
                    Return True
                Case ClsTransaction.Transaction.Nt_Email_Settings
                    ' With no saved head, the head and the detail are both inserted; the result is
                    ' True only when both messages are empty.
                    If Tmp_Email_Dv.Count = 0 Then Return Insert_Email_Settings() & Insert_Email_Settings_Dtl() = ""
                    Update_Email_Setting()
                    ' A distributor not yet on the screen's list gets his row first.
                    If Val(Con.GetValue_Params("Select count(*) from Mast_Email_Dtl where Email_Screen_Code = @P0 and Email_Ledger_Code = @P1", Val(CmbType.SelectedValue), Val(TxtDistCode.Text)) & "") = 0 And
                       Val(TxtDistCode.Text) <> 0 Then Insert_Email_Settings_Dtl()
                    ' The detail rows are updated last, after any new distributor row is added.
                    Return Update_Email_Setting_Dtl() = True
                Case ClsTransaction.Transaction.Nt_Cheque_Deposit : Return UpdateData_Cheque_Deposit()
                Case ClsTransaction.Transaction.Nt_Home_Delivery : Return UpdateData_Home_Delivery()
                Case ClsTransaction.Transaction.Nt_Cheque_Book : Return UpdateData_Cheque_Book()
                Case ClsTransaction.Transaction.Nt_Purchase_Acknowledgement : Return UpdateData_Purchase_Acknowledgement()
                Case ClsTransaction.Transaction.Nt_Lr_Entry, ClsTransaction.Transaction.Nt_Lr_Pickup, ClsTransaction.Transaction.Nt_Lr_Receiving : Return UpdateData_Lr()
                Case ClsTransaction.Transaction.Nt_Gift_Voucher_Creation, ClsTransaction.Transaction.Nt_Gift_voucher_Issue : Return UpdateData_Gift_Voucher()
                Case ClsTransaction.Transaction.Nt_Price_Confirm : Return UpdateData_Price_Confirm()
            End Select
            ' Modes with no save here return False, so Button_Click neither clears nor reloads.
            Return False
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "UpdateData", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Each selected cheque is deposited into the bank in TxtDistCode: its payment row is kept in
    ''' Tran_ChqDeposit_dtl and, with integrated accounts, posted (Cls_Accounts Nt_Cheque_Deposit).
    ''' </summary>
    Private Function UpdateData_Cheque_Deposit() As Boolean
        Try
            If Val(TxtDistCode.Text) = 0 Then
                Bp_Confirm("Bank cannot be empty", "Cheque Deposit", MessageBoxIcon.Information)
                TxtDistName.Focus()
                Return False
            End If
            Con.Open()
            Con.BeginTransaction()
            For i As Integer = 0 To Dgv_Deliv.RowCount - 1
                ' A row counts as ticked when its select value is non-zero or the text "True" in
                ' any letter case; other rows are skipped.
                If CBool(Val(Dgv_Deliv.Item(FlexChq_Deposit_Select, i).Value & "") <> 0 Or (Dgv_Deliv.Item(FlexChq_Deposit_Select, i).Value & "").ToUpper = "TRUE") = False Then Continue For
                Dim Tran_No As Long = Val(Dgv_Deliv.Item(FlexChq_Deposit_Tran_No, i).Value & "")
                Dim Msg As String = ""
                ' The cheque's payment number is written first, which takes it out of the list on
                ' the next Fill_Cheque_Deposit.
                Con.Execute_Params("Insert into Tran_ChqDeposit_dtl (Tran_No) values (@P0)", Tran_No)
                ' With integrated accounts on, each cheque is posted into the bank ledger on the
                ' system date; a non-empty message throws and rolls back every cheque of this
                ' save.
                If Msg = "" And Inst_Module_Integrated_Accounts Then
                    AccPosting.Accounts_Tran_Type = ClsTransaction.Transaction.Nt_Cheque_Deposit
                    AccPosting.Accounts_Tran_No = Tran_No
                    AccPosting.Accounts_Ledger_Code = Val(TxtDistCode.Text)
                    AccPosting.Accounts_Ledger_Name = TxtDistName.Text
                    AccPosting.Accounts_Ledger_Posting_Date = Prop_SystemDate
                    Msg = AccPosting.Accounts_Execute(True)
                End If
                If Msg <> "" Then Throw New Exception(Msg)
            Next
            Con.CommitTransaction()
            Return True
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData_Cheque_Deposit", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Moves the bills selected in the list on to the next delivery stage (slip printed, in transit,
    ''' delivered) with the delivery boy (his id or name) and the remarks typed in their rows; the
    ''' slips of bills leaving the slip stage are printed.
    ''' </summary>
    Private Function UpdateData_Home_Delivery() As Boolean
        Try
            ' The stage is the id of the selected list item; with nothing selected, Items(-1)
            ' throws and the Catch reports it.
            Dim Stage As Integer = Val(CmbType.Items(CmbType.SelectedIndex).itemdata_id)
            ' Selected cells give their row numbers once each, in ascending order, so two cells in
            ' one bill count once.
            Dim Rows As List(Of Integer) = Dgv_Deliv.SelectedCells.Cast(Of DataGridViewCell).Select(Function(C) C.RowIndex).Distinct.OrderBy(Function(R) R).ToList
            ' The Update button takes the focus from the list, which (Bp_Dgv) then drops its selection: the bill its cursor is on is the one picked.
            If Rows.Count = 0 AndAlso Dgv_Deliv.CurrentRow IsNot Nothing Then Rows.Add(Dgv_Deliv.CurrentRow.Index)
            ' Delivered is the last stage, so bills in that list cannot move on.
            If Stage = Home_Delivery_Type.Delivered Or Rows.Count = 0 Then
                Bp_Confirm("Select the bills to move to the next stage", "Home Delivery", MessageBoxIcon.Information)
                Return False
            End If
            Dim Boys As New List(Of Long)
            For Each Row As Integer In Rows
                ' The typed delivery boy is matched by id or name; a cell that matches none gives
                ' 0, which stops the save at that row before anything is written.
                Boys.Add(Val(Con.GetValue_Params("Select DelBoy_Code from Mast_Delivery_Boy where DelBoy_Id = @P0 or DelBoy_Name = @P0", Trim(Dgv_Deliv.Item(FlexHd_Deliv_Boy_Name, Row).Value & "")) & ""))
                If Boys.Last = 0 Then
                    Bp_Confirm("Delivery boy cannot be empty", "Home Delivery", MessageBoxIcon.Information)
                    Dgv_Deliv.CurrentCell = Dgv_Deliv.Item(FlexHd_Deliv_Boy_Name, Row)
                    Return False
                End If
            Next
            ' In transit moves to delivered; any other stage moves to the value one above it.
            Dim Next_Stage As Integer = If(Stage = Home_Delivery_Type.In_Transit, Enum_Delivery_Status.Deliv_Delivered, Stage + 1)
            Con.Open()
            Con.BeginTransaction()
            For i As Integer = 0 To Rows.Count - 1
                ' The number of rows updated decides: 0 means the bill had no delivery row, so one
                ' is inserted with the same values and the bill's counter.
                If Val(Con.Execute_Params("Update Tran_Delivery set Deliv_By = @P0, Deliv_Remarks = @P1, Deliv_Status = @P2, Deliv_Date = getdate(), User_Id = @P3, TS = getdate() where Deliv_Bill_No = @P4",
                                   Boys(i), Dgv_Deliv.Item(FlexHd_Deliv_Remarks, Rows(i)).Value & "", Next_Stage, Login_Id, Val(Dgv_Deliv.Item(FlexHd_Bill_No, Rows(i)).Value & ""))) = 0 Then
                    ' A bill made at the till has no delivery row until its first stage.
                    Con.Execute_Params("Insert into Tran_Delivery (Deliv_Bill_No, Deliv_By, Deliv_Date, Deliv_Remarks, Deliv_Status, Ctr_Code, User_Id, TS) values (@P4, @P0, getdate(), @P1, @P2, @P5, @P3, getdate())",
                                       Boys(i), Dgv_Deliv.Item(FlexHd_Deliv_Remarks, Rows(i)).Value & "", Next_Stage, Login_Id, Val(Dgv_Deliv.Item(FlexHd_Bill_No, Rows(i)).Value & ""), Dgv_Deliv.Item(FlexHd_Ctr_Code, Rows(i)).Value & "")
                End If
            Next
            Con.CommitTransaction()
            ' Slips are printed after the commit, only for bills leaving the slip stage.
            If Stage = Home_Delivery_Type.Delivery_Slip Then
                For Each Row As Integer In Rows
                    Print_Delivery_Slip(Val(Dgv_Deliv.Item(FlexHd_Bill_No, Row).Value & ""))
                Next
            End If
            Return True
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData_Home_Delivery", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The delivery slip of a home delivery bill through Bill_PrintCls, on the sales print profile.
    ''' </summary>
    Private Sub Print_Delivery_Slip(ByVal Bill_No As Long)
        ' A bill number of 0, such as a non-numeric cell, prints nothing.
        If Bill_No = 0 Then Exit Sub
        With Bill_PrintCls
            .Print_CompName = InstComp_Name
            .Print_CompAddr1 = InstComp_Address_Print
            .Print_RefNo = Bill_No
            .Print_SplitNo = 0
            .Print_Preview = False
            .Print_Sales_DeliverySlip()
        End With
    End Sub

    ''' <summary>
    ''' The invoices typed for the distributor in TxtDistCode (date dd/MM/yyyy, number, amount,
    ''' order number) as one acknowledgement, the next PurAck_No, written through PurcAck_Tran and
    ''' printed on the acknowledgement profile; it then waits in the pending list for its purchase.
    ''' </summary>
    Private Function UpdateData_Purchase_Acknowledgement() As Boolean
        Dim PurAck_Print_No As Long
        Try
            ' Only rows with an invoice number and a non-zero amount are saved; others are
            ' ignored.
            Dim Rows As List(Of Integer) = Enumerable.Range(0, Dgv_Deliv.RowCount).Where(Function(R) Trim(Dgv_Deliv.Item(FlexPa_Inv_No, R).Value & "") <> "" And Val(Dgv_Deliv.Item(FlexPa_Inv_Amt, R).Value & "") <> 0).ToList
            If Val(TxtDistCode.Text) = 0 Or Rows.Count = 0 Then
                Bp_Confirm(If(Val(TxtDistCode.Text) = 0, "Distributor cannot be empty", "Enter the invoices received"), "Purchase Acknowledgement", MessageBoxIcon.Information)
                Return False
            End If
            Con.Open()
            Con.BeginTransaction()
            ' One acknowledgement number, the highest plus 1, covers all invoices of this save,
            ' numbered 1, 2, 3 by Sno.
            Dim Ack_No As Long = Val(Con.GetValue("Select isnull(max(PurAck_No), 0) + 1 from Tran_PurAck_Dtl") & "")
            For i As Integer = 0 To Rows.Count - 1
                Dim Inv_Date As Date = Prop_SystemDate
                ' The date cell is read only in exact dd/MM/yyyy form with the invariant culture.
                Date.TryParseExact(Dgv_Deliv.Item(FlexPa_Inv_Date, Rows(i)).Value & "", "dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, Inv_Date)
                With PurcAck_Tran
                    .PurAck_Dtl_No = Ack_No
                    .PurAck_Dtl_RefNo = Ack_No
                    .PurAck_Dtl_Date = Prop_SystemDate
                    .PurAck_Dtl_Sno = i + 1
                    .PurAck_Dtl_Dist_Code = Val(TxtDistCode.Text)
                    .PurAck_Dtl_Inv_Date = Inv_Date
                    .PurAck_Dtl_Inv_No = Trim(Dgv_Deliv.Item(FlexPa_Inv_No, Rows(i)).Value & "")
                    .PurAck_Dtl_Inv_Amt = Val(Dgv_Deliv.Item(FlexPa_Inv_Amt, Rows(i)).Value & "")
                    ' The purchase number is 0, which keeps the row in Fill_PurAck_Pending until a
                    ' purchase takes it.
                    .PurAck_Dtl_Purc_No = 0
                    .PurAck_Dtl_PO_No = Val(Dgv_Deliv.Item(FlexPa_Po_No, Rows(i)).Value & "")
                    .PurAck_Dtl_Comp_Code = Val(Prop_Multiple_Company_Code)
                    .PurAck_Dtl_Loca_Code = Val(Prop_Multiple_Location_Code)
                    .PurAck_Dtl_User_ID = Login_Id
                    .PurAck_Dtl_Ctr_Code = Till_Name
                    Dim Msg As String = .Insert_Purchase_Acknowledgement_Detail(Con)
                    If Msg <> "" Then Throw New Exception(Msg)
                End With
            Next
            Con.CommitTransaction()
            PurAck_Print_No = Ack_No
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData_Purchase_Acknowledgement", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
        ' Printing runs in its own Try after the commit, so a print error is shown but the save
        ' still returns True.
        Try
            With Bill_PrintCls
                .Print_CompName = InstComp_Name
                .Print_CompAddr1 = InstComp_Address_Print
                .Print_CompAddr = InstComp_Address : .Print_CompPlace = InstComp_Place : .Print_CompCity = InstComp_City
                .Print_CompPin = InstComp_Pin : .Print_CompPhone = InstComp_Phone : .Print_CompTin = InstComp_Tin
                .Print_Job_Id = PurchaseAck_Print_Ini.Profile_Id
                .DosMode_Print = PurchaseAck_Print_Ini.Dos_Mode
                .Print_RefNo = PurAck_Print_No
                .Print_Preview = False
                ' A distributor set to get his mail (Mast_Email_Dtl of this screen) is mailed the acknowledgement.
                Email_Status = Val(Con.GetValue_Params("Select Email_Status from Mast_Email_Dtl with (nolock) where Email_Screen_Code = @P0 and Email_Ledger_Code = @P1", ClsTransaction.Transaction.Nt_Purchase_Acknowledgement, Val(TxtDistCode.Text)) & "")
                .Print_Email_Status = Email_Status
                .Print_Purchase_Acknowledgement()
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Print_Purchase_Acknowledgement", ex, "", MsgBoxStyle.Critical)
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Before an edited or cancelled return request is saved again: its damage rows and tracking
    ''' rows go.
    ''' </summary>
    Private Function UpdateEditData_ReturnRequest() As String
        Try
            ' Damage detail rows go before their head, then the tracking rows that point at this
            ' request, all by the number in Txt_GndNo.
            Con.Execute_Params("Delete from Tran_Damage_Dtl where DmgEnt_No = @P0", Val(Txt_GndNo.Text))
            Con.Execute_Params("Delete from Tran_Damage_Head where DmgEnt_No = @P0", Val(Txt_GndNo.Text))
            Con.Execute_Params("Delete from Tran_Track_Transaction where Target_Type = 'PRR' and Target_Tran_No = @P0", Val(Txt_GndNo.Text))
            Return String.Empty
        Catch ex As Exception
            ' The error comes back as text instead of being thrown, so the caller's transaction
            ' decides whether to roll back.
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Links a saved row to the transaction row it came from (Tran_Track_Transaction).
    ''' </summary>
    Private Function Insert_Tracking_Transaction(ByVal Source_Type As String, ByVal Source_No As Object, ByVal Source_Sno As Object, ByVal Target_Type As String,
                                                 ByVal Target_No As Long, ByVal Target_Sno As Object, ByVal Qty As Object) As String
        Dim Tracking As New Cls_Tran_Tracking
        With Tracking
            .Track_Dtl_Source_Type = Source_Type
            .Track_Dtl_Source_No = Val(Source_No & "")
            .Track_Dtl_Source_Sno = Val(Source_Sno & "")
            .Track_Dtl_Target_Type = Target_Type
            .Track_Dtl_Target_No = Target_No
            .Track_Dtl_Target_Sno = Val(Target_Sno & "")
            .Track_Dtl_Target_Qty = Val(Qty & "")
            ' A source number of 0 means the row came from nothing, so no link is written and an
            ' empty message is returned.
            If .Track_Dtl_Source_No = 0 Then Return String.Empty
            Return .Insert_TranTracking_Detail(Con)
        End With
    End Function

    ''' <summary>
    ''' The pick list head is dated the system date and, with no stock transfer, carries 0 as its
    ''' transfer number.
    ''' </summary>
    Private Function Insert_Picklist_Head(ByVal Pick As Cls_Tran_PickList, ByVal Code As Long, ByVal RefCode As Long, ByVal Branch_Code As Long) As String
        With Pick
            .PickList_Head_No = Code
            .PickList_Head_RefNo = RefCode
            .PickList_Head_Date = Prop_SystemDate
            .PickList_Head_Branch_Code = Branch_Code
            .PickList_Head_Sto_No = 0
            .PickList_Head_User_ID = Login_Id
            .PickList_Head_Ctr_Code = Till_Name
            Return .Insert_PickList_Header(Con)
        End With
    End Function

    ''' <summary>
    ''' The branch's allocated quantity of grid row Row (column Col_Ind) with its indent quantity
    ''' (column Ind_Col); a row with nothing allocated is skipped.
    ''' </summary>
    Private Function Insert_Stock_Allocation_Dtl(ByVal Alloc As Cls_Tran_Stock_Allocation, ByVal Row As Integer, ByVal Col_Ind As Integer, ByVal Ind_Col As Integer,
                                                 ByVal Code As Long, ByVal Comp_Code As Integer, ByVal Loca_Code As Integer) As String
        With Dgv_Deliv
            ' A row with no quantity for this branch writes nothing and returns an empty message,
            ' so the caller's loop continues.
            If Val(.Item(Col_Ind, Row).Value & "") = 0 Then Return String.Empty
            Alloc.Stockaloc_Dtl_No = Code
            ' The detail serial is the grid row plus 1, so row 0 is serial 1 whatever rows are
            ' skipped.
            Alloc.Stockaloc_Dtl_Sno = Row + 1
            Alloc.Stockaloc_Dtl_Ind_No = 0
            Alloc.Stockaloc_Dtl_Ind_Sno = 0
            ' The indent quantity is read from the branch's hidden indent column added by
            ' Fill_Stock_Allocation.
            Alloc.Stockaloc_Dtl_Ind_Qty = Val(.Item(Ind_Col, Row).Value & "")
            Alloc.Stockaloc_Dtl_Item_Code = Val(.Item(FlexSa_Code, Row).Value & "")
            Alloc.Stockaloc_Dtl_Qty = Val(.Item(Col_Ind, Row).Value & "")
            Alloc.Stockaloc_Dtl_Selling = Val(.Item(FlexSa_Selling, Row).Value & "")
            Alloc.Stockaloc_Dtl_Mrp = Val(.Item(FlexSa_MRP, Row).Value & "")
            Alloc.Stockaloc_Dtl_Batch_Code = Val(.Item(FlexSa_BatchCode, Row).Value & "")
            Alloc.Stockaloc_Dtl_BatchDtl_Code = Val(.Item(FlexSa_BatchDtlCode, Row).Value & "")
            Alloc.Stockaloc_Dtl_Comp_Code = Comp_Code
            Alloc.Stockaloc_Dtl_Loca_Code = Loca_Code
            Return Alloc.Insert_Stock_Allocation_Detail(Con)
        End With
    End Function

    Private Function Insert_Picklist_Dtl(ByVal Pick As Cls_Tran_PickList, ByVal Code As Long, ByVal Row As Integer, ByVal Col_Ind As Integer) As String
        With Dgv_Deliv
            ' As with allocation details, a zero quantity writes no pick line.
            If Val(.Item(Col_Ind, Row).Value & "") = 0 Then Return String.Empty
            Pick.PickList_Dtl_No = Code
            Pick.PickList_Dtl_Sno = Row + 1
            Pick.PickList_Dtl_Item_Code = Val(.Item(FlexSa_Code, Row).Value & "")
            Pick.PickList_Dtl_Qty = Val(.Item(Col_Ind, Row).Value & "")
            Pick.PickList_Dtl_Mrp = Val(.Item(FlexSa_MRP, Row).Value & "")
            Pick.PickList_Dtl_Batch_Code = Val(.Item(FlexSa_BatchCode, Row).Value & "")
            Return Pick.Insert_PickList_Detail(Con)
        End With
    End Function

    ''' <summary>
    ''' Terms of trade: the distributor's own details from his master, the rest typed.
    ''' </summary>
    Private Sub Fill_TOT()
        Con.Remove_DataTable("Dist_TOT", False)
        Con.Fill_DataSet_Params("Select * from Mast_Distributor where Dist_Code = @P0", "Dist_TOT", Val(TxtDistCode.Text))
        ' A code with no distributor leaves the boxes as they were.
        If Con_DataSet.Tables("Dist_TOT").Rows.Count = 0 Then Exit Sub
        Dim Row As DataRow = Con_DataSet.Tables("Dist_TOT").Rows(0)
        ' Only the distributor's address, place, city, phone, GST number and days are filled from
        ' the master; payment mode, margin, return policy and terms stay as typed.
        For Each Pair As Object() In {New Object() {Txt_Tot_Addr1, "Dist_Address_1"}, New Object() {Txt_Tot_Addr2, "Dist_Address_2"}, New Object() {Txt_Tot_Addr3, "Dist_Address_3"}, New Object() {Txt_Tot_Place, "Dist_Place"},
                                      New Object() {Txt_Tot_City, "Dist_City"}, New Object() {Txt_Tot_Phone, "Dist_Phone_1"}, New Object() {Txt_Tot_Tin, "Dist_Gst_Number"}, New Object() {Txt_Tot_CreditDays, "Dist_Credit_Days"},
                                      New Object() {Txt_Tot_OrderDay, "Dist_ODays"}, New Object() {Txt_Tot_SupplyDay, "Dist_PDays"}}
            CType(Pair(0), Control).Text = Row(CStr(Pair(1))) & ""
        Next
    End Sub

    ''' <summary>
    ''' Prints the distributor's terms of trade as entered on the screen (Cls_Print's plain text
    ''' print of the boxes).
    ''' </summary>
    Private Sub PrintTOT(ByVal Dist_Code As Long)
        Try
            ' Button_Click passes 0 when TxtDistCode is empty or not a number, so this message
            ' stops the print.
            If Dist_Code = 0 Then
                Bp_Confirm("Select the distributor to print", "Print TOT", MessageBoxIcon.Information)
                Exit Sub
            End If
            Dim Lines As New System.Text.StringBuilder
            Lines.AppendLine("Terms of Trade : " & TxtDistName.Text)
            For Each Pair As Control() In New Control()() {
                    New Control() {Lbl_Tot_Addr1, Txt_Tot_Addr1}, New Control() {Lbl_Tot_Addr2, Txt_Tot_Addr2}, New Control() {Lbl_Tot_Addr3, Txt_Tot_Addr3},
                    New Control() {Lbl_Tot_Place, Txt_Tot_Place}, New Control() {Lbl_Tot_City, Txt_Tot_City}, New Control() {Lbl_Tot_Phone, Txt_Tot_Phone},
                    New Control() {Lbl_Tot_Tin, Txt_Tot_Tin}, New Control() {Lbl_Tot_PaymentMode, Txt_Tot_PaymentMode}, New Control() {Lbl_Tot_CreditDays, Txt_Tot_CreditDays},
                    New Control() {Lbl_Tot_OrderDay, Txt_Tot_OrderDay}, New Control() {Lbl_Tot_SupplyDay, Txt_Tot_SupplyDay}, New Control() {Lbl_Tot_Margin, Txt_Tot_Margin},
                    New Control() {Lbl_Tot_RetPolicy, Txt_Tot_RetPolicy}, New Control() {Lbl_Tot_Tc, Txt_Tot_Tc}}
                ' Each line is the label caption and the box's text, in the order the pairs are
                ' listed.
                Lines.AppendLine(Pair(0).Text & " : " & Pair(1).Text)
            Next
            Dim Doc As New Printing.PrintDocument
            ' All text is drawn on one page in Courier New 9 from 40, 40, so the columns line up.
            AddHandler Doc.PrintPage, Sub(s As Object, pe As Printing.PrintPageEventArgs) pe.Graphics.DrawString(Lines.ToString, New Font("Courier New", 9), Brushes.Black, 40, 40)
            Doc.Print()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "PrintTOT", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

End Class
