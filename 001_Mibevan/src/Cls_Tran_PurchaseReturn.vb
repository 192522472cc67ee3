' Saves a purchase return to the database: callers fill a header and one detail line through plain
' properties, and two methods each build one INSERT statement from them.
' Insert_Purchase_Return_Header writes one Tran_PurcRet_Head row, and
' Insert_Purchase_Return_Detail writes one Tran_PurcRet_Dtl row from whatever detail values are
' set at the moment of the call, so a return with several lines needs the detail properties reset
' and the method called once per line. Each insert method first takes the column list from its
' private GetSql_ partner and then appends values in exactly that column order. Both run the text
' through the caller's ZendeNo.ClsConnection and report failure as a returned message rather than
' an exception.
Imports System.Data.SqlClient
Public Class Cls_Tran_PurchaseReturn

    ''' <summary>
    ''' Header fields are read only by Insert_Purchase_Return_Header; nothing in the class computes
    ''' or checks them, so every amount is written exactly as the caller set it.
    ''' </summary>
    Dim Prop_Head_No As Long
    Dim Prop_Head_RefNo As Long
    Dim Prop_Head_BookType As Integer
    Dim Prop_Head_Date As Date
    Dim Prop_Head_Dist_Code As Integer  'Ledger_Id as Distributor_Id
    Dim Prop_Head_Net_Amt As Double
    Dim Prop_Head_Basic_Amt As Double
    Dim Prop_Head_Item_Disc_Amt As Double
    Dim Prop_Head_Item_Disc2_Amt As Double
    Dim Prop_Head_Vat_Amt As Double
    Dim Prop_Head_Cash_Disc1_Perc As Double
    Dim Prop_Head_Cash_Disc1_Amt As Double
    Dim Prop_Head_Cash_Disc2_Perc As Double
    Dim Prop_Head_Cash_Disc2_Amt As Double
    Dim Prop_Head_Freight_Amt As Double
    Dim Prop_Head_Cess_Perc As Double
    Dim Prop_Head_Cess_Amt As Double
    Dim Prop_Head_AddlCess_Perc As Double
    Dim Prop_Head_AddlCess_Amt As Double
    Dim Prop_Head_Manual_Disc1_Amt As Double
    Dim Prop_Head_Manual_Disc2_Amt As Double
    Dim Prop_Head_Manual_Disc3_Amt As Double
    Dim Prop_Head_Manual_Add1_Amt As Double
    Dim Prop_Head_Manual_Add2_Amt As Double
    Dim Prop_Head_Manual_Add3_Amt As Double
    Dim Prop_Head_Round_Off_Amt As Double
    ''' <summary>
    ''' Tcs fields start at zero, so a header saved without setting them writes 0 for both
    ''' PurRet_Tcs_Perc and PurRet_Tcs_Amt.
    ''' </summary>
    Dim Prop_Head_Tcs_Amt As Double = 0
    Dim Prop_Head_Tcs_Perc As Double = 0
    Dim Prop_Head_PurchaseReturn_Type As Integer
    ''' <summary>
    ''' Remarks starts as an empty string, so an unset remark is written as the empty literal ''.
    ''' </summary>
    Dim Prop_Head_Remarks As String = ""
    ''' <summary>
    ''' Company and location default to 1 and are written as numbers even when the caller never sets
    ''' them.
    ''' </summary>
    Dim Prop_Head_Comp_Code As Integer = 1
    Dim Prop_Head_Loca_Code As Integer = 1
    Dim Prop_Head_User_ID As String
    Dim Prop_Head_Ctr_Code As String
    ''' <summary>
    ''' Cr_Date is a Date value type, so if it is never set it holds Date.MinValue (1 January 0001),
    ''' and that is what is passed to Sql_Date_Text.
    ''' </summary>
    Dim Prop_Head_Cr_Date As Date
    Dim Prop_Head_Cr_No As String
    ''' <summary>
    ''' Scratch strings shared by both insert methods; each call overwrites them, so after a call
    ''' Sql_FullQuery holds the last statement built.
    ''' </summary>
    Dim Sql_InsertQuery As String
    Dim Sql_ValueQuery As String
    Dim Sql_FullQuery As String

    ''' <summary>
    ''' Detail fields describe a single return line; they are not cleared after an insert, so a
    ''' value left from the previous line is written again unless the caller overwrites it.
    ''' </summary>
    Dim Prop_Dtl_Tran_SumId As Integer
    Dim Prop_Dtl_No As Integer
    Dim Prop_Dtl_Sno As Integer
    Dim Prop_Dtl_Item_Code As Integer
    Dim Prop_Dtl_Qty As Double
    Dim Prop_Dtl_Cost As Double
    Dim Prop_Dtl_Selling As Double
    Dim Prop_Dtl_Mrp As Double
    Dim Prop_Dtl_ROI As Double
    Dim Prop_Dtl_Taxable_Cost As Double
    Dim Prop_Dtl_Formula_Id As Integer
    Dim Prop_Dtl_BasicAmt As Double
    Dim Prop_Dtl_Item_Disc_Perc As Double
    Dim Prop_Dtl_Item_Disc_Amt As Double
    Dim Prop_Dtl_Item_Disc2_Perc As Double
    Dim Prop_Dtl_Item_Disc2_Amt As Double
    Dim Prop_Dtl_Vat_Perc As Double
    Dim Prop_Dtl_Vat_Amt As Double
    Dim Prop_Dtl_Cash_Disc1_Amt As Double
    Dim Prop_Dtl_Cash_Disc2_Amt As Double
    Dim Prop_Dtl_Freight_Amt As Double
    Dim Prop_Dtl_Cess_Amt As Double
    Dim Prop_Dtl_AddlCess_Amt As Double
    Dim Prop_Dtl_Net_Amt As Double
    Dim Prop_Dtl_Tcs_Amt As Double = 0
    Dim Prop_Dtl_Comp_Code As Integer = 1
    Dim Prop_Dtl_Loca_Code As Integer = 1
    ' Property of Purchase Return Header
#Region "Purchase_Return_PropertyHearder"
    ''' <summary>
    ''' Every header property is a direct pass-through to its Prop_Head_ field with no validation or
    ''' conversion; bad values only surface when the INSERT runs.
    ''' </summary>
    Public Property PurcRet_Head_No() As Long
        Get
            PurcRet_Head_No = Prop_Head_No
        End Get
        Set(ByVal value As Long)
            Prop_Head_No = value
        End Set
    End Property
    ''' <summary>
    ''' RefNo is written to PurRet_Ref_No, the second column, immediately after PurRet_No.
    ''' </summary>
    Public Property PurcRet_Head_RefNo() As Long
        Get
            PurcRet_Head_RefNo = Prop_Head_RefNo
        End Get
        Set(ByVal value As Long)
            Prop_Head_RefNo = value
        End Set
    End Property
    ''' <summary>
    ''' BookType lands in PurRet_Book_Type, after the fixed prefix and voucher-number values that
    ''' the insert writes on its own.
    ''' </summary>
    Public Property PurcRet_Head_BookType() As Integer
        Get
            PurcRet_Head_BookType = Prop_Head_BookType
        End Get
        Set(ByVal value As Integer)
            Prop_Head_BookType = value
        End Set
    End Property
    Public Property PurcRet_Head_Date() As Date
        Get
            PurcRet_Head_Date = Prop_Head_Date
        End Get
        Set(ByVal value As Date)
            Prop_Head_Date = value
        End Set
    End Property
    Public Property PurcRet_Head_Dist_Code() As Integer
        Get
            PurcRet_Head_Dist_Code = Prop_Head_Dist_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Dist_Code = value
        End Set
    End Property

    Public Property PurcRet_Head_Net_Amt() As Double

        Get
            PurcRet_Head_Net_Amt = Prop_Head_Net_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Net_Amt = value
        End Set
    End Property
    Public Property PurcRet_Head_Basic_Amt() As Double
        Get
            PurcRet_Head_Basic_Amt = Prop_Head_Basic_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Basic_Amt = value
        End Set
    End Property
    Public Property PurcRet_Head_Item_Disc_Amt() As Double

        Get
            PurcRet_Head_Item_Disc_Amt = Prop_Head_Item_Disc_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Item_Disc_Amt = value
        End Set
    End Property
    Public Property PurcRet_Head_Item_Disc2_Amt() As Double

        Get
            PurcRet_Head_Item_Disc2_Amt = Prop_Head_Item_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Item_Disc2_Amt = value
        End Set
    End Property
    Public Property PurcRet_Head_Vat_Amt() As Double
        Get
            PurcRet_Head_Vat_Amt = Prop_Head_Vat_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Vat_Amt = value
        End Set
    End Property
    Public Property PurcRet_Head_Cash_Disc1_Perc() As Double

        Get
            PurcRet_Head_Cash_Disc1_Perc = Prop_Head_Cash_Disc1_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc1_Perc = value
        End Set
    End Property
    Public Property PurcRet_Head_Cash_Disc1_Amt() As Double

        Get
            PurcRet_Head_Cash_Disc1_Amt = Prop_Head_Cash_Disc1_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc1_Amt = value
        End Set
    End Property
    Public Property PurcRet_Head_Cash_Disc2_Perc() As Double

        Get
            PurcRet_Head_Cash_Disc2_Perc = Prop_Head_Cash_Disc2_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc2_Perc = value
        End Set
    End Property
    Public Property PurcRet_Head_Cash_Disc2_Amt() As Double

        Get
            PurcRet_Head_Cash_Disc2_Amt = Prop_Head_Cash_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc2_Amt = value
        End Set
    End Property
    Public Property PurcRet_Head_Freight_Amt() As Double

        Get
            PurcRet_Head_Freight_Amt = Prop_Head_Freight_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Freight_Amt = value
        End Set
    End Property
    ''' <summary>
    ''' The cess properties are spelled with the PurRet_ prefix rather than PurcRet_, so callers
    ''' must use these exact names.
    ''' </summary>
    Public Property PurRet_Head_Cess_Perc() As Double

        Get
            PurRet_Head_Cess_Perc = Prop_Head_Cess_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cess_Perc = value
        End Set
    End Property
    Public Property PurRet_Head_Cess_Amt() As Double

        Get
            PurRet_Head_Cess_Amt = Prop_Head_Cess_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cess_Amt = value
        End Set
    End Property

    Public Property PurRet_Head_AddlCess_Perc() As Double

        Get
            PurRet_Head_AddlCess_Perc = Prop_Head_AddlCess_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Head_AddlCess_Perc = value
        End Set
    End Property
    Public Property PurRet_Head_AddlCess_Amt() As Double

        Get
            PurRet_Head_AddlCess_Amt = Prop_Head_AddlCess_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_AddlCess_Amt = value
        End Set
    End Property
    Public Property PurcRet_Head_Manual_Disc1_Amt() As Double
        Get
            PurcRet_Head_Manual_Disc1_Amt = Prop_Head_Manual_Disc1_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Manual_Disc1_Amt = value
        End Set
    End Property
    Public Property PurcRet_Head_Manual_Disc2_Amt() As Double
        Get
            PurcRet_Head_Manual_Disc2_Amt = Prop_Head_Manual_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Manual_Disc2_Amt = value
        End Set
    End Property
    Public Property PurcRet_Head_Manual_Disc3_Amt() As Double
        Get
            PurcRet_Head_Manual_Disc3_Amt = Prop_Head_Manual_Disc3_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Manual_Disc3_Amt = value
        End Set
    End Property
    Public Property PurcRet_Head_Manual_Add1_Amt() As Double
        Get
            PurcRet_Head_Manual_Add1_Amt = Prop_Head_Manual_Add1_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Manual_Add1_Amt = value
        End Set
    End Property
    Public Property PurcRet_Head_Manual_Add2_Amt() As Double
        Get
            PurcRet_Head_Manual_Add2_Amt = Prop_Head_Manual_Add2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Manual_Add2_Amt = value
        End Set
    End Property
    Public Property PurcRet_Head_Manual_Add3_Amt() As Double
        Get
            PurcRet_Head_Manual_Add3_Amt = Prop_Head_Manual_Add3_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Manual_Add3_Amt = value
        End Set
    End Property
    ''' <summary>
    ''' Round-off is set here after the cess values, but the insert writes it before the six manual
    ''' discount and addition amounts, because PurRet_Round_Off_Amt comes first in the column list.
    ''' </summary>
    Public Property PurcRet_Head_Round_Off_Amt() As Double
        Get
            PurcRet_Head_Round_Off_Amt = Prop_Head_Round_Off_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Round_Off_Amt = value
        End Set
    End Property
    ''' <summary>
    ''' The return type goes to PurRet_Type, which is written just before the remarks.
    ''' </summary>
    Public Property PurcRet_Head_PurchaseReturn_Type() As Integer
        Get
            PurcRet_Head_PurchaseReturn_Type = Prop_Head_PurchaseReturn_Type
        End Get
        Set(ByVal value As Integer)
            Prop_Head_PurchaseReturn_Type = value
        End Set
    End Property
    ''' <summary>
    ''' Remarks is the header's free-text field; its single quotes are doubled when it is written,
    ''' so text such as box's lid is stored unchanged.
    ''' </summary>
    Public Property PurcRet_Head_Remarks() As String
        Get
            PurcRet_Head_Remarks = Prop_Head_Remarks
        End Get
        Set(ByVal value As String)
            Prop_Head_Remarks = value
        End Set
    End Property
    Public Property PurcRet_Head_Comp_Code() As Integer
        Get
            PurcRet_Head_Comp_Code = Prop_Head_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Comp_Code = value
        End Set
    End Property
    Public Property PurcRet_Head_Loca_Code() As Integer
        Get
            PurcRet_Head_Loca_Code = Prop_Head_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Loca_Code = value
        End Set
    End Property
    ''' <summary>
    ''' User and counter codes go into the unprefixed columns User_Id and Ctr_Code and are quoted
    ''' like text, with quotes doubled.
    ''' </summary>
    Public Property PurcRet_Head_User_ID() As String
        Get
            PurcRet_Head_User_ID = Prop_Head_User_ID
        End Get
        Set(ByVal value As String)
            Prop_Head_User_ID = value
        End Set
    End Property
    Public Property PurcRet_Head_Ctr_Code() As String
        Get
            PurcRet_Head_Ctr_Code = Prop_Head_Ctr_Code
        End Get
        Set(ByVal value As String)
            Prop_Head_Ctr_Code = value
        End Set
    End Property

    Public Property PurcRet_Head_Tcs_Amt() As Double
        Get
            PurcRet_Head_Tcs_Amt = Prop_Head_Tcs_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Tcs_Amt = value
        End Set
    End Property

    Public Property PurcRet_Head_Tcs_Perc() As Double
        Get
            PurcRet_Head_Tcs_Perc = Prop_Head_Tcs_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Head_Tcs_Perc = value
        End Set
    End Property
    ''' <summary>
    ''' These two properties lack Head in their names but still read and write the header fields
    ''' Prop_Head_Cr_Date and Prop_Head_Cr_No.
    ''' </summary>
    Public Property PurcRet_Cr_Date() As Date
        Get
            PurcRet_Cr_Date = Prop_Head_Cr_Date
        End Get
        Set(ByVal value As Date)
            Prop_Head_Cr_Date = value
        End Set
    End Property
    Public Property PurcRet_Cr_No() As String
        Get
            PurcRet_Cr_No = Prop_Head_Cr_No
        End Get
        Set(ByVal value As String)
            Prop_Head_Cr_No = value
        End Set
    End Property

#End Region
    ' Property of Purchase Return Detail
#Region "Purchase_Return_PropertyDetail"
    ''' <summary>
    ''' The value set here is written to the detail column PurRet_Batch_Code, not to a column named
    ''' after SumId.
    ''' </summary>
    Public Property PurcRet_Dtl_Tran_SumId() As Integer
        Get
            PurcRet_Dtl_Tran_SumId = Prop_Dtl_Tran_SumId
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Tran_SumId = value
        End Set
    End Property
    ''' <summary>
    ''' Detail number is written to PurRet_No of Tran_PurcRet_Dtl; the class never copies the header
    ''' number into it, so the caller must set both to link a line to its header.
    ''' </summary>
    Public Property PurcRet_Dtl_No() As Integer
        Get
            PurcRet_Dtl_No = Prop_Dtl_No
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_No = value
        End Set
    End Property
    ''' <summary>
    ''' Sno is written as PurRet_Sno; nothing here numbers lines, so the caller must supply a
    ''' distinct value for each line.
    ''' </summary>
    Public Property PurcRet_Dtl_Sno() As Integer
        Get
            PurcRet_Dtl_Sno = Prop_Dtl_Sno
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Sno = value
        End Set
    End Property
    Public Property PurcRet_Dtl_Item_Code() As Integer
        Get
            PurcRet_Dtl_Item_Code = Prop_Dtl_Item_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Item_Code = value
        End Set
    End Property
    Public Property PurcRet_Dtl_Qty() As Double
        Get
            PurcRet_Dtl_Qty = Prop_Dtl_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Qty = value
        End Set
    End Property

    Public Property PurcRet_Dtl_Cost() As Double
        Get
            PurcRet_Dtl_Cost = Prop_Dtl_Cost
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cost = value
        End Set
    End Property
    Public Property PurcRet_Dtl_Selling() As Double
        Get
            PurcRet_Dtl_Selling = Prop_Dtl_Selling
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Selling = value
        End Set
    End Property
    Public Property PurcRet_Dtl_Mrp() As Double
        Get
            PurcRet_Dtl_Mrp = Prop_Dtl_Mrp
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Mrp = value
        End Set
    End Property
    Public Property PurcRet_Dtl_ROI() As Double
        Get
            PurcRet_Dtl_ROI = Prop_Dtl_ROI
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_ROI = value
        End Set
    End Property
    Public Property PurcRet_Dtl_Taxable_Cost() As Double
        Get
            PurcRet_Dtl_Taxable_Cost = Prop_Dtl_Taxable_Cost
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Taxable_Cost = value
        End Set
    End Property
    Public Property PurcRet_Dtl_Formula_Id() As Integer
        Get
            PurcRet_Dtl_Formula_Id = Prop_Dtl_Formula_Id
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Formula_Id = value
        End Set
    End Property

    Public Property PurcRet_Dtl_Item_Disc_Perc() As Double
        Get
            PurcRet_Dtl_Item_Disc_Perc = Prop_Dtl_Item_Disc_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc_Perc = value
        End Set
    End Property
    Public Property PurcRet_Dtl_Item_Disc_Amt() As Double

        Get
            PurcRet_Dtl_Item_Disc_Amt = Prop_Dtl_Item_Disc_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc_Amt = value
        End Set
    End Property
    Public Property PurcRet_Dtl_Item_Disc2_Perc() As Double
        Get
            PurcRet_Dtl_Item_Disc2_Perc = Prop_Dtl_Item_Disc2_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc2_Perc = value
        End Set
    End Property
    Public Property PurcRet_Dtl_Item_Disc2_Amt() As Double

        Get
            PurcRet_Dtl_Item_Disc2_Amt = Prop_Dtl_Item_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc2_Amt = value
        End Set
    End Property
    ''' <summary>
    ''' Both the percentage and the amount are stored, and the amount is also split into two GST
    ''' columns when the detail insert runs.
    ''' </summary>
    Public Property PurcRet_Dtl_Vat_Perc() As Double
        Get
            PurcRet_Dtl_Vat_Perc = Prop_Dtl_Vat_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Vat_Perc = value
        End Set
    End Property
    ''' <summary>
    ''' This one amount feeds three detail columns: PurRet_Vat_Amt as set, and then PurRet_Sgst_Amt
    ''' and PurRet_Cgst_Amt through Get_GST_Amt.
    ''' </summary>
    Public Property PurcRet_Dtl_Vat_Amt() As Double

        Get
            PurcRet_Dtl_Vat_Amt = Prop_Dtl_Vat_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Vat_Amt = value
        End Set
    End Property
    Public Property PurcRet_Dtl_BasicAmt() As Double

        Get
            PurcRet_Dtl_BasicAmt = Prop_Dtl_BasicAmt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_BasicAmt = value
        End Set
    End Property
    Public Property PurcRet_Dtl_Cash_Disc1_Amt() As Double
        Get
            PurcRet_Dtl_Cash_Disc1_Amt = Prop_Dtl_Cash_Disc1_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cash_Disc1_Amt = value
        End Set
    End Property
    Public Property PurcRet_Dtl_Cash_Disc2_Amt() As Double
        Get
            PurcRet_Dtl_Cash_Disc2_Amt = Prop_Dtl_Cash_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cash_Disc2_Amt = value
        End Set
    End Property
    Public Property PurcRet_Dtl_Freight_Amt() As Double
        Get
            PurcRet_Dtl_Freight_Amt = Prop_Dtl_Freight_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Freight_Amt = value
        End Set
    End Property
    ''' <summary>
    ''' The detail insert reads the cess values back through these properties rather than the
    ''' fields; the result is the same because the getters return the fields unchanged.
    ''' </summary>
    Public Property PurRet_Dtl_Cess_Amt() As Double
        Get
            PurRet_Dtl_Cess_Amt = Prop_Dtl_Cess_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cess_Amt = value
        End Set

    End Property
    Public Property PurRet_Dtl_AddlCess_Amt() As Double
        Get
            PurRet_Dtl_AddlCess_Amt = Prop_Dtl_AddlCess_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_AddlCess_Amt = value
        End Set
    End Property
    Public Property PurcRet_Dtl_Net_Amt() As Double
        Get
            PurcRet_Dtl_Net_Amt = Prop_Dtl_Net_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Net_Amt = value
        End Set
    End Property
    Public Property PurcRet_Dtl_Comp_Code() As Integer
        Get
            PurcRet_Dtl_Comp_Code = Prop_Dtl_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Comp_Code = value
        End Set
    End Property

    ''' <summary>
    ''' Starts at zero like the header Tcs fields, so a line inserted without setting it writes 0 to
    ''' PurRet_Tcs_Amt.
    ''' </summary>
    Public Property PurcRet_Dtl_Tcs_Amt() As Double
        Get
            PurcRet_Dtl_Tcs_Amt = Prop_Dtl_Tcs_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Tcs_Amt = value
        End Set
    End Property


    Public Property PurcRet_Dtl_Loca_Code() As Integer
        Get
            PurcRet_Dtl_Loca_Code = Prop_Dtl_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Loca_Code = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Builds and runs the header INSERT; returns an empty string when Execute returns without
    ''' throwing, and the exception's message if anything in the Try block throws.
    ''' </summary>
    Public Function Insert_Purchase_Return_Header(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        ' Stays empty on success, so the caller can test the result against String.Empty to tell
        ' success from failure.
        Dim presave As String = String.Empty
        Try
            ' Column list first, then the values in the same order; the statement only lines up if
            ' GetSql_PurcHead and the values below are changed together.
            Sql_FullQuery = GetSql_PurcHead()
            Sql_FullQuery += " values "

            ' Numeric values are put into the text bare, through Val and string concatenation; a
            ' header number of 15 and a reference of 12 start the list as ( 15, 12.
            Sql_FullQuery += "( " & Val(Prop_Head_No)
            Sql_FullQuery += ", " & Val(Prop_Head_RefNo)
            ' PurRet_Prefix is always written as an empty text literal and PurRet_AccVouc_No as 0;
            ' neither has a property.
            Sql_FullQuery += ", '" & "" & "'"
            Sql_FullQuery += ", " & 0
            Sql_FullQuery += ", " & Val(Prop_Head_BookType)
            ' The date goes in as invariant text (Sql_Date_Text), whatever the client's culture.
            Sql_FullQuery += ", '" & Sql_Date_Text(Prop_Head_Date) & "'"
            ' Dist code is written as a plain number into PurRet_Dist_Code.
            Sql_FullQuery += ", " & Val(Prop_Head_Dist_Code)
            Sql_FullQuery += ", " & Val(Prop_Head_Net_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Basic_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Item_Disc_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Item_Disc2_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Vat_Amt)
            ' Each cash discount is written as its percentage followed by its amount, matching the
            ' Perc, Amt pairs in the column list.
            Sql_FullQuery += ", " & Val(Prop_Head_Cash_Disc1_Perc)
            Sql_FullQuery += ", " & Val(Prop_Head_Cash_Disc1_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Cash_Disc2_Perc)
            Sql_FullQuery += ", " & Val(Prop_Head_Cash_Disc2_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Freight_Amt)
            ' Cess and additional cess follow the same percentage-then-amount pattern as the cash
            ' discounts.
            Sql_FullQuery += ", " & Val(Prop_Head_Cess_Perc)
            Sql_FullQuery += ", " & Val(Prop_Head_Cess_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_AddlCess_Perc)
            Sql_FullQuery += ", " & Val(Prop_Head_AddlCess_Amt)
            ' Round-off is placed here, before the manual discounts, because that is its position
            ' in the column list.
            Sql_FullQuery += ", " & Val(Prop_Head_Round_Off_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Manual_Disc1_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Manual_Disc2_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Manual_Disc3_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Manual_Add1_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Manual_Add2_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Manual_Add3_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_PurchaseReturn_Type)
            ' Doubling single quotes keeps the remark inside its SQL string literal, so box's lid
            ' becomes 'box''s lid'.
            Sql_FullQuery += ", '" & Replace(Prop_Head_Remarks, "'", "''") & "'"
            Sql_FullQuery += ", " & Val(Prop_Head_Comp_Code)
            Sql_FullQuery += ", " & Val(Prop_Head_Loca_Code)
            ' PurRet_Status is fixed at 1 for every inserted header; no property can change it.
            Sql_FullQuery += ", " & 1  '' Purchase Return Status
            ' Percentage before amount here, matching PurRet_Tcs_Perc then PurRet_Tcs_Amt in the
            ' column list.
            Sql_FullQuery += ", " & Val(Prop_Head_Tcs_Perc)
            Sql_FullQuery += ", " & Val(Prop_Head_Tcs_Amt)
            Sql_FullQuery += ", '" & Replace(Prop_Head_User_ID, "'", "''") & "'"
            Sql_FullQuery += ", '" & Replace(Prop_Head_Ctr_Code, "'", "''") & "'"
            ' Cr_Date goes in as invariant text the same way as the header date.
            Sql_FullQuery += ", '" & Sql_Date_Text(Prop_Head_Cr_Date) & "'"
            Sql_FullQuery += ", '" & Replace(Prop_Head_Cr_No, "'", "''") & "'"
            ' Ts gets the database server's clock through getdate(), not a client-side date.
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"

            ' Execution goes through the caller's connection object, so the statement runs on
            ' whatever connection and transaction state the caller prepared.
            Con_Tran.Execute(Sql_FullQuery)
            Return presave
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Returns the 40-column list for Tran_PurcRet_Head, ending in Ts; the header insert must
    ''' append exactly 40 values in this order.
    ''' </summary>
    Private Function GetSql_PurcHead() As String
        Sql_InsertQuery = "Insert into Tran_PurcRet_Head "
        Sql_InsertQuery += "("
        ' The first four columns take the number, the reference, and the two fixed values for
        ' prefix and voucher number.
        Sql_InsertQuery += " PurRet_No, PurRet_Ref_No, PurRet_Prefix, PurRet_AccVouc_No, PurRet_Book_Type, PurRet_Date"
        Sql_InsertQuery += ", PurRet_Dist_Code"
        Sql_InsertQuery += ", PurRet_Net_Amt, PurRet_Basic_Amt, PurRet_Item_Disc_Amt, PurRet_Item_Disc2_Amt"
        Sql_InsertQuery += ", PurRet_Vat_Amt, PurRet_Cash_Disc1_Perc"
        Sql_InsertQuery += ", PurRet_Cash_Disc1_Amt, PurRet_Cash_Disc2_Perc"
        Sql_InsertQuery += ", PurRet_Cash_Disc2_Amt, PurRet_Freight_Amt"
        Sql_InsertQuery += ", PurRet_Cess_Perc, PurRet_Cess_Amt, PurRet_AddlCess_Perc, PurRet_AddlCess_Amt"
        ' Round-off sits between the additional cess amount and the manual discounts; the values
        ' list mirrors this order.
        Sql_InsertQuery += ", PurRet_Round_Off_Amt"
        Sql_InsertQuery += ", PurRet_Manual_Disc1_Amt, PurRet_Manual_Disc2_Amt, PurRet_Manual_Disc3_Amt"
        Sql_InsertQuery += ", PurRet_Manual_Add1_Amt, PurRet_Manual_Add2_Amt, PurRet_Manual_Add3_Amt"
        Sql_InsertQuery += ", PurRet_Type, PurRet_Remarks, PurRet_Comp, PurRet_Loca"
        Sql_InsertQuery += ", PurRet_Status"
        Sql_InsertQuery += ", PurRet_Tcs_Perc"
        Sql_InsertQuery += ", PurRet_Tcs_Amt"

        ' Only these two columns lack the PurRet_ prefix, so they are easy to miss when matching
        ' columns against values.
        Sql_InsertQuery += ", User_Id, Ctr_Code"
        Sql_InsertQuery += ", PurRet_Cr_Date, PurRet_Cr_No"
        Sql_InsertQuery += ", Ts)"
        Return Sql_InsertQuery
    End Function
    ''' <summary>
    ''' Builds and runs one detail-line INSERT from the current detail fields, returning an empty
    ''' string when Execute returns without throwing and the exception message otherwise.
    ''' </summary>
    Public Function Insert_Purchase_Return_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        ' Empty unless the Catch runs, the same success signal the header insert uses.
        Dim presave As String = String.Empty
        Try

            ' The column list comes from GetSql_PurcDtl, and the 27 values below must stay in its
            ' order.
            Sql_FullQuery = GetSql_PurcDtl()
            Sql_FullQuery += " values "

            ' The first value, Tran_SumId, fills PurRet_Batch_Code because that is the first
            ' column in the detail list.
            Sql_FullQuery += "( " & Val(Prop_Dtl_Tran_SumId)
            Sql_FullQuery += ", " & Val(Prop_Dtl_No)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Sno)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Code)
            ' Quantity and cost follow straight after the item code; only the fields listed in
            ' GetSql_PurcDtl are written.
            Sql_FullQuery += ", " & Val(Prop_Dtl_Qty)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Cost)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Taxable_Cost)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Formula_Id)

            ' Basic amount sits between Formula_Id and the item discount percentage, matching
            ' PurRet_Basic_Amt in the column list.
            Sql_FullQuery += ", " & Val(Prop_Dtl_BasicAmt)

            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Disc_Perc)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Disc_Amt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Disc2_Perc)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Disc2_Amt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Vat_Perc)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Vat_Amt)
            ' Get_GST_Amt is called twice on the same VAT amount: with False for PurRet_Sgst_Amt
            ' and with True for PurRet_Cgst_Amt, the next two columns in the list.
            Sql_FullQuery += ", " & Val(Get_GST_Amt(Prop_Dtl_Vat_Amt, False))
            Sql_FullQuery += ", " & Val(Get_GST_Amt(Prop_Dtl_Vat_Amt, True))
            Sql_FullQuery += ", " & Val(Prop_Dtl_Cash_Disc1_Amt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Cash_Disc2_Amt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Freight_Amt)
            ' These two go through the PurRet_ properties; they fill PurRet_Cess_Amt and
            ' PurRet_AddlCess_Amt.
            Sql_FullQuery += ", " & Val(PurRet_Dtl_Cess_Amt)
            Sql_FullQuery += ", " & Val(PurRet_Dtl_AddlCess_Amt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Net_Amt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Comp_Code)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Loca_Code)
            ' Tcs amount is the last stored value before the timestamp, matching PurRet_Tcs_Amt at
            ' the end of the column list.
            Sql_FullQuery += ", " & Val(Prop_Dtl_Tcs_Amt)

            ' As in the header, Ts is set from the server clock by getdate().
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"

            ' Runs on the same caller-supplied connection as the header insert, so the caller
            ' controls how header and lines are grouped.
            Con_Tran.Execute(Sql_FullQuery)
            Return presave
        Catch ex As Exception
            ' A failure only returns its message; the detail fields keep their values, so the line
            ' can be corrected and sent again.
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Returns the 27-column list for Tran_PurcRet_Dtl, ending in Ts; a column added here needs a
    ''' value added at the same position in Insert_Purchase_Return_Detail.
    ''' </summary>
    Private Function GetSql_PurcDtl() As String
        Sql_InsertQuery = "Insert into Tran_PurcRet_Dtl "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " PurRet_Batch_Code, PurRet_No, PurRet_Sno, PurRet_Item_Code"
        Sql_InsertQuery += ", PurRet_Qty, PurRet_Cost"
        Sql_InsertQuery += ", PurRet_Taxable_Cost, PurRet_Formula_Id"
        Sql_InsertQuery += ", PurRet_Basic_Amt, PurRet_Item_Disc_Perc, PurRet_Item_Disc_Amt"
        Sql_InsertQuery += ", PurRet_Item_Disc2_Perc, PurRet_Item_Disc2_Amt"
        ' The two GST columns come straight after PurRet_Vat_Amt; this is where the values from
        ' the two Get_GST_Amt calls land.
        Sql_InsertQuery += ", PurRet_Vat_Perc, PurRet_Vat_Amt, PurRet_Sgst_Amt, PurRet_Cgst_Amt, PurRet_Cash_Disc1_Amt"
        Sql_InsertQuery += ", PurRet_Cash_Disc2_Amt, PurRet_Freight_Amt,PurRet_Cess_Amt,PurRet_AddlCess_Amt, PurRet_Net_Amt"
        Sql_InsertQuery += ", PurRet_Comp, PurRet_Loca,PurRet_Tcs_Amt"
        Sql_InsertQuery += ", Ts)"
        Return Sql_InsertQuery
    End Function
End Class
