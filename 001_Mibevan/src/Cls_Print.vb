' Holds the settings and working state of the printing class, plus private loaders that fetch
' master data for it. Public properties read and write the private Prop_ fields behind them; a few
' setters also change a second field, turning export on or folding values to a fixed set. Each
' loader writes a query into SqlQuery, removes and refills its own named table in the shared
' Con_DataSet, and returns a DataView over it, sorted on the key that lookups search by. Where a
' loader checks ChkOffline, the offline path builds the view over the master table of the same
' name instead of the copy just filled.
Imports System.IO
Imports System.IO.Ports
Imports Excel = Microsoft.Office.Interop.Excel
Imports RawPrint
Imports ZendeNo
Imports ZendeNo.GlobalVariables
Imports ZendeNo.GlobalFunctions
Imports ZendeNo.Relax_DataSet_Utility
Imports ZendeNo.BpControls
Imports System.Drawing.Printing
Imports Newtonsoft.Json

Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Bpartner.Numeric_Acme
Imports Bpartner.UpperCasesNumeric

Partial Public Class Cls_Print

    ''' <summary>
    ''' A PreviewPrintController renders pages into images for on-screen preview rather than sending
    ''' them to the printer.
    ''' </summary>
    Dim Preview_PrintControler As New PreviewPrintController
    Dim DosPrint As New RawPrinterHelper
    Dim PaperSize_Height As Integer

    Dim MyEmail As New Cls_Email
    Dim Email_Id As String = String.Empty
    Dim Email_Host As String = String.Empty
    Dim Email_Port As Integer = 0
    Dim Email_UserName As String = String.Empty
    Dim Email_Password As String = String.Empty
    Dim Dist_Email_Id As String = String.Empty

    Dim DirInfo As DirectoryInfo
    Dim DirFileListInfo As FileInfo
    Dim DirFileInfo() As FileInfo

    Dim Save_Print_Path As String = String.Empty
    Dim Save_Print_DocNo As String = String.Empty

    ''' <summary>
    ''' Field initializers run when a Cls_Print is constructed, so Con must already hold a data set
    ''' at that point; if Con is Nothing, creating the class throws a NullReferenceException before
    ''' any property can be set.
    ''' </summary>
    Dim Ds_GroupBy As New Cls_GroupBy(Con.Con_DataSet)
    Dim Field_List As String
    Dim Page_Tot_Qty As Double
    Dim Page_Tot_FreeQty As Double
    Dim Page_Tot_Dis_Amt As Double
    Dim Page_Tot_Vat_Amt As Double
    Dim Page_Tot_Net_Amt As Double
    Dim Page_Tot_Mrp_Amt As Double
    Dim Page_Tot_Sal_Amt As Double

    Dim Page_Tot_Taxable_Net_Amt As Double
    Dim Page_Tot_Taxable_Sal_Amt As Double

    Dim SqlQuery As String
    Dim More_Page_CurRow As Integer
    Dim Srv_Page_Cur_row As Integer
    Dim More_Page_Sno As Integer
    Dim More_Page_Weight As Double
    Dim CmdPromopt_Process As New System.Diagnostics.Process
    Dim More_Page_Ack As Boolean = False

    '*******************************************************************************
    'More_Page_Tot_Item_Name
    'More_Page_Tot_Item_Selling
    'More_Page_Tot_Item_Mrp
    'More_Page_Tot_Qty
    'More_Page_Tot_FreeQty
    'More_Page_Tot_Basic_Amt
    'More_Page_Tot_Net_Amt
    'More_Page_Tot_Item_Dis_Perc
    'More_Page_Tot_Dis_Amt
    'More_Page_Tot_Vat_Perc
    'More_Page_Tot_Vat_Amt
    'More_Page_Tot_Dis2_Amt
    'More_Page_Tot_Weight
    'More_Page_Tot_Exchange_Dis_Amt
    '*******************************************************************************
    Dim More_Page_Tot_Item_Name As String
    Dim More_Page_Tot_Item_Selling As Double
    Dim More_Page_Tot_Item_Mrp As Double
    Dim More_Page_Tot_Qty As Double
    Dim More_Page_Tot_FreeQty As Double
    Dim More_Page_Tot_Basic_Amt As Double
    Dim More_Page_Tot_Net_Amt As Double
    Dim More_Page_Tot_Item_Dis_Perc As Double
    Dim More_Page_Tot_Dis_Amt As Double
    Dim More_Page_Tot_Vat_Perc As Double
    Dim More_Page_Tot_Vat_Amt As Double
    Dim More_Page_Tot_Dis2_Amt As Double
    Dim More_Page_Tot_Weight As Double
    Dim More_Page_Tot_Exchange_Dis_Amt As Double

    ''' <summary>
    ''' Table names are kept in fields, not literals, so any code that builds ticket queries from
    ''' them follows a change made here.
    ''' </summary>
    Dim Kot_Head_Name As String = "Tran_Ticket_Head"
    Dim Kot_Dtl_Name As String = "Tran_Ticket_Dtl"
    Dim Kot_Head_Note_Name As String = "Tran_Ticket_Head_Note"
    Dim Kot_Dtl_Note_Name As String = "Tran_Ticket_Dtl_Note"

    Dim MyDocView As New Bp_Document_Viewer
    Dim print_document As New Printing.PrintDocument
    Dim Dv_Item As DataView
    Dim Dv_Category As DataView
    Dim Dv_Batch, Dv_Batch_Dtl As DataView
    Dim Dv_State As DataView
    Dim Dv_Uom As DataView

    Dim Dv_Variant As DataView
    Dim Dv_Cust As DataView
    Dim Dv_Crate As DataView
    Dim Dv_Branch As DataView
    Dim Dv_Paym As DataView
    Dim Dv_Coupon_Denom As DataView
    Dim Dv_Paym_Card As DataView
    Dim Dv_Paym_Wallet As DataView
    Dim Dv_Head As DataView
    Dim Dv_Dtl As DataView
    Dim Dv_TaxSum As DataView

    Dim Dv_PrvDtl As DataView
    Dim Dv_PrvsoldDtl As DataView
    Dim Dv_AdjustTranDtl As DataView

    Dim Dv_Denom_Handover As DataView

    Dim Dv_Table_Mast As DataView
    Dim Dv_ItemKitchen_Mast As DataView
    Dim Dv_Tender As DataView
    Dim Dv_Sales As DataView
    Dim Dv_DelivBoy As DataView

    Dim Dv_Steward_Mast As DataView
    Dim Dv_Order_Type As DataView
    Dim Dv_SalesMan_Mast As DataView
    Dim Dv_Deliv As DataView
    Dim Dv_DelivDtl As DataView
    Dim Dv_Note, Dv_Dtl_Note, Dv_Ship_Adress, Dv_Screen As DataView
    Dim Dv_TranRefMast As DataView
    Dim Dv_DuePending As DataView
    Dim Dv_OutPending As DataView

    Dim Dv_Loyprg_Head As DataView
    Dim Dv_Loyprg_Dtl As DataView

    Dim Dv_SalesMan_Dtl As DataView
    Dim Dv_SalesMan_Head As DataView

    ''' <summary>
    ''' These two views are created empty with New, unlike the other Dv_ fields, which stay Nothing
    ''' until assigned; only these two can have members such as Count read before a loader has
    ''' filled them.
    ''' </summary>
    Dim Dv_CustOut_Pend As New DataView
    Dim Dv_CustDue_Pend As New DataView

    Dim Dv_BillOnCost As DataView
    Dim Dv_Payment As DataView
    Dim Dv_Expense As DataView
    Dim Dv_Income As DataView
    Dim Dv_Void As DataView
    Dim Dv_Job_Head As DataView
    Dim Dv_Outlet As DataView
    Dim Dv_Inter_Ltrs As DataView

    Dim Dv_Add_Ded As DataView
    Dim Dv_Stock_Days As DataView
    Dim Dv_Job_Detail As DataView
    Dim Dv_Job_Customer As DataView
    Dim Dv_Job_Spares As DataView
    Dim Dv_Job_Service As DataView
    Dim Dv_Job_Footer As DataView
    Dim Dv_Job_Serive_Type As DataView
    Dim Dv_Dist As DataView
    Dim Dv_Lr_dtl As DataView
    Dim Dv_Trnspt As DataView
    Dim Dv_Dn As DataView
    Dim Dv_Serial As DataView
    Dim Dv_Ean As DataView
    Dim Dv_EInvoice As DataView

    Dim Dv_Vehicle As DataView

    Dim Prop_DosMode_Print As Boolean
    Dim Prop_Print_Job_Id As Integer
    Dim Prop_Print_RefNo As String
    Dim Prop_Print_SplitNo As String
    '*************************************************************************************************************************
    Dim Prop_CompTitle, Prop_CompName, Prop_CompTagLine, Prop_CompAddr1, Prop_CompAddr, Prop_CompPlace, Prop_CompCity, Prop_CompPin As String
    Dim Prop_CompTin, Prop_CompFssai As String
    Dim Prop_CompPhone As String
    Dim Prop_CompEmail As String = ""
    Dim Prop_CompWeb As String
    '*************************************************************************************************************************
    Dim Prop_Duplicate As Boolean '// ****** DUPLICATE PRINTING IN BILL PRINT
    Dim Prop_Preview As Boolean = False '// ***** PREVIEW PRINTING IN BILL PRINT
    Dim Prop_Regional_Langauge As String = ""
    Dim Prop_Acknowledgement As Boolean = False '// ***** ACKNOWLEDGEMENT PRINTING IN BILL PRINT
    Dim Prop_Copies As Integer = 0 '// ***** Number Of Copies Printing IN BILL PRINT 
    Dim Prop_Acknowledgement_Copies As Integer = 0
    Dim Prop_DeliverySlip As Integer = 0 '// ***** DELIVERY SLIP DISPLAY OPTIONS IN TEMPLATE CONTROL 

    Dim Prop_Pending_Outstanding As Boolean = True
    Dim Prop_Pending_Due As Boolean = True
    Dim Prop_Print_A4Cut_Sheet As Boolean = False


    Dim Prop_Table_Name_Item As String = ""
    Dim Prop_Table_Name_Customer As String = ""
    Dim Prop_SessionPending_Outstanding As Boolean = False
    Dim Prop_SessionPending_Due As Boolean = False

    Dim Prop_TaxInvoice As Boolean = False

    Dim Prop_Collection_Management As Boolean = False

    Dim Prop_Print_Vat_Details As Boolean = False
    Dim Prop_Print_Barcode_Height As Integer = 0
    Dim Prop_Print_Barcode_DeliveryBills As Boolean = False
    Dim Prop_Show_All_Cash_Ledgers As Integer = 1
    Dim Prop_Print_Tax_Summary As Integer = 0
    Dim Prop_Print_A4_BasicAmt As Integer = 1
    Dim Prop_Print_A4_Duplicate As Integer = 1
    Dim Prop_Print_A4_SalesMan As Integer = 0
    Dim Prop_Print_A4_Loyalty As Integer = 0
    Dim Prop_Print_Card_Details_in_Settlement As Integer = 0
    Dim Prop_Print_Wallet_Details_in_Settlement As Integer = 0
    Dim Prop_Print_Void_Details_in_Settlement As Integer = 0
    Dim Prop_Print_Email_Status As Integer = 0

    Dim Prop_Print_Export As Boolean = False
    ''' <summary>
    ''' The string is converted to a Date at run time; "01/01/1900" gives the same day whether the
    ''' culture reads day or month first, so both dates start at 1 January 1900 until set.
    ''' </summary>
    Dim Prop_Print_FromDate As Date = "01/01/1900"
    Dim Prop_Print_ToDate As Date = "01/01/1900"
    Dim Prop_Print_Period_Title As String = ""

    Dim Prop_Print_Display_Object As Object = Nothing

    Dim Prop_Print_Multiple_Kitchen As Boolean = True
    Dim Prop_Print_Inter_GroupSummary As Boolean = True

    Dim Prop_Open_CashDraw As String = ""

    ''' <summary>
    ''' Public fields rather than properties: each instance creates its own grid, and callers reach
    ''' the grid and the schedule name both directly and through Print_Schedule_Name.
    ''' </summary>
    Public Prop_Schedule_Print_Dv As New Bp_Dgv
    Public Prop_Schedule_Name As String = ""
    Dim Prop_Collection_Management_Print_DueReceipt As Integer = 0
    Dim Prop_Skip_Pcs_Calculation As Integer = 0
    Dim Prop_Price_Lable_Dv As DataView

    Dim Prop_Print_Head_Title As String = ""
    Dim Prop_Print_Pdf_FileName As String = ""

    Dim Prop_UPI_QR_height As Integer = 200
    Dim Prop_Print_TakeAway_PrinterName As String = ""

    ''' <summary>
    ''' The printer control codes are kept as strings, built with Chr, so they can be joined
    ''' directly onto text being printed.
    ''' </summary>
    Dim PC_Condensed As String = Chr(15)
    Dim PC_DoubleSize As String = Chr(14)
    Dim PC_NormalSize As String = Chr(27) & "!" & Chr(1)
    Dim PC_Height As Long

    ''' <summary>
    ''' Unless noted, the properties below simply pass through to their Prop_ fields, so an unset
    ''' property reads the field's initial value; for example, Print_Show_All_Cash_Ledgers reads 1,
    ''' Print_Pending_Outstanding reads True and Print_Copies reads 0.
    ''' </summary>
    Public Property DosMode_Print() As Boolean
        Get
            Return Prop_DosMode_Print
        End Get

        Set(value As Boolean)
            Prop_DosMode_Print = value
        End Set
    End Property

    Public Property Print_Job_Id() As Integer
        Get
            Return Prop_Print_Job_Id
        End Get

        Set(value As Integer)
            Prop_Print_Job_Id = value
        End Set
    End Property

    Public Property Print_RefNo() As String
        Get
            Return Prop_Print_RefNo
        End Get

        Set(value As String)
            Prop_Print_RefNo = value
        End Set
    End Property

    Public Property Print_SplitNo() As String
        Get
            Return Prop_Print_SplitNo
        End Get

        Set(value As String)
            Prop_Print_SplitNo = value
        End Set
    End Property

    Public Property Print_Duplicate() As Boolean
        Get
            Return Prop_Duplicate
        End Get
        Set(value As Boolean)
            Prop_Duplicate = value
        End Set
    End Property

    Public Property Print_Preview() As Boolean
        Get
            Return Prop_Preview
        End Get
        Set(value As Boolean)
            Prop_Preview = value
        End Set
    End Property

    Public Property Print_Regional_Langauge() As String
        Get
            Return Prop_Regional_Langauge
        End Get
        Set(value As String)
            Prop_Regional_Langauge = value
        End Set
    End Property

    Public Property Print_Table_Name_Item() As String
        Get
            Return Prop_Table_Name_Item
        End Get
        Set(value As String)
            Prop_Table_Name_Item = value
        End Set
    End Property

    Public Property Print_Table_Name_Customer() As String
        Get
            Return Prop_Table_Name_Customer
        End Get
        Set(value As String)
            Prop_Table_Name_Customer = value
        End Set
    End Property

    Public Property Print_Copies() As Integer
        Get
            Return Prop_Copies
        End Get
        Set(value As Integer)
            Prop_Copies = value
        End Set
    End Property

    Public Property Print_Acknowledgement() As Boolean
        Get
            Return Prop_Acknowledgement
        End Get
        Set(value As Boolean)
            Prop_Acknowledgement = value
        End Set
    End Property

    Public Property Print_Acknowledgement_Copies() As Integer
        Get
            Return Prop_Acknowledgement_Copies
        End Get
        Set(value As Integer)
            Prop_Acknowledgement_Copies = value
        End Set
    End Property

    Public Property Print_DeliverySlip() As Integer
        Get
            Return Prop_DeliverySlip
        End Get
        Set(value As Integer)
            Prop_DeliverySlip = value
        End Set
    End Property

    Public Property Print_Pending_Outstanding() As Boolean
        Get
            Return Prop_Pending_Outstanding
        End Get
        Set(value As Boolean)
            Prop_Pending_Outstanding = value
        End Set
    End Property

    Public Property Print_Pending_Due() As Boolean
        Get
            Return Prop_Pending_Due
        End Get
        Set(value As Boolean)
            Prop_Pending_Due = value
        End Set
    End Property

    Public Property Print_A4Cut_Sheet() As Boolean
        Get
            Return Prop_Print_A4Cut_Sheet
        End Get
        Set(value As Boolean)
            Prop_Print_A4Cut_Sheet = value
        End Set
    End Property

    Public Property Print_Vat_Details() As Boolean
        Get
            Return Prop_Print_Vat_Details
        End Get
        Set(value As Boolean)
            Prop_Print_Vat_Details = value
        End Set
    End Property

    Public Property Print_Barcode_Height() As Integer
        Get
            Return Prop_Print_Barcode_Height
        End Get
        Set(value As Integer)
            Prop_Print_Barcode_Height = value
        End Set
    End Property

    Public Property Print_Barcode_DeliveryBills() As Boolean
        Get
            Return Prop_Print_Barcode_DeliveryBills
        End Get
        Set(value As Boolean)
            Prop_Print_Barcode_DeliveryBills = value
        End Set
    End Property

    Public Property Print_Show_All_Cash_Ledgers() As Integer
        Get
            Return Prop_Show_All_Cash_Ledgers
        End Get
        Set(value As Integer)
            Prop_Show_All_Cash_Ledgers = value
        End Set
    End Property

    Public Property Print_SessionPending_Outstanding() As Boolean
        Get
            Return Prop_SessionPending_Outstanding
        End Get
        Set(value As Boolean)
            Prop_SessionPending_Outstanding = value
        End Set
    End Property

    Public Property Print_SessionPending_Due() As Boolean
        Get
            Return Prop_SessionPending_Due
        End Get
        Set(value As Boolean)
            Prop_SessionPending_Due = value
        End Set
    End Property

    Public Property Print_TaxInvoice() As Boolean
        Get
            Return Prop_TaxInvoice
        End Get
        Set(value As Boolean)
            Prop_TaxInvoice = value
        End Set
    End Property

    Public Property Collection_Management() As Boolean
        Get
            Return Prop_Collection_Management
        End Get
        Set(value As Boolean)
            Prop_Collection_Management = value
        End Set
    End Property

    Public Property Print_Tax_Summary() As Integer
        Get
            Return Prop_Print_Tax_Summary
        End Get
        Set(value As Integer)
            Prop_Print_Tax_Summary = value
            ' Only -99 is stored as given; any other value becomes 1. Setting 0, 2 or -5 all read
            ' back as 1, so the initial 0 survives only while the property has never been set.
            If Prop_Print_Tax_Summary <> -99 Then
                Prop_Print_Tax_Summary = 1
            End If

        End Set
    End Property

    Public Property Print_A4_BasicAmt() As Integer
        Get
            Return Prop_Print_A4_BasicAmt
        End Get
        Set(value As Integer)
            Prop_Print_A4_BasicAmt = value
        End Set
    End Property


    Public Property Print_A4_Duplicate() As Integer
        Get
            Return Prop_Print_A4_Duplicate
        End Get
        Set(value As Integer)
            Prop_Print_A4_Duplicate = value
        End Set
    End Property

    Public Property Print_A4_SalesMan() As Integer
        Get
            Return Prop_Print_A4_SalesMan
        End Get

        Set(value As Integer)
            Prop_Print_A4_SalesMan = value
        End Set
    End Property

    Public Property Print_A4_Loyalty() As Integer
        Get
            Return Prop_Print_A4_Loyalty
        End Get

        Set(value As Integer)
            Prop_Print_A4_Loyalty = value
        End Set
    End Property

    Public Property Print_Card_Details_in_Settlement() As Integer
        Get
            Return Prop_Print_Card_Details_in_Settlement
        End Get

        Set(value As Integer)
            Prop_Print_Card_Details_in_Settlement = value
        End Set
    End Property


    Public Property Print_Wallet_Details_in_Settlement() As Integer
        Get
            Return Prop_Print_Wallet_Details_in_Settlement
        End Get

        Set(value As Integer)
            Prop_Print_Wallet_Details_in_Settlement = value
        End Set
    End Property


    ''' <summary>
    ''' The property name drops the "_in_Settlement" part, but it reads and writes
    ''' Prop_Print_Void_Details_in_Settlement.
    ''' </summary>
    Public Property Print_Void_Details() As Integer
        Get
            Return Prop_Print_Void_Details_in_Settlement
        End Get

        Set(value As Integer)
            Prop_Print_Void_Details_in_Settlement = value
        End Set
    End Property


    Public Property Print_Email_Status() As Integer
        Get
            Return Prop_Print_Email_Status
        End Get

        Set(value As Integer)
            Prop_Print_Email_Status = value
            ' Only a positive status sets Prop_Print_Export. A value of 0 or less leaves Export as
            ' it was, so setting 2 and then 0 leaves Export True while the status reads 0.
            If Prop_Print_Email_Status > 0 Then
                Prop_Print_Export = True
            End If
        End Set
    End Property

    Public Property Print_Pdf_FileName() As String
        Get
            Return Prop_Print_Pdf_FileName
        End Get

        Set(value As String)
            Prop_Print_Pdf_FileName = value
            ' Any non-blank name turns export on; assigning a blank name later stores the blank
            ' name but does not switch export off.
            If value <> "" Then
                Prop_Print_Export = True
            End If

        End Set
    End Property


    Public Property Print_FromDate() As Date
        Get
            Return Prop_Print_FromDate
        End Get

        Set(value As Date)
            Prop_Print_FromDate = value
        End Set
    End Property

    Public Property Print_ToDate() As Date
        Get
            Return Prop_Print_ToDate
        End Get

        Set(value As Date)
            Prop_Print_ToDate = value
        End Set
    End Property


    Public Property Print_Period_Title() As String
        Get
            Return Prop_Print_Period_Title
        End Get

        Set(value As String)
            Prop_Print_Period_Title = value
        End Set
    End Property

    Public Property Print_Head_Title() As String
        Get
            Return Prop_Print_Head_Title
        End Get

        Set(value As String)
            Prop_Print_Head_Title = value
        End Set
    End Property

    Public Property Print_Multiple_Kitchen() As Boolean
        Get
            Return Prop_Print_Multiple_Kitchen
        End Get

        Set(value As Boolean)
            Prop_Print_Multiple_Kitchen = value
        End Set
    End Property


    Public Property Print_Inter_GroupSummary() As Boolean
        Get
            Return Prop_Print_Inter_GroupSummary
        End Get

        Set(value As Boolean)
            Prop_Print_Inter_GroupSummary = value
        End Set
    End Property

    Public Property Print_CompTitle() As String
        Get
            Return Prop_CompTitle
        End Get
        Set(value As String)
            Prop_CompTitle = value
        End Set
    End Property

    Public Property Print_CompName() As String
        Get
            Return Prop_CompName
        End Get
        Set(value As String)
            Prop_CompName = value
        End Set
    End Property

    Public Property Print_CompTagLine() As String
        Get
            Return Prop_CompTagLine
        End Get
        Set(value As String)
            Prop_CompTagLine = value
        End Set
    End Property

    Public Property Print_CompAddr1() As String
        Get
            Return Prop_CompAddr1
        End Get
        Set(value As String)
            Prop_CompAddr1 = value
        End Set
    End Property

    Public Property Print_CompAddr() As String
        Get
            Return Prop_CompAddr
        End Get
        Set(value As String)
            Prop_CompAddr = value
        End Set
    End Property

    Public Property Print_CompPlace() As String
        Get
            Return Prop_CompPlace
        End Get
        Set(value As String)
            Prop_CompPlace = value
        End Set
    End Property

    Public Property Print_CompCity() As String
        Get
            Return Prop_CompCity
        End Get
        Set(value As String)
            Prop_CompCity = value
        End Set
    End Property

    Public Property Print_CompPin() As String
        Get
            Return Prop_CompPin
        End Get
        Set(value As String)
            Prop_CompPin = value
        End Set
    End Property

    Public Property Print_CompTin() As String
        Get
            Return Prop_CompTin
        End Get
        Set(value As String)
            Prop_CompTin = value
        End Set
    End Property

    Public Property Print_CompFssai() As String
        Get
            Return Prop_CompFssai
        End Get
        Set(value As String)
            Prop_CompFssai = value
        End Set
    End Property

    Public Property Print_CompPhone() As String
        Get
            Return Prop_CompPhone
        End Get
        Set(value As String)
            Prop_CompPhone = value
        End Set
    End Property

    Public Property Print_CompEmail() As String
        Get
            Return Prop_CompEmail
        End Get
        Set(value As String)
            Prop_CompEmail = value
        End Set
    End Property

    Public Property Print_CompWeb() As String
        Get
            Return Prop_CompWeb
        End Get
        Set(value As String)
            Prop_CompWeb = value
        End Set
    End Property

    Public Property Print_Schedule_Name() As String
        Get
            Return Prop_Schedule_Name
        End Get

        Set(value As String)
            Prop_Schedule_Name = value
        End Set
    End Property

    Public Property Print_Collection_Management_Print_DueReceipt() As Integer
        Get
            Return Prop_Collection_Management_Print_DueReceipt
        End Get

        Set(value As Integer)
            Prop_Collection_Management_Print_DueReceipt = value
        End Set
    End Property

    Public Property Print_Skip_Pcs_Calculation() As Integer
        Get
            Return Prop_Skip_Pcs_Calculation
        End Get

        Set(value As Integer)
            Prop_Skip_Pcs_Calculation = value
        End Set
    End Property

    Public Property Print_Price_Lable_Dv() As DataView
        Get
            Return Prop_Price_Lable_Dv
        End Get

        Set(value As DataView)
            Prop_Price_Lable_Dv = value
        End Set
    End Property

    Public Property Print_TakeAway_PrinterName() As String
        Get
            Return Prop_Print_TakeAway_PrinterName
        End Get

        Set(value As String)
            Prop_Print_TakeAway_PrinterName = value
        End Set
    End Property

    ''' <summary>
    ''' Refills MastTender_Print from Mast_Tender on every call. The view is sorted on Tid_Pk, so
    ''' callers can find a tender by its key with Find or FindRows.
    ''' </summary>
    Private Function Get_Tender_Master_Print_Dv() As DataView
        SqlQuery = "Select * from Mast_Tender "
        Con.Remove_DataTable("MastTender_Print")
        Con.Fill_DataSet(SqlQuery, "MastTender_Print")
        ' In offline mode the query above still runs, but the view is built over the Mast_Tender
        ' table of Con_DataSet, not the copy just filled.
        If ChkOffline() = True Then
            Get_Tender_Master_Print_Dv = New DataView(Con_DataSet.Tables("Mast_Tender"), "", "Tid_Pk", DataViewRowState.CurrentRows)
        Else
            Get_Tender_Master_Print_Dv = New DataView(Con_DataSet.Tables("MastTender_Print"), "", "Tid_Pk", DataViewRowState.CurrentRows)
        End If

    End Function


    ''' <summary>
    ''' Only State_Code and State_Name are fetched, so the online view carries just those two
    ''' columns, sorted by State_Code for lookups.
    ''' </summary>
    Private Function Get_State_Master_Print_Dv() As DataView
        SqlQuery = "Select State_Code, State_Name from Mast_State"
        Con.Remove_DataTable("MastState_Print")
        Con.Fill_DataSet(SqlQuery, "MastState_Print")
        If ChkOffline() = True Then
            Get_State_Master_Print_Dv = New DataView(Con_DataSet.Tables("Mast_State"), "", "State_Code", DataViewRowState.CurrentRows)
        Else
            Get_State_Master_Print_Dv = New DataView(Con_DataSet.Tables("MastState_Print"), "", "State_Code", DataViewRowState.CurrentRows)
        End If

    End Function

    ''' <summary>
    ''' Unlike most loaders here, this one does not check ChkOffline and always returns the freshly
    ''' filled copy of View_ItemKitchen, sorted by Item_Code.
    ''' </summary>
    Private Function Get_ItemKitchen_Master_Print_Dv() As DataView
        SqlQuery = "Select * from View_ItemKitchen"
        Con.Remove_DataTable("MastItemKitchen_Print")
        Con.Fill_DataSet(SqlQuery, "MastItemKitchen_Print")
        Get_ItemKitchen_Master_Print_Dv = New DataView(Con.Con_DataSet.Tables("MastItemKitchen_Print"), "", "Item_Code", DataViewRowState.CurrentRows)
    End Function

    ''' <summary>
    ''' Sorted on Table_No so a table row can be found by its number, from the Mast_Table copy when
    ''' offline or from the refilled MastTable_Print otherwise.
    ''' </summary>
    Private Function Get_Table_Master_Print_Dv() As DataView
        SqlQuery = "Select * from Mast_Table"
        Con.Remove_DataTable("MastTable_Print")
        Con.Fill_DataSet(SqlQuery, "MastTable_Print")
        If ChkOffline() = True Then
            Get_Table_Master_Print_Dv = New DataView(Con.Con_DataSet.Tables("Mast_Table"), "", "Table_No", DataViewRowState.CurrentRows)
        Else
            Get_Table_Master_Print_Dv = New DataView(Con.Con_DataSet.Tables("MastTable_Print"), "", "Table_No", DataViewRowState.CurrentRows)
        End If

    End Function

    ''' <summary>
    ''' There is no offline branch, so this always reads the MastScreen_Print copy, sorted on
    ''' Screen_Code.
    ''' </summary>
    Private Function Get_Screen_Master_Print_Dv() As DataView
        SqlQuery = "Select * from Mast_Screen "
        Con.Remove_DataTable("MastScreen_Print")
        Con.Fill_DataSet(SqlQuery, "MastScreen_Print")
        Get_Screen_Master_Print_Dv = New DataView(Con_DataSet.Tables("MastScreen_Print"), "", "Screen_Code", DataViewRowState.CurrentRows)
    End Function

    ''' <summary>
    ''' The view is sorted on Tran_Ref_Tran_Id, so callers look up reference rows by transaction id;
    ''' there is no offline branch here either.
    ''' </summary>
    Private Function Get_TranRef_Master_Print_Dv() As DataView
        SqlQuery = "Select * from Tran_Ref_Master "
        Con.Remove_DataTable("MastTranRef_Print")
        Con.Fill_DataSet(SqlQuery, "MastTranRef_Print")
        Get_TranRef_Master_Print_Dv = New DataView(Con_DataSet.Tables("MastTranRef_Print"), "", "Tran_Ref_Tran_Id", DataViewRowState.CurrentRows)
    End Function

    ''' <summary>
    ''' When a caller has set Print_Table_Name_Item, no query runs and the view is built over that
    ''' table of Con_DataSet; the table must have an item_code column, because a DataView sort on a
    ''' column that does not exist throws when the view is built.
    ''' </summary>
    Private Function Get_Item_Master_Print_Dv() As DataView
        If Prop_Table_Name_Item = String.Empty Then
            ' Item lookups through this view can read only the columns listed here; a
            ' caller-supplied item table can carry more.
            SqlQuery = "select item_code, item_Id, item_name, item_Short_name, item_lngshort_name, item_decimal, item_is_remind, item_remind_qty, Item_Meter_Conf, Item_Gst_HSN, Item_Uom, Item_Weight,Item_Warranty_Month from mast_item"

            Con.Remove_DataTable("MastItem_Print")
            Con.Fill_DataSet(SqlQuery, "MastItem_Print")

            Get_Item_Master_Print_Dv = New DataView(Con_DataSet.Tables("MastItem_Print"), "", "item_code", DataViewRowState.CurrentRows)
        Else
            Get_Item_Master_Print_Dv = New DataView(Con_DataSet.Tables(Prop_Table_Name_Item), "", "item_code", DataViewRowState.CurrentRows)
        End If

    End Function

    ''' <summary>
    ''' Only Uom_Code and Uom_Id are fetched; the view is sorted on Uom_Code, from Mast_Uom when
    ''' offline and from the fresh copy otherwise.
    ''' </summary>
    Private Function Get_Uom_Master_Print_Dv() As DataView
        SqlQuery = "Select Uom_Code, Uom_Id from Mast_Uom"
        Con.Remove_DataTable("MastUom_Print")
        Con.Fill_DataSet(SqlQuery, "MastUom_Print")
        If ChkOffline() = True Then
            Get_Uom_Master_Print_Dv = New DataView(Con_DataSet.Tables("Mast_Uom"), "", "Uom_Code", DataViewRowState.CurrentRows)
        Else
            Get_Uom_Master_Print_Dv = New DataView(Con_DataSet.Tables("MastUom_Print"), "", "Uom_Code", DataViewRowState.CurrentRows)
        End If
    End Function

    ''' <summary>
    ''' The result is sorted on Item_Code, so callers map an item to its category row through Find
    ''' on the item code.
    ''' </summary>
    Private Function Get_Item_Category_Master_Print_Dv() As DataView
        SqlQuery = " Select * from View_Item_Category_List"

        Con.Remove_DataTable("MastItemCategory_Print")
        Con.Fill_DataSet(SqlQuery, "MastItemCategory_Print")
        Get_Item_Category_Master_Print_Dv = New DataView(Con_DataSet.Tables("MastItemCategory_Print"), "", "Item_Code", DataViewRowState.CurrentRows)
    End Function

    ''' <summary>
    ''' Returns only the crates linked to one delivery bill. CStr(Val(Code)) turns the Long into
    ''' plain digits, so Code 125 adds " where Crate_Deliv_Bill_no = 125" to the query.
    ''' </summary>
    Private Function Get_Crate_Master_Print_Dv(ByVal Code As Long) As DataView
        SqlQuery = "Select Crate_Code, Crate_Id, Crate_Name, Crate_Deliv_Bill_no, Crate_Status from Mast_Crate"
        SqlQuery = SqlQuery + " where Crate_Deliv_Bill_no = " + CStr(Val(Code))
        Con.Remove_DataTable("MastCrate_Print")
        Con.Fill_DataSet(SqlQuery, "MastCrate_Print")
        If ChkOffline() = True Then
            ' The offline table is not filtered by any query, so the same bill condition is
            ' applied here as a RowFilter; for Code 125 the filter is "Crate_Deliv_Bill_no = 125".
            ' No sort is set in either branch, so rows come out in table order.
            Get_Crate_Master_Print_Dv = New DataView(Con_DataSet.Tables("Mast_Crate"), "Crate_Deliv_Bill_no = " + CStr(Val(Code)), "", DataViewRowState.CurrentRows)
        Else
            Get_Crate_Master_Print_Dv = New DataView(Con_DataSet.Tables("MastCrate_Print"), "", "", DataViewRowState.CurrentRows)
        End If
    End Function

    Private Function Get_Crate_Qty_Print_Dv(ByVal Cust_Code As Long, ByVal Code As Long) As DataView
        SqlQuery = "Sp_Out_Crate_Ledger"
        Con.Remove_DataTable("MastCrateQty_Print")
        Con.Fill_DataSet_Sp(SqlQuery, "MastCrateQty_Print", "@Cust_Code,@Bill_No", "int,int", CStr(Val(Cust_Code)) + "," + CStr(Val(Code)))
        Get_Crate_Qty_Print_Dv = New DataView(Con_DataSet.Tables("MastCrateQty_Print"), "", "", DataViewRowState.CurrentRows)
    End Function

    ''' <summary>
    ''' Loads every EAN code row and sorts it by Item_code. When an item has more than one row,
    ''' FindRows returns all of them, while Find returns the index of only one.
    ''' </summary>
    Private Function Get_Item_Eancode() As DataView
        Sql = " Select Item_code,Item_Eancode From Mast_Item_Eancode"
        Con.Remove_DataTable("MasterEancode_List")
        Con.Fill_DataSet(Sql, "MasterEancode_List")
        Get_Item_Eancode = New DataView(Con_DataSet.Tables("MasterEancode_List"), "", "Item_code", DataViewRowState.CurrentRows)
    End Function

    ''' <summary>
    ''' The number of texts that are not blank: the sub-lines (variant, note, serial, batch) an
    ''' item prints below its name, which the page-break tests count.
    ''' </summary>
    Private Function Count_Filled(ByVal ParamArray Texts() As String) As Integer
        ' Only exact empty strings are left out: VB string equality treats Nothing as "", so
        ' Nothing is not counted, but " " is. For ("Red", "", Nothing, "B12") the result is 2.
        Return Texts.Count(Function(Text) Text <> "")
    End Function

End Class
