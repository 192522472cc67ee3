Partial Public Class FrmOutAdjust

#Region "Declarations"
    ''' <summary>The writers of the documents this screen saves.</summary>
    Private Cust_Out_Tran As New Cls_Out_Customer, Due_Out_Tran As New Cls_Due_Customer, Dist_Out_Tran As New Cls_Out_Distributor
    Private Agent_Out_Tran As New Cls_Out_Agent, Voucher_Tran As New Cls_Tran_Voucher, AccVoucher_Tran As New Cls_Tran_AccVoucher
    Private AccPosting As New Cls_Accounts
    ''' <summary>The till session the receipt is paid into, and how the current receipt is settled.</summary>
    Private Session_Id As String = "", is_DueBill As Boolean, is_On_Account As Boolean
    ''' <summary>Settings read when the screen opens (Mast_Config); SMS / WhatsApp notices on or off.</summary>
    Private Cfg_Sms_Receipt, Cfg_WhatsApp_Receipt, Cfg_Sms_Payment, Cfg_WhatsApp_Payment As Boolean
    Private Cfg_Print_confirmation, Cfg_Collection_Management_Print_DueReceipt, Cfg_Allow_Multiple_Customers, Cfg_Allow_Refresh_Pending_Bills As Integer
    Private Cfg_Allow_Discount, Cfg_Payment_Confirmation, Cfg_Show_Return_First, Cfg_Scan_BillNo, Cfg_Bill_status As Integer
    ''' <summary>Progress of a long voucher load, and the refresh of pending bills every few seconds.</summary>
    Private Pgbar As New ProgressBar
    Private WithEvents Timer_Refresh As New Timer
#End Region

#Region "Grid columns"
    ''' <summary>Voucher grid: Sno, Dr/Cr, ledger code, name, balance, debit, credit.</summary>
    Private FlexVou_LedgerBalance As String
    Private Const FlexVou_Cols As Integer = 7
    ''' <summary>Bank list: bank, amount, Sno.</summary>
    Private Const Flex_Bank_Name As Integer = 0, Flex_Bank_Sno As Integer = 2, Flex_Bank_Cols As Integer = 3

    Public Sub New()
        Name_Flex_Columns(Me)
        InitializeComponent()
    End Sub
#End Region

End Class
