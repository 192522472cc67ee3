''' <summary>
''' Holds the shared state of a payment entry as public module fields, so any form or routine can
''' read and write the same values without passing them as arguments. The TenderType enum numbers
''' the kinds of tender from 1 to 16. The FlexTender constants give fixed positions 1 to 35 for
''' tender columns, and the FlexSerial constants give positions 0 to 6 for serial columns. Nothing
''' here resets the fields, so whatever value the last assignment left stays visible to the next
''' reader for the life of the application.
''' </summary>
Module ModTender_Variables
    ''' <summary>
    ''' A module Boolean starts as False, so both flags read False until some code sets them.
    ''' </summary>
    Public Disable_CrCard_Integration As Boolean
    Public Disable_UPI_Integration As Boolean
    ''' <summary>
    ''' There is one Double per kind of tender, loosely matching the TenderType members. Each starts
    ''' at 0 and, being module-level, keeps its value across calls until it is reassigned.
    ''' </summary>
    Public PaymTypeCash As Double
    Public PaymTypeCheque As Double
    Public PaymTypeCoupon As Double
    Public PaymTypeCard As Double
    Public PaymTypeCredit As Double
    Public PaymTypeCompliment As Double
    Public PaymTypeGiftVoucher As Double
    Public PaymTypePrepaid As Double
    Public PaymTypeOnline As Double
    Public PaymTypeeftPOS As Double
    Public PaymTypeDue As Double
    Public PaymTypeCurrecny As Double
    Public PaymTypeRTGS As Double
    Public PaymTypeNEFT As Double
    Public PaymTypeCreditNote As Double
    Public PaymTypeWallet As Double
    Public PaymTypeSuspense As Double
    Public PaymTypeCouponSrv As Double
    Public PaymTypeCouponSrvAmt As Double
    ''' <summary>
    ''' String fields like these start as Nothing, not as an empty string, so calling an instance
    ''' method such as Trim on them before assignment throws a NullReferenceException.
    ''' </summary>
    Public PaymTypeCounponCode As String
    Public PaymTypeCounponDenom As String
    Public PaymTypeCardSrv As Double
    Public PaymTypeCardSrvAmt As Double
    Public PaymTypeeftPOSSrv As Double
    Public PaymTypeeftPOSSrvAmt As Double
    Public PaymTypeGiftvoucherCode As String
    Public PaymTypeGiftvoucher_Redeemed_Details As String
    Public PaymTenderAmt As Double
    Public PaymTenderBal As Double
    Public PaymTenderCurrecny As Double
    Public PaymTenderLoyaltyExclude As Double
    Public Paym_Type_Name As String
    Public Paym_POPup_CashDraw As Boolean
    Public paym_cheque_name As String
    Public paym_cheque_code As Long
    Public paym_cheque_number As String
    Public paym_cheque_date As String
    Public paym_coup_name As String
    Public paym_coup_code As Long
    Public paym_card_name As String
    Public paym_card_code As Long
    Public paym_card_type As Integer
    Public paym_card_holdname As String
    Public paym_card_number As String
    Public paym_card_expdt As String
    Public paym_card_AuthCode As String
    Public paym_card_SlipNo As String
    Public paym_eftPOS_number As String
    Public paym_eftPOS_expdt As String
    Public paym_eftPOS_name As String
    Public paym_eftPOS_AuthCode As String
    Public paym_eftPOS_SlipNo As String
    Public paym_eftPOS_holdname As String
    Public paym_wallet_mobileno As String
    Public paym_wallet_code As Long
    Public Paym_Result As String
    ''' <summary>
    ''' The array is declared without bounds, so it is Nothing until assigned, and reading its
    ''' Length or any element before then throws a NullReferenceException.
    ''' </summary>
    Public Split_Paym_Result() As String
    Public PaymTotalAmt As Double 'Receivable Bill Amount
    Public PaymAdvanceAmt As Double
    Public PaymCreditAllowed As Boolean
    Public PaymCreditCustCode As Long
    Public PaymCreditLimit As Double
    Public PaymCreditBalance As Double
    Public PaymAutoCreditLimitMonths As Integer
    Public PaymAutoCreditLimitEnable As Integer
    Public PaymCreditCardDontAllowed As Boolean
    Public PaymShowCheque As Boolean
    ''' <summary>
    ''' Tender_Balance is a separate field from PaymTenderBal, and writing one does not change the
    ''' other.
    ''' </summary>
    Public Tender_Balance As Double
    Public PaymIsCreditUnlimit As Integer
    Public PaymSaleReturn As Boolean
    Public Paym_online_AuthCode As String
    Public PaymDueAllowed As Boolean


    ''' <summary>
    ''' Members run from 1 to 16, so an unassigned TenderType variable holds 0, which matches no
    ''' member.
    ''' </summary>
    Public Enum TenderType
        Cash = 1
        Cheque = 2
        CreditSale = 3
        CreditCard = 4
        Coupon = 5
        DueBill = 6
        Voucher = 7
        OnlinePayment = 8
        EFPTPOS = 9
        MultiCurrency = 10
        RTGS = 11
        NEFT = 12
        CreditNote = 13
        Wallet = 14
        Advance = 15
        Suspense = 16
    End Enum

    ''' <summary>
    ''' These are tender column positions numbered 1 to 35. Being Const, each is inlined at every
    ''' use, so renumbering one moves that column everywhere it is referenced.
    ''' </summary>
    Public Const FlexTender_Amount = 1
    Public Const FlexTender_Type = 2
    Public Const FlexTender_AcctLedger = 3
    Public Const FlexTender_PopCashDraw = 4
    Public Const FlexTender_MaxAmount = 5
    Public Const FlexTender_ServiceChrg = 6
    Public Const FlexTender_PrevExcess = 7
    Public Const FlexTender_DenReq = 8
    Public Const FlexTender_DetMust = 9
    Public Const FlexTender_RefCode = 10
    Public Const FlexTender_RefName = 11
    Public Const FlexTender_RefDt = 12
    Public Const FlexTender_RefNo = 13
    Public Const FlexTender_RefAmt = 14
    Public Const FlexTender_RefSerPer = 15
    Public Const FlexTender_RefSerAmt = 16
    Public Const FlexTender_RefBasicAmt = 17
    Public Const FlexTender_RefDen = 18
    Public Const FlexTender_Code = 19
    Public Const FlexTender_SurcEdit = 20
    Public Const FlexTender_SelectAcctLed = 21
    Public Const FlexTender_AcctLedgerName = 22
    Public Const FlexTender_RefAutNo = 23
    Public Const FlexTender_RefSlipNo = 24
    Public Const FlexTender_RefCustName = 25
    Public Const FlexTender_CcBankNameHide = 26
    Public Const FlexTender_CcCustomerNameHide = 27
    Public Const FlexTender_CcExpDate = 28
    Public Const FlexTender_CcAuthNo = 29
    Public Const FlexTender_CcSlipNo = 30
    Public Const FlexTender_CoupBank_name = 31
    Public Const FlexTender_CoupDenom_Valid = 32
    Public Const FlexTender_Excess_Recd = 33
    Public Const FlexTender_PostDated_Days = 34
    Public Const FlexTender_Loyalty_Exclude = 35
    ''' <summary>
    ''' gridcol is 36, one more than the highest FlexTender position (35), so it counts positions 0
    ''' through 35.
    ''' </summary>
    Public Const gridcol = 36

    ''' <summary>
    ''' Serial positions start at 0, unlike the FlexTender positions, which start at 1.
    ''' </summary>
    Public Const FlexSerial_SerailNo As Integer = 0
    Public Const FlexSerial_Value As Integer = 1
    Public Const FlexSerial_Code As Integer = 2
    Public Const FlexSerial_MastCode As Integer = 3
    Public Const FlexSerial_HeadCode As Integer = 4
    Public Const FlexSerial_From As Integer = 5
    Public Const FlexSerial_To As Integer = 6

    ''' <summary>
    ''' This equals the number of FlexSerial positions, 0 to 6. Adding a position means raising this
    ''' value so it stays one past the last.
    ''' </summary>
    Public Const FlexSerialCol As Integer = 7
End Module
