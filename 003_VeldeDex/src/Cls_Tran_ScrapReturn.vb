' Holds the values of one scrap-return header and of one detail line in private fields behind
' properties, and writes them to the database as literal INSERT statements run through the passed
' ClsConnection's Execute. The caller sets the header properties and calls Insert_ScrapRet_Header.
' It then reuses the same instance for each detail line: set the detail properties, then call
' Insert_ScrapRet_Detail. Update_ScrapRet_Head_Profit reads back the detail rows stored under the
' header number, so it gives complete totals only after every detail line has been inserted. Each
' method returns an empty string on success or the exception message on failure, so callers must
' test the returned string.
Imports System.Data.SqlClient
Public Class Cls_Tran_ScrapReturn

    ''' <summary>
    ''' These are scratch buffers shared by the methods below. Sql_InsertQuery receives the
    ''' column-list prefix from the GetSql_ helpers, and Sql_FullQuery receives the finished
    ''' statement. Every call overwrites them, so they only ever hold the most recently built SQL,
    ''' including a half-built one left behind by a failed call.
    ''' </summary>
    Dim Sql_InsertQuery As String
    Dim Sql_ValueQuery As String
    Dim Sql_FullQuery As String

#Region "ScrapReturn - Properties"


    ''' <summary>
    ''' Header fields map by position to the Tran_ScrapRet_Head columns listed in
    ''' GetSql_ScrapRetHead. Insert_ScrapRet_Header reads them all directly, so anything the caller
    ''' never sets goes in as the type's default (0 for numbers, or the initializer shown).
    ''' </summary>
    Private Prop_Head_No As Long
    Private Prop_Head_RefNo As Long
    Private Prop_Head_BookType As Integer
    Private Prop_Head_BillType As Integer
    ''' <summary>
    ''' Both the date and the time-of-day part are written. The insert formats this value with
    ''' hours, minutes and seconds, so a date-only value is stored as midnight.
    ''' </summary>
    Private Prop_Head_Date As Date
    Private Prop_Head_Cust_Code As Integer
    ''' <summary>
    ''' The net amount is written exactly as supplied. Update_ScrapRet_Head_Profit later rewrites
    ''' only profit, VAT, cess and other cess, so the caller must keep this figure consistent with
    ''' the detail lines.
    ''' </summary>
    Private Prop_Head_Net_Amt As Double

    ''' <summary>
    ''' Basic amount, discounts, cash discounts, service charge and round-off are stored as given.
    ''' Nothing in this class derives them from the detail rows.
    ''' </summary>
    Private Prop_Head_Basic_Amt As Double
    Private Prop_Head_Item_Disc_Amt As Double
    Private Prop_Head_Item_Disc2_Amt As Double
    ''' <summary>
    ''' These header tax totals are inserted as supplied, but Update_ScrapRet_Head_Profit later
    ''' overwrites them with the sums of the matching detail rows.
    ''' </summary>
    Private Prop_Head_Vat_Amt As Double
    Private Prop_Head_Cess_Amt As Double
    Private Prop_Head_OthCess_Amt As Double
    Private Prop_Head_Cash_Disc1_Perc As Double
    Private Prop_Head_Cash_Disc1_Amt As Double
    Private Prop_Head_Cash_Disc2_Perc As Double
    Private Prop_Head_Cash_Disc2_Amt As Double
    Private Prop_Head_Paym_SrvChrg_Amt As Double
    Private Prop_Head_Round_Off_Amt As Double

    ''' <summary>
    ''' The total quantity is taken from the caller and is not summed from ScrapRet_Dtl_Qty here.
    ''' </summary>
    Private Prop_Head_Total_Qty As Double
    Private Prop_Head_split_bno_pk As Integer
    ''' <summary>
    ''' The time is kept as free text and written as a quoted string literal, not as a date value.
    ''' </summary>
    Private Prop_Head_Time As String
    Private Prop_Head_Status As Integer
    Private Prop_Head_Paym_Type As String
    ''' <summary>
    ''' With these initializers, a header inserted without setting return type, company or location
    ''' gets 0, 1 and 1 respectively.
    ''' </summary>
    Private Prop_Head_Return_Type As Integer = 0
    Private Prop_Head_Comp_Code As Integer = 1
    Private Prop_Head_Loca_Code As Integer = 1
    Private Prop_Head_User_ID As String
    Private Prop_Head_Ctr_Code As String
    ''' <summary>
    ''' Detail fields describe one line at a time. They are not cleared after
    ''' Insert_ScrapRet_Detail, so any property the caller skips for the next line keeps the
    ''' previous line's value.
    ''' </summary>
    Private Prop_Dtl_Tran_Sum_Id As Integer
    Private Prop_Dtl_No As Integer
    Private Prop_Dtl_Sno As Integer
    Private Prop_Dtl_split_bno_pk As Integer
    Private Prop_Dtl_Item_Code As Integer
    Private Prop_Dtl_Qty As Double
    Private Prop_Dtl_Mtr As Double
    Private Prop_Dtl_Selling As Double
    Private Prop_Dtl_Taxable_Selling As Double
    Private Prop_Dtl_Taxable_PurcAmt As Double
    Private Prop_Dtl_Profit_Amt As Double
    Private Prop_Dtl_Mast_Selling As Double
    Private Prop_Dtl_Mrp As Double
    Private Prop_Dtl_Cust_Offer As String
    Private Prop_Dtl_Formula_Id As Integer
    Private Prop_Dtl_BasicAmt As Double
    Private Prop_Dtl_Item_Disc_Perc As Double
    Private Prop_Dtl_Item_Disc_Amt As Double
    Private Prop_Dtl_Item_Disc2_Perc As Double
    Private Prop_Dtl_Item_Disc2_Amt As Double
    Private Prop_Dtl_Vat_Perc As Double
    Private Prop_Dtl_Vat_Amt As Double
    Private Prop_Dtl_Levy_Amt As Double
    Private Prop_Dtl_Cess_Perc As Double
    Private Prop_Dtl_Cess_Rate As Double
    Private Prop_Dtl_Cess_Amt As Double
    Private Prop_Dtl_OthCess_Perc As Double
    Private Prop_Dtl_OthCess_Amt As Double
    Private Prop_Dtl_Cash_Disc1_Amt As Double
    Private Prop_Dtl_Cash_Disc2_Amt As Double
    Private Prop_Dtl_Net_Amt As Double
    ''' <summary>
    ''' The detail company and location default to 1 independently of the header's values. Changing
    ''' ScrapRet_Head_Comp_Code does not change these.
    ''' </summary>
    Private Prop_Dtl_Comp_Code As Integer = 1
    Private Prop_Dtl_Loca_Code As Integer = 1

    'ScrRet_No'
    Public Property ScrapRet_Head_No() As Long
        Get
            Return Prop_Head_No
        End Get
        Set(ByVal value As Long)
            Prop_Head_No = value
        End Set
    End Property
    'ScrRet_Ref_No'
    Public Property ScrapRet_Head_RefNo() As Long
        Get
            Return Prop_Head_RefNo
        End Get
        Set(ByVal value As Long)
            Prop_Head_RefNo = value
        End Set
    End Property
    'ScrRet_Book_Type'
    Public Property ScrapRet_Head_BookType() As Integer
        Get
            Return Prop_Head_BookType
        End Get
        Set(ByVal value As Integer)
            Prop_Head_BookType = value
        End Set
    End Property
    'ScrRet_Bill_Type'
    Public Property ScrapRet_Head_BillType() As Integer
        Get
            Return Prop_Head_BillType
        End Get
        Set(ByVal value As Integer)
            Prop_Head_BillType = value
            ' A bill type of 0 is coerced to 1, so setting 0 reads back as 1, while setting 2
            ' stays 2. The coercion runs only in the setter. If the property is never assigned,
            ' the field keeps its default of 0 and the insert writes 0.
            If Prop_Head_BillType = 0 Then
                Prop_Head_BillType = 1
            End If
        End Set
    End Property
    'ScrRet_Date'
    Public Property ScrapRet_Head_Date() As Date
        Get
            Return Prop_Head_Date
        End Get
        Set(ByVal value As Date)
            Prop_Head_Date = value
        End Set
    End Property
    'ScrRet_Cust_Code'
    Public Property ScrapRet_Head_Cust_Code() As Integer
        Get
            Return Prop_Head_Cust_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Cust_Code = value
        End Set
    End Property
    'ScrRet_Net_Amt'
    Public Property ScrapRet_Head_Net_Amt() As Double
        Get
            Return Prop_Head_Net_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Net_Amt = value
        End Set
    End Property
    'ScrRet_Basic_Amt'
    Public Property ScrapRet_Head_Basic_Amt() As Double
        Get
            Return Prop_Head_Basic_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Basic_Amt = value
        End Set
    End Property
    'ScrRet_Item_Disc_Amt'
    Public Property ScrapRet_Head_Item_Disc_Amt() As Double
        Get
            Return Prop_Head_Item_Disc_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Item_Disc_Amt = value
        End Set
    End Property
    'ScrRet_Item_Disc2_Amt'
    Public Property ScrapRet_Head_Item_Disc2_Amt() As Double
        Get
            Return Prop_Head_Item_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Item_Disc2_Amt = value
        End Set
    End Property
    'ScrRet_Vat_Amt'
    Public Property ScrapRet_Head_Vat_Amt() As Double
        Get
            Return Prop_Head_Vat_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Vat_Amt = value
        End Set
    End Property
    'ScrRet_Cess_Amt'
    Public Property ScrapRet_Head_Cess_Amt() As Double
        Get
            Return Prop_Head_Cess_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cess_Amt = value
        End Set
    End Property
    'ScrRet_OthCess_Amt'
    Public Property ScrapRet_Head_OthCess_Amt() As Double
        Get
            Return Prop_Head_OthCess_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_OthCess_Amt = value
        End Set
    End Property
    'ScrRet_Cash_Disc1_Perc'
    Public Property ScrapRet_Head_Cash_Disc1_Perc() As Double
        Get
            Return Prop_Head_Cash_Disc1_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc1_Perc = value
        End Set
    End Property
    'ScrRet_Cash_Disc1_Amt'
    Public Property ScrapRet_Head_Cash_Disc1_Amt() As Double
        Get
            Return Prop_Head_Cash_Disc1_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc1_Amt = value
        End Set
    End Property
    'ScrRet_Cash_Disc2_Perc'
    Public Property ScrapRet_Head_Cash_Disc2_Perc() As Double
        Get
            Return Prop_Head_Cash_Disc2_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc2_Perc = value
        End Set
    End Property
    'ScrRet_Cash_Disc2_Amt'
    Public Property ScrapRet_Head_Cash_Disc2_Amt() As Double
        Get
            Return Prop_Head_Cash_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc2_Amt = value
        End Set
    End Property
    'ScrRet_Paym_SrvChrg_Amt'
    Public Property ScrapRet_Head_Paym_SrvChrg_Amt() As Double
        Get
            Return Prop_Head_Paym_SrvChrg_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Paym_SrvChrg_Amt = value
        End Set
    End Property
    'ScrRet_Round_Off_Amt'
    Public Property ScrapRet_Head_Round_Off_Amt() As Double
        Get
            Return Prop_Head_Round_Off_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Round_Off_Amt = value
        End Set
    End Property
    'ScrRet_Total_Qty'
    Public Property ScrapRet_Head_Total_Qty() As Double
        Get
            Return Prop_Head_Total_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Head_Total_Qty = value
        End Set
    End Property
    'ScrRet_split_bno_pk'
    Public Property ScrapRet_Head_split_bno_pk() As Integer
        Get
            Return Prop_Head_split_bno_pk
        End Get
        Set(ByVal value As Integer)
            Prop_Head_split_bno_pk = value
        End Set
    End Property
    'ScrRet_Time'
    Public Property ScrapRet_Head_Time() As String
        Get
            Return Prop_Head_Time
        End Get
        Set(ByVal value As String)
            Prop_Head_Time = value
        End Set
    End Property
    'ScrRet_Status'
    Public Property ScrapRet_Head_Status() As Integer
        Get
            Return Prop_Head_Status
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Status = value
        End Set
    End Property
    'ScrRet_Paym_Type'
    Public Property ScrapRet_Head_Paym_Type() As String
        Get
            Return Prop_Head_Paym_Type
        End Get
        Set(ByVal value As String)
            Prop_Head_Paym_Type = value
        End Set
    End Property
    'ScrRet_Type'
    Public Property ScrapRet_Head_Return_Type() As Integer
        Get
            Return Prop_Head_Return_Type
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Return_Type = value
        End Set
    End Property
    'ScrRet_Comp'
    Public Property ScrapRet_Head_Comp_Code() As Integer
        Get
            Return Prop_Head_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Comp_Code = value
        End Set
    End Property
    'ScrRet_Loca'
    Public Property ScrapRet_Head_Loca_Code() As Integer
        Get
            Return Prop_Head_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Loca_Code = value
        End Set
    End Property
    'User_ID'
    Public Property ScrapRet_Head_User_ID() As String
        Get
            Return Prop_Head_User_ID
        End Get
        Set(ByVal value As String)
            Prop_Head_User_ID = value
        End Set
    End Property
    'Ctr_Code'
    Public Property ScrapRet_Head_Ctr_Code() As String
        Get
            Return Prop_Head_Ctr_Code
        End Get
        Set(ByVal value As String)
            Prop_Head_Ctr_Code = value
        End Set
    End Property
    'ScrRet_Batch_Code'
    Public Property ScrapRet_Dtl_Tran_SumId() As Integer
        Get
            Return Prop_Dtl_Tran_Sum_Id
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Tran_Sum_Id = value
        End Set
    End Property
    'ScrRet_No'
    Public Property ScrapRet_Dtl_No() As Integer
        Get
            Return Prop_Dtl_No
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_No = value
        End Set
    End Property
    'ScrRet_Sno'
    Public Property ScrapRet_Dtl_Sno() As Integer
        Get
            Return Prop_Dtl_Sno
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Sno = value
        End Set
    End Property
    'ScrRet_split_bno_pk'
    Public Property ScrapRet_Dtl_split_bno_pk() As Integer
        Get
            Return Prop_Dtl_split_bno_pk
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_split_bno_pk = value
        End Set
    End Property
    'ScrRet_Item_Code'
    Public Property ScrapRet_Dtl_Item_Code() As Integer
        Get
            Return Prop_Dtl_Item_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Item_Code = value
        End Set
    End Property
    'ScrRet_Qty'
    Public Property ScrapRet_Dtl_Qty() As Double
        Get
            Return Prop_Dtl_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Qty = value
        End Set
    End Property
    'ScrRet_Meter'
    Public Property ScrapRet_Dtl_Mtr() As Double
        Get
            Return Prop_Dtl_Mtr
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Mtr = value
        End Set
    End Property
    'ScrRet_Selling'
    Public Property ScrapRet_Dtl_Selling() As Double
        Get
            Return Prop_Dtl_Selling
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Selling = value
        End Set
    End Property
    'ScrRet_Taxable_Selling'
    Public Property ScrapRet_Dtl_Taxable_Selling() As Double
        Get
            Return Prop_Dtl_Taxable_Selling
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Taxable_Selling = value
        End Set
    End Property
    'ScrRet_Taxable_PurcAmt'
    Public Property ScrapRet_Dtl_Taxable_PurcAmt() As Double
        Get
            Return Prop_Dtl_Taxable_PurcAmt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Taxable_PurcAmt = value
        End Set
    End Property
    'ScrRet_Mast_Selling'
    Public Property ScrapRet_Dtl_Mast_Selling() As Double
        Get
            Return Prop_Dtl_Mast_Selling
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Mast_Selling = value
        End Set
    End Property
    'ScrRet_MRP'
    Public Property ScrapRet_Dtl_Mrp() As Double
        Get
            Return Prop_Dtl_Mrp
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Mrp = value
        End Set
    End Property
    'ScrRet_Cust_Offer'
    Public Property ScrapRet_Dtl_Cust_Offer() As String
        Get
            Return Prop_Dtl_Cust_Offer
        End Get
        Set(ByVal value As String)
            Prop_Dtl_Cust_Offer = value
        End Set
    End Property

    'ScrRet_Profit_Amt'
    Public Property ScrapRet_Dtl_Profit_Amt() As Double
        Get
            Return Prop_Dtl_Profit_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Profit_Amt = value
        End Set
    End Property
    'ScrRet_Formula_Id'
    Public Property ScrapRet_Dtl_Formula_Id() As Integer
        Get
            Return Prop_Dtl_Formula_Id
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Formula_Id = value
        End Set
    End Property
    'ScrRet_Basic_Amt'
    Public Property ScrapRet_Dtl_BasicAmt() As Double
        Get
            Return Prop_Dtl_BasicAmt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_BasicAmt = value
        End Set
    End Property
    'ScrRet_Item_Disc_Perc'
    Public Property ScrapRet_Dtl_Item_Disc_Perc() As Double
        Get
            Return Prop_Dtl_Item_Disc_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc_Perc = value
        End Set
    End Property
    'ScrRet_Item_Disc_Amt'
    Public Property ScrapRet_Dtl_Item_Disc_Amt() As Double
        Get
            Return Prop_Dtl_Item_Disc_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc_Amt = value
        End Set
    End Property
    'ScrRet_Item_Disc2_Perc'
    Public Property ScrapRet_Dtl_Item_Disc2_Perc() As Double
        Get
            Return Prop_Dtl_Item_Disc2_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc2_Perc = value
        End Set
    End Property
    'ScrRet_Item_Disc2_Amt'
    Public Property ScrapRet_Dtl_Item_Disc2_Amt() As Double
        Get
            Return Prop_Dtl_Item_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc2_Amt = value
        End Set
    End Property
    'ScrRet_Vat_Perc'
    Public Property ScrapRet_Dtl_Vat_Perc() As Double
        Get
            Return Prop_Dtl_Vat_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Vat_Perc = value
        End Set
    End Property
    'ScrRet_Vat_Amt'
    Public Property ScrapRet_Dtl_Vat_Amt() As Double
        Get
            Return Prop_Dtl_Vat_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Vat_Amt = value
        End Set
    End Property
    'ScrRet_Levy_Amt'
    Public Property ScrapRet_Dtl_Levy_Amt() As Double
        Get
            Return Prop_Dtl_Levy_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Levy_Amt = value
        End Set
    End Property
    'ScrRet_Cess_Perc'
    Public Property ScrapRet_Dtl_Cess_Perc() As Double
        Get
            Return Prop_Dtl_Cess_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cess_Perc = value
        End Set
    End Property
    'ScrRet_Cess_Rate'
    Public Property ScrapRet_Dtl_Cess_Rate() As Double
        Get
            Return Prop_Dtl_Cess_Rate
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cess_Rate = value
        End Set
    End Property
    'ScrRet_Cess_Amt'
    Public Property ScrapRet_Dtl_Cess_Amt() As Double
        Get
            Return Prop_Dtl_Cess_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cess_Amt = value
        End Set
    End Property
    'ScrRet_OthCess_Perc'
    Public Property ScrapRet_Dtl_OthCess_Perc() As Double
        Get
            Return Prop_Dtl_OthCess_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_OthCess_Perc = value
        End Set
    End Property
    'ScrRet_OthCess_Amt'
    Public Property ScrapRet_Dtl_OthCess_Amt() As Double
        Get
            Return Prop_Dtl_OthCess_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_OthCess_Amt = value
        End Set
    End Property
    'ScrRet_Cash_Disc1_Amt'
    Public Property ScrapRet_Dtl_Cash_Disc1_Amt() As Double
        Get
            Return Prop_Dtl_Cash_Disc1_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cash_Disc1_Amt = value
        End Set
    End Property
    'ScrRet_Cash_Disc2_Amt'
    Public Property ScrapRet_Dtl_Cash_Disc2_Amt() As Double
        Get
            Return Prop_Dtl_Cash_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cash_Disc2_Amt = value
        End Set
    End Property

    ''' <summary>
    ''' This is the line's net amount, written to ScrRet_Net_Amt of the detail row. The header's net
    ''' amount is set separately and is not recomputed from these values.
    ''' </summary>
    Public Property ScrapRet_Dtl_Net_Amt() As Double
        Get
            Return Prop_Dtl_Net_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Net_Amt = value
        End Set
    End Property
    'ScrRet_Comp'
    Public Property ScrapRet_Dtl_Comp_Code() As Integer
        Get
            Return Prop_Dtl_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Comp_Code = value
        End Set
    End Property
    'ScrRet_Loca'
    Public Property ScrapRet_Dtl_Loca_Code() As Integer
        Get
            Return Prop_Dtl_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Loca_Code = value
        End Set
    End Property
#End Region

#Region "Add ScrapReturn Header"

    ''' <summary>
    ''' Builds a single INSERT by taking the column list from GetSql_ScrapRetHead and appending 32
    ''' values in the same order, then runs it through Con_Tran.Execute. Values are positional, so
    ''' the column list and these appends must stay aligned one for one. Numbers are passed through
    ''' Val, which returns a Double, before being concatenated. Strings are quoted with their
    ''' apostrophes doubled. Any exception from building or executing the statement is caught, and
    ''' its message is returned in place of the empty success string.
    ''' </summary>
    Function Insert_ScrapRet_Header(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim ErrorMsg As String = String.Empty
        Try
            Sql_FullQuery = GetSql_ScrapRetHead()
            Sql_FullQuery &= " values "
            Sql_FullQuery &= "( " & Val(Prop_Head_No)
            Sql_FullQuery &= ", " & Val(Prop_Head_RefNo)
            Sql_FullQuery &= ", " & Val(Prop_Head_BookType)
            Sql_FullQuery &= ", " & Val(Prop_Head_BillType)
            ' The date is formatted with the invariant culture as eight digits (year, month, day
            ' with no separators) followed by a space and 24-hour time. This keeps the literal
            ' independent of the client's regional settings.
            Sql_FullQuery &= ", '" & Prop_Head_Date.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'"
            Sql_FullQuery &= ", " & Val(Prop_Head_Cust_Code)
            Sql_FullQuery &= ", " & Val(Prop_Head_Net_Amt)
            Sql_FullQuery &= ", " & Val(Prop_Head_Basic_Amt)
            Sql_FullQuery &= ", " & Val(Prop_Head_Item_Disc_Amt)
            Sql_FullQuery &= ", " & Val(Prop_Head_Item_Disc2_Amt)
            Sql_FullQuery &= ", " & Val(Prop_Head_Vat_Amt)
            Sql_FullQuery &= ", " & Val(Prop_Head_Cess_Amt)
            Sql_FullQuery &= ", " & Val(Prop_Head_OthCess_Amt)
            Sql_FullQuery &= ", " & Val(Prop_Head_Cash_Disc1_Perc)
            Sql_FullQuery &= ", " & Val(Prop_Head_Cash_Disc1_Amt)
            Sql_FullQuery &= ", " & Val(Prop_Head_Cash_Disc2_Perc)
            Sql_FullQuery &= ", " & Val(Prop_Head_Cash_Disc2_Amt)
            Sql_FullQuery &= ", " & Val(Prop_Head_Paym_SrvChrg_Amt)
            Sql_FullQuery &= ", " & Val(Prop_Head_Round_Off_Amt)
            ' A literal 0 is written to ScrRet_Profit_Amt. The real profit is filled in later by
            ' Update_ScrapRet_Head_Profit from the detail rows.
            Sql_FullQuery &= ", " & 0
            Sql_FullQuery &= ", " & Val(Prop_Head_Total_Qty)
            Sql_FullQuery &= ", " & Val(Prop_Head_split_bno_pk)
            ' Doubling each apostrophe keeps a quote inside the text from closing the SQL string
            ' literal; for example, a'b is sent as 'a''b'.
            Sql_FullQuery &= ", '" & Replace(Prop_Head_Time, "'", "''") & "'"
            Sql_FullQuery &= ", " & Val(Prop_Head_Status)
            Sql_FullQuery &= ", '" & Replace(Prop_Head_Paym_Type, "'", "''") & "'"
            Sql_FullQuery &= ", " & Val(Prop_Head_Comp_Code)
            Sql_FullQuery &= ", " & Val(Prop_Head_Loca_Code)
            ' A literal 0 is written to ScrRet_AccVouc_No. No property of this class feeds that
            ' column.
            Sql_FullQuery &= ", " & 0
            ' The return type is written after the voucher-number placeholder because ScrRet_Type
            ' follows ScrRet_AccVouc_No in the column list.
            Sql_FullQuery &= ", " & Val(Prop_Head_Return_Type)
            Sql_FullQuery &= ", '" & Replace(Prop_Head_User_ID, "'", "''") & "'"
            Sql_FullQuery &= ", '" & Replace(Prop_Head_Ctr_Code, "'", "''") & "'"
            ' getdate() fills Ts with the database server's clock, not the client's, so rows from
            ' different workstations share one time source.
            Sql_FullQuery &= ", getdate()"
            Sql_FullQuery &= ")"
            ' Execution happens only after the whole statement is assembled. If Execute throws,
            ' the Catch below turns the error into the returned message and nothing is rethrown.
            Con_Tran.Execute(Sql_FullQuery)
            Return ErrorMsg
        Catch ex As Exception
            ' The exception is reduced to its message text, so the caller loses the exception type
            ' and stack. Sql_FullQuery still holds the statement that failed.
            ErrorMsg = ex.Message
            Return ErrorMsg

        End Try
    End Function

    ''' <summary>
    ''' Returns the INSERT prefix with the 32 header column names, storing it in Sql_InsertQuery as
    ''' well. Inserting or reordering a column here requires the same change at the matching
    ''' position in Insert_ScrapRet_Header, or values will land in the wrong columns or the column
    ''' and value counts will differ.
    ''' </summary>
    Private Function GetSql_ScrapRetHead() As String

        Sql_InsertQuery = "Insert into Tran_ScrapRet_Head "
        Sql_InsertQuery &= "("
        Sql_InsertQuery &= " ScrRet_No, ScrRet_Ref_No, ScrRet_Book_Type, ScrRet_Bill_Type, ScrRet_Date"
        Sql_InsertQuery &= ", ScrRet_Cust_Code, ScrRet_Net_Amt, ScrRet_Basic_Amt"
        Sql_InsertQuery &= ", ScrRet_Item_Disc_Amt, ScrRet_Item_Disc2_Amt, ScrRet_Vat_Amt, ScrRet_Cess_Amt, ScrRet_OthCess_Amt"
        Sql_InsertQuery &= ", ScrRet_Cash_Disc1_Perc, ScrRet_Cash_Disc1_Amt, ScrRet_Cash_Disc2_Perc, ScrRet_Cash_Disc2_Amt"
        Sql_InsertQuery &= ", ScrRet_Paym_SrvChrg_Amt, ScrRet_Round_Off_Amt, ScrRet_Profit_Amt, ScrRet_Total_Qty, ScrRet_split_bno_pk"
        Sql_InsertQuery &= ", ScrRet_Time, ScrRet_Status, ScrRet_Paym_Type"
        Sql_InsertQuery &= ", ScrRet_Comp, ScrRet_Loca, ScrRet_AccVouc_No, ScrRet_Type"
        Sql_InsertQuery &= ", User_Id, Ctr_Code"
        Sql_InsertQuery &= ", Ts)"

        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Runs an UPDATE ... FROM over a derived table d that sums profit, VAT, cess and other cess
    ''' across the Tran_ScrapRet_Dtl rows whose ScrRet_no equals the header number. It then writes
    ''' those sums onto the header row with the same number. For example, two detail rows with VAT 5
    ''' and 7.5 leave the header VAT at 12.5. Rows are matched on ScrRet_no alone, with no company,
    ''' location or book-type condition.
    ''' </summary>
    Function Update_ScrapRet_Head_Profit(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim ErrorMsg As String = String.Empty
        Try
            ' An aggregate without GROUP BY returns exactly one row even when no details match. In
            ' that case every sum is NULL, and isnull turns it into 0, so a header with no detail
            ' rows ends up with zero profit, VAT, cess and other cess.
            Sql_FullQuery = " Update Tran_ScrapRet_Head set ScrRet_Profit_Amt = isnull(Profit, 0)"
            Sql_FullQuery &= " ,ScrRet_Vat_Amt = isnull(Vat, 0)"
            Sql_FullQuery &= " ,ScrRet_Cess_Amt = isnull(Cess, 0) "
            Sql_FullQuery &= " ,ScrRet_OthCess_Amt = isnull(OthCess, 0) "
            Sql_FullQuery &= " from ("
            Sql_FullQuery &= "      Select sum(ScrRet_Profit_Amt) Profit"
            Sql_FullQuery &= "      , sum(ScrRet_Vat_Amt) Vat"
            Sql_FullQuery &= "      , sum(ScrRet_Cess_Amt) Cess "
            Sql_FullQuery &= "      , sum(ScrRet_OthCess_Amt) OthCess "
            ' The header number is concatenated without Val. Because it is a Long, its text holds
            ' only digits and an optional minus sign.
            Sql_FullQuery &= "      from Tran_ScrapRet_Dtl where ScrRet_no = " & Prop_Head_No
            Sql_FullQuery &= "      ) d"
            ' This WHERE clause restricts the update to header rows carrying this number. Without
            ' it, every header row would receive the same sums.
            Sql_FullQuery &= " where Tran_ScrapRet_Head.ScrRet_no = " & Prop_Head_No
            Con_Tran.Execute(Sql_FullQuery)
            Return ErrorMsg
        Catch ex As Exception
            ErrorMsg = ex.Message
            Return ErrorMsg

        End Try
    End Function
#End Region

#Region "Add ScrapReturn Detail"

    ''' <summary>
    ''' Builds the detail INSERT the same way as the header: the column list comes from
    ''' GetSql_ScrapRetDtl, and 36 values are appended in matching order. It is executed through
    ''' Con_Tran, and it returns an empty string on success or the exception message on failure. It
    ''' is meant to be called once per line after the detail properties have been set.
    ''' </summary>
    Function Insert_ScrapRet_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim ErrorMsg As String = String.Empty
        Try
            Sql_FullQuery = GetSql_ScrapRetDtl()
            Sql_FullQuery &= " values "
            ' The first value is the ScrapRet_Dtl_Tran_SumId property, which fills the
            ' ScrRet_Batch_Code column, the first column in the detail list.
            Sql_FullQuery &= "( " & Val(Prop_Dtl_Tran_Sum_Id)
            ' The detail number must equal ScrapRet_Head_No. Otherwise
            ' Update_ScrapRet_Head_Profit, which filters detail rows on the header number, will
            ' leave this line out of the header totals.
            Sql_FullQuery &= ", " & Val(Prop_Dtl_No)
            Sql_FullQuery &= ", " & Val(Prop_Dtl_Sno)
            Sql_FullQuery &= ", " & Val(Prop_Dtl_split_bno_pk)
            Sql_FullQuery &= ", " & Val(Prop_Dtl_Item_Code)
            Sql_FullQuery &= ", " & Val(Prop_Dtl_Qty)
            Sql_FullQuery &= ", " & Val(Prop_Dtl_Mtr)
            Sql_FullQuery &= ", " & Val(Prop_Dtl_Selling)
            Sql_FullQuery &= ", " & Val(Prop_Dtl_Taxable_Selling)
            Sql_FullQuery &= ", " & Val(Prop_Dtl_Taxable_PurcAmt)
            Sql_FullQuery &= ", " & Val(Prop_Dtl_Mast_Selling)
            Sql_FullQuery &= ", " & Val(Prop_Dtl_Mrp)
            ' The customer offer text is trimmed before its apostrophes are doubled, so leading
            ' and trailing spaces are never stored.
            Sql_FullQuery &= ", '" & Replace(Trim(Prop_Dtl_Cust_Offer), "'", "''") & "'"
            Sql_FullQuery &= ", " & Val(Prop_Dtl_Profit_Amt)
            Sql_FullQuery &= ", " & Val(Prop_Dtl_Formula_Id)
            Sql_FullQuery &= ", " & Val(Prop_Dtl_BasicAmt)
            Sql_FullQuery &= ", " & Val(Prop_Dtl_Item_Disc_Perc)
            Sql_FullQuery &= ", " & Val(Prop_Dtl_Item_Disc_Amt)
            Sql_FullQuery &= ", " & Val(Prop_Dtl_Item_Disc2_Perc)
            Sql_FullQuery &= ", " & Val(Prop_Dtl_Item_Disc2_Amt)
            Sql_FullQuery &= ", " & Val(Prop_Dtl_Vat_Perc)
            Sql_FullQuery &= ", " & Val(Prop_Dtl_Vat_Amt)
            ' The line's VAT amount is passed to Get_GST_Amt twice: with False, the result fills
            ' ScrRet_Sgst_Amt, and with True, it fills ScrRet_Cgst_Amt. This follows the column
            ' order in GetSql_ScrapRetDtl, where Sgst precedes Cgst.
            Sql_FullQuery &= ", " & Val(Get_GST_Amt(Prop_Dtl_Vat_Amt, False))
            Sql_FullQuery &= ", " & Val(Get_GST_Amt(Prop_Dtl_Vat_Amt, True))
            ' The levy amount follows the two computed columns. Inserting another computed value
            ' above this line would shift every later column by one.
            Sql_FullQuery &= ", " & Val(Prop_Dtl_Levy_Amt)
            Sql_FullQuery &= ", " & Val(Prop_Dtl_Cess_Perc)
            Sql_FullQuery &= ", " & Val(Prop_Dtl_Cess_Rate)
            Sql_FullQuery &= ", " & Val(Prop_Dtl_Cess_Amt)
            Sql_FullQuery &= ", " & Val(Prop_Dtl_OthCess_Perc)
            Sql_FullQuery &= ", " & Val(Prop_Dtl_OthCess_Amt)
            Sql_FullQuery &= ", " & Val(Prop_Dtl_Cash_Disc1_Amt)
            Sql_FullQuery &= ", " & Val(Prop_Dtl_Cash_Disc2_Amt)
            Sql_FullQuery &= ", " & Val(Prop_Dtl_Net_Amt)
            Sql_FullQuery &= ", " & Val(Prop_Dtl_Comp_Code)
            Sql_FullQuery &= ", " & Val(Prop_Dtl_Loca_Code)
            ' As in the header, Ts takes the database server's current time from getdate().
            Sql_FullQuery &= ", getdate()"
            Sql_FullQuery &= ")"
            ' Each call inserts exactly one detail row. Calling it twice without changing the
            ' properties inserts a duplicate line unless the table itself rejects it.
            Con_Tran.Execute(Sql_FullQuery)
            Return ErrorMsg
        Catch ex As Exception
            ErrorMsg = ex.Message
            Return ErrorMsg

        End Try
    End Function

    ''' <summary>
    ''' Returns the INSERT prefix with the 36 detail column names and also stores it in
    ''' Sql_InsertQuery. The order here is the contract for Insert_ScrapRet_Detail's value list, so
    ''' both must be edited together whenever a column is added, removed or moved.
    ''' </summary>
    Private Function GetSql_ScrapRetDtl() As String

        Sql_InsertQuery = "Insert into Tran_ScrapRet_Dtl "
        Sql_InsertQuery &= "("
        Sql_InsertQuery &= " ScrRet_Batch_Code, ScrRet_No, ScrRet_Sno, ScrRet_split_bno_pk"
        Sql_InsertQuery &= ", ScrRet_Item_Code, ScrRet_Qty, ScrRet_Meter"
        Sql_InsertQuery &= ", ScrRet_Selling, ScrRet_Taxable_Selling, ScrRet_Taxable_PurcAmt"
        Sql_InsertQuery &= ", ScrRet_Mast_Selling, ScrRet_MRP, ScrRet_Cust_Offer"
        Sql_InsertQuery &= ", ScrRet_Profit_Amt, ScrRet_Formula_Id, ScrRet_Basic_Amt"
        Sql_InsertQuery &= ", ScrRet_Item_Disc_Perc, ScrRet_Item_Disc_Amt, ScrRet_Item_Disc2_Perc, ScrRet_Item_Disc2_Amt, ScrRet_Vat_Perc"
        Sql_InsertQuery &= ", ScrRet_Vat_Amt, ScrRet_Sgst_Amt, ScrRet_Cgst_Amt, ScrRet_Levy_Amt"
        Sql_InsertQuery &= ", ScrRet_Cess_Perc, ScrRet_Cess_Rate, ScrRet_Cess_Amt, ScrRet_OthCess_Perc, ScrRet_OthCess_Amt"
        Sql_InsertQuery &= ", ScrRet_Cash_Disc1_Amt, ScrRet_Cash_Disc2_Amt"
        Sql_InsertQuery &= ", ScrRet_Net_Amt"
        Sql_InsertQuery &= ", ScrRet_Comp, ScrRet_Loca"
        Sql_InsertQuery &= ", Ts)"

        Return Sql_InsertQuery
    End Function
#End Region


End Class
