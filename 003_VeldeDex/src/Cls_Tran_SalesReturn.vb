''' <summary>
''' Holds the values of one sales return header and one return line, and writes them to
''' Tran_SalesRet_Head and Tran_SalesRet_Dtl by building SQL text and running it through the
''' connection object passed in. A caller sets the header properties and calls
''' Insert_SalesRet_Header. For each line it sets the detail properties and calls
''' Insert_SalesRet_Detail. It then calls Update_SalesRet_Head_Profit, which copies the profit and
''' tax sums of the stored lines onto the header row. Each public method returns an empty string on
''' success and the exception message on failure.
''' </summary>
Public Class Cls_Tran_SalesReturn

    ''' <summary>
    ''' Scratch buffers shared by all methods and rebuilt on every call: Sql_InsertQuery holds a
    ''' column list and Sql_FullQuery the complete statement, so each call overwrites the text of
    ''' the previous one.
    ''' </summary>
    Dim Sql_InsertQuery As String
    Dim Sql_ValueQuery As String
    Dim Sql_FullQuery As String

    ''' <summary>
    ''' Header values. Insert_SalesRet_Header writes each one into the Tran_SalesRet_Head column at
    ''' the same position, and Prop_Head_No also picks the rows that Update_SalesRet_Head_Profit
    ''' reads and updates.
    ''' </summary>
    Dim Prop_Head_No As Long
    Dim Prop_Head_RefNo As Long
    Dim Prop_Head_Prefix As String
    Dim Prop_Head_BookType As Integer
    ''' <summary>
    ''' Stays 0 if the property is never set, because only the setter maps 0 to 1; an unset bill
    ''' type is therefore inserted as 0.
    ''' </summary>
    Dim Prop_Head_BillType As Integer
    Dim Prop_Head_Date As Date
    Dim Prop_Head_Cust_Code As Integer
    Dim Prop_Head_Net_Amt As Double
    Dim Prop_Head_Basic_Amt As Double
    Dim Prop_Head_Item_Disc_Amt As Double
    Dim Prop_Head_Item_Disc2_Amt As Double
    Dim Prop_Head_Vat_Amt As Double
    Dim Prop_Head_Cess_Amt As Double
    Dim Prop_Head_AddlCess_Amt As Double
    Dim Prop_Head_OthCess_Amt As Double
    Dim Prop_Head_Cash_Disc1_Perc As Double
    Dim Prop_Head_Cash_Disc1_Amt As Double
    Dim Prop_Head_Cash_Disc2_Perc As Double
    Dim Prop_Head_Cash_Disc2_Amt As Double
    Dim Prop_Head_Paym_SrvChrg_Amt As Double
    Dim Prop_Head_Round_Off_Amt As Double
    Dim Prop_Head_Total_Qty As Double
    Dim Prop_Head_split_bno_pk As Integer
    ''' <summary>
    ''' Stored as text in SalRet_Time, separately from SalRet_Date, which is built from
    ''' Prop_Head_Date.
    ''' </summary>
    Dim Prop_Head_Time As String
    Dim Prop_Head_Status As Integer
    Dim Prop_Head_Paym_Type As String
    ''' <summary>
    ''' Goes to the SalRet_Type column, and is 0 unless the caller sets it.
    ''' </summary>
    Dim Prop_Head_Return_Type As Integer = 0
    ''' <summary>
    ''' Company and location start at 1, so a header inserted without setting them is written with 1
    ''' and 1.
    ''' </summary>
    Dim Prop_Head_Comp_Code As Integer = 1
    Dim Prop_Head_Loca_Code As Integer = 1
    Dim Prop_Head_User_ID As String
    Dim Prop_Head_Ctr_Code As String

    ''' <summary>
    ''' Detail values for one line. The instance holds a single line at a time, so any property not
    ''' reassigned before the next Insert_SalesRet_Detail keeps the previous line's value. This
    ''' field is written to SalRet_Batch_Code.
    ''' </summary>
    Dim Prop_Dtl_Tran_Sum_Id As Integer
    ''' <summary>
    ''' Written to the detail SalRet_No. Only lines whose number equals the header's Prop_Head_No
    ''' are summed by Update_SalesRet_Head_Profit.
    ''' </summary>
    Dim Prop_Dtl_No As Integer
    Dim Prop_Dtl_Sno As Integer
    Dim Prop_Dtl_split_bno_pk As Integer
    Dim Prop_Dtl_Item_Code As Integer
    Dim Prop_Dtl_Qty As Double
    ''' <summary>
    ''' Written to the SalRet_Meter column.
    ''' </summary>
    Dim Prop_Dtl_Mtr As Double
    Dim Prop_Dtl_Selling As Double
    Dim Prop_Dtl_Taxable_Selling As Double
    Dim Prop_Dtl_Taxable_PurcAmt As Double
    Dim Prop_Dtl_Profit_Amt As Double
    Dim Prop_Dtl_Mast_Selling As Double
    Dim Prop_Dtl_Mrp As Double
    Dim Prop_Dtl_Cust_Offer As String
    Dim Prop_Dtl_Formula_Id As Integer
    Dim Prop_Dtl_BasicAmt As Double
    Dim Prop_Dtl_Item_Disc_Perc As Double
    Dim Prop_Dtl_Item_Disc_Amt As Double
    Dim Prop_Dtl_Item_Disc2_Perc As Double
    Dim Prop_Dtl_Item_Disc2_Amt As Double
    Dim Prop_Dtl_Vat_Perc As Double
    ''' <summary>
    ''' Besides SalRet_Vat_Amt, this amount is passed twice to Get_GST_Amt to fill SalRet_Sgst_Amt
    ''' and SalRet_Cgst_Amt.
    ''' </summary>
    Dim Prop_Dtl_Vat_Amt As Double
    Dim Prop_Dtl_Levy_Amt As Double
    Dim Prop_Dtl_Cess_Perc As Double
    ''' <summary>
    ''' Stored in SalRet_Cess_Rate, and the sum of that column over a return becomes the header's
    ''' SalRet_AddlCess_Amt in Update_SalesRet_Head_Profit.
    ''' </summary>
    Dim Prop_Dtl_Cess_Rate As Double
    Dim Prop_Dtl_Cess_Amt As Double
    Dim Prop_Dtl_OthCess_Perc As Double
    Dim Prop_Dtl_OthCess_Amt As Double
    Dim Prop_Dtl_Cash_Disc1_Amt As Double
    Dim Prop_Dtl_Cash_Disc2_Amt As Double
    Dim Prop_Dtl_Net_Amt As Double
    ''' <summary>
    ''' The line's company and location default to 1 on their own and are not taken from the header
    ''' fields.
    ''' </summary>
    Dim Prop_Dtl_Comp_Code As Integer = 1
    Dim Prop_Dtl_Loca_Code As Integer = 1

    ''' <summary>
    ''' The same number is inserted as SalRet_No and used as the key of the profit update, so it
    ''' must be set before either call.
    ''' </summary>
    Public Property SalesRet_Head_No() As Long
        Get
            Return Prop_Head_No
        End Get
        Set(ByVal value As Long)
            Prop_Head_No = value
        End Set
    End Property

    Public Property SalesRet_Head_RefNo() As Long
        Get
            Return Prop_Head_RefNo
        End Get
        Set(ByVal value As Long)
            Prop_Head_RefNo = value
        End Set
    End Property

    Public Property SalesRet_Head_Prefix() As String
        Get
            Return Prop_Head_Prefix
        End Get
        Set(ByVal value As String)
            Prop_Head_Prefix = value
        End Set
    End Property

    Public Property SalesRet_Head_BookType() As Integer
        Get
            Return Prop_Head_BookType
        End Get
        Set(ByVal value As Integer)
            Prop_Head_BookType = value
        End Set
    End Property

    Public Property SalesRet_Head_BillType() As Integer
        Get
            Return Prop_Head_BillType
        End Get
        Set(ByVal value As Integer)
            Prop_Head_BillType = value
            ' A bill type of 0 is stored as 1, so setting 0 reads back as 1 while setting 2 reads
            ' back as 2.
            If Prop_Head_BillType = 0 Then Prop_Head_BillType = 1
        End Set
    End Property

    Public Property SalesRet_Head_Date() As Date
        Get
            Return Prop_Head_Date
        End Get
        Set(ByVal value As Date)
            Prop_Head_Date = value
        End Set
    End Property

    Public Property SalesRet_Head_Cust_Code() As Integer
        Get
            Return Prop_Head_Cust_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Cust_Code = value
        End Set
    End Property

    Public Property SalesRet_Head_Net_Amt() As Double
        Get
            Return Prop_Head_Net_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Net_Amt = value
        End Set
    End Property

    Public Property SalesRet_Head_Basic_Amt() As Double
        Get
            Return Prop_Head_Basic_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Basic_Amt = value
        End Set
    End Property

    Public Property SalesRet_Head_Item_Disc_Amt() As Double
        Get
            Return Prop_Head_Item_Disc_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Item_Disc_Amt = value
        End Set
    End Property

    Public Property SalesRet_Head_Item_Disc2_Amt() As Double
        Get
            Return Prop_Head_Item_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Item_Disc2_Amt = value
        End Set
    End Property

    Public Property SalesRet_Head_Vat_Amt() As Double
        Get
            Return Prop_Head_Vat_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Vat_Amt = value
        End Set
    End Property

    Public Property SalesRet_Head_Cess_Amt() As Double
        Get
            Return Prop_Head_Cess_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cess_Amt = value
        End Set
    End Property

    Public Property SalesRet_Head_AddlCess_Amt() As Double
        Get
            Return Prop_Head_AddlCess_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_AddlCess_Amt = value
        End Set
    End Property

    Public Property SalesRet_Head_OthCess_Amt() As Double
        Get
            Return Prop_Head_OthCess_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_OthCess_Amt = value
        End Set
    End Property

    Public Property SalesRet_Head_Cash_Disc1_Perc() As Double
        Get
            Return Prop_Head_Cash_Disc1_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc1_Perc = value
        End Set
    End Property

    Public Property SalesRet_Head_Cash_Disc1_Amt() As Double
        Get
            Return Prop_Head_Cash_Disc1_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc1_Amt = value
        End Set
    End Property

    Public Property SalesRet_Head_Cash_Disc2_Perc() As Double
        Get
            Return Prop_Head_Cash_Disc2_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc2_Perc = value
        End Set
    End Property

    Public Property SalesRet_Head_Cash_Disc2_Amt() As Double
        Get
            Return Prop_Head_Cash_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc2_Amt = value
        End Set
    End Property

    Public Property SalesRet_Head_Paym_SrvChrg_Amt() As Double
        Get
            Return Prop_Head_Paym_SrvChrg_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Paym_SrvChrg_Amt = value
        End Set
    End Property

    Public Property SalesRet_Head_Round_Off_Amt() As Double
        Get
            Return Prop_Head_Round_Off_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Round_Off_Amt = value
        End Set
    End Property

    Public Property SalesRet_Head_Total_Qty() As Double
        Get
            Return Prop_Head_Total_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Head_Total_Qty = value
        End Set
    End Property

    Public Property SalesRet_Head_split_bno_pk() As Integer
        Get
            Return Prop_Head_split_bno_pk
        End Get
        Set(ByVal value As Integer)
            Prop_Head_split_bno_pk = value
        End Set
    End Property

    ''' <summary>
    ''' Passed through as text; single quotes are doubled at insert time, but no format is checked.
    ''' </summary>
    Public Property SalesRet_Head_Time() As String
        Get
            Return Prop_Head_Time
        End Get
        Set(ByVal value As String)
            Prop_Head_Time = value
        End Set
    End Property

    Public Property SalesRet_Head_Status() As Integer
        Get
            Return Prop_Head_Status
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Status = value
        End Set
    End Property

    Public Property SalesRet_Head_Paym_Type() As String
        Get
            Return Prop_Head_Paym_Type
        End Get
        Set(ByVal value As String)
            Prop_Head_Paym_Type = value
        End Set
    End Property

    ''' <summary>
    ''' Selects the value of the SalRet_Type column, which defaults to 0.
    ''' </summary>
    Public Property SalesRet_Head_Return_Type() As Integer
        Get
            Return Prop_Head_Return_Type
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Return_Type = value
        End Set
    End Property

    Public Property SalesRet_Head_Comp_Code() As Integer
        Get
            Return Prop_Head_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Comp_Code = value
        End Set
    End Property

    Public Property SalesRet_Head_Loca_Code() As Integer
        Get
            Return Prop_Head_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Loca_Code = value
        End Set
    End Property

    Public Property SalesRet_Head_User_ID() As String
        Get
            Return Prop_Head_User_ID
        End Get
        Set(ByVal value As String)
            Prop_Head_User_ID = value
        End Set
    End Property

    Public Property SalesRet_Head_Ctr_Code() As String
        Get
            Return Prop_Head_Ctr_Code
        End Get
        Set(ByVal value As String)
            Prop_Head_Ctr_Code = value
        End Set
    End Property
    '***********************************************************************
    Public Property SalesRet_Dtl_Tran_SumId() As Integer
        Get
            Return Prop_Dtl_Tran_Sum_Id
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Tran_Sum_Id = value
        End Set
    End Property

    ''' <summary>
    ''' Must hold the same number as SalesRet_Head_No for this line to count in the header's profit
    ''' and tax totals.
    ''' </summary>
    Public Property SalesRet_Dtl_No() As Integer
        Get
            Return Prop_Dtl_No
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_No = value
        End Set
    End Property

    Public Property SalesRet_Dtl_Sno() As Integer
        Get
            Return Prop_Dtl_Sno
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Sno = value
        End Set
    End Property

    Public Property SalesRet_Dtl_split_bno_pk() As Integer
        Get
            Return Prop_Dtl_split_bno_pk
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_split_bno_pk = value
        End Set
    End Property

    Public Property SalesRet_Dtl_Item_Code() As Integer
        Get
            Return Prop_Dtl_Item_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Item_Code = value
        End Set
    End Property

    Public Property SalesRet_Dtl_Qty() As Double
        Get
            Return Prop_Dtl_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Qty = value
        End Set
    End Property

    Public Property SalesRet_Dtl_Mtr() As Double
        Get
            Return Prop_Dtl_Mtr
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Mtr = value
        End Set
    End Property

    Public Property SalesRet_Dtl_Selling() As Double
        Get
            Return Prop_Dtl_Selling
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Selling = value
        End Set
    End Property

    Public Property SalesRet_Dtl_Taxable_Selling() As Double
        Get
            Return Prop_Dtl_Taxable_Selling
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Taxable_Selling = value
        End Set
    End Property

    Public Property SalesRet_Dtl_Taxable_PurcAmt() As Double
        Get
            Return Prop_Dtl_Taxable_PurcAmt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Taxable_PurcAmt = value
        End Set
    End Property

    Public Property SalesRet_Dtl_Mast_Selling() As Double
        Get
            Return Prop_Dtl_Mast_Selling
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Mast_Selling = value
        End Set
    End Property

    Public Property SalesRet_Dtl_Mrp() As Double
        Get
            Return Prop_Dtl_Mrp
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Mrp = value
        End Set
    End Property

    ''' <summary>
    ''' Trimmed of surrounding spaces when inserted, unlike the header's text fields.
    ''' </summary>
    Public Property SalesRet_Dtl_Cust_Offer() As String
        Get
            Return Prop_Dtl_Cust_Offer
        End Get
        Set(ByVal value As String)
            Prop_Dtl_Cust_Offer = value
        End Set
    End Property

    Public Property SalesRet_Dtl_Profit_Amt() As Double
        Get
            Return Prop_Dtl_Profit_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Profit_Amt = value
        End Set
    End Property

    Public Property SalesRet_Dtl_Formula_Id() As Integer
        Get
            Return Prop_Dtl_Formula_Id
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Formula_Id = value
        End Set
    End Property

    Public Property SalesRet_Dtl_BasicAmt() As Double
        Get
            Return Prop_Dtl_BasicAmt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_BasicAmt = value
        End Set
    End Property

    Public Property SalesRet_Dtl_Item_Disc_Perc() As Double
        Get
            Return Prop_Dtl_Item_Disc_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc_Perc = value
        End Set
    End Property

    Public Property SalesRet_Dtl_Item_Disc_Amt() As Double
        Get
            Return Prop_Dtl_Item_Disc_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc_Amt = value
        End Set
    End Property

    Public Property SalesRet_Dtl_Item_Disc2_Perc() As Double
        Get
            Return Prop_Dtl_Item_Disc2_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc2_Perc = value
        End Set
    End Property

    Public Property SalesRet_Dtl_Item_Disc2_Amt() As Double
        Get
            Return Prop_Dtl_Item_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc2_Amt = value
        End Set
    End Property

    Public Property SalesRet_Dtl_Vat_Perc() As Double
        Get
            Return Prop_Dtl_Vat_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Vat_Perc = value
        End Set
    End Property

    ''' <summary>
    ''' Besides its own column, this value is also the input from which the Sgst and Cgst columns
    ''' are filled at insert time.
    ''' </summary>
    Public Property SalesRet_Dtl_Vat_Amt() As Double
        Get
            Return Prop_Dtl_Vat_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Vat_Amt = value
        End Set
    End Property

    Public Property SalesRet_Dtl_Levy_Amt() As Double
        Get
            Return Prop_Dtl_Levy_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Levy_Amt = value
        End Set
    End Property

    Public Property SalesRet_Dtl_Cess_Perc() As Double
        Get
            Return Prop_Dtl_Cess_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cess_Perc = value
        End Set
    End Property

    ''' <summary>
    ''' The sum of this value over all lines of a return becomes the header's additional cess
    ''' amount.
    ''' </summary>
    Public Property SalesRet_Dtl_Cess_Rate() As Double
        Get
            Return Prop_Dtl_Cess_Rate
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cess_Rate = value
        End Set
    End Property

    Public Property SalesRet_Dtl_Cess_Amt() As Double
        Get
            Return Prop_Dtl_Cess_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cess_Amt = value
        End Set
    End Property

    Public Property SalesRet_Dtl_OthCess_Perc() As Double
        Get
            Return Prop_Dtl_OthCess_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_OthCess_Perc = value
        End Set
    End Property

    Public Property SalesRet_Dtl_OthCess_Amt() As Double
        Get
            Return Prop_Dtl_OthCess_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_OthCess_Amt = value
        End Set
    End Property

    Public Property SalesRet_Dtl_Cash_Disc1_Amt() As Double
        Get
            Return Prop_Dtl_Cash_Disc1_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cash_Disc1_Amt = value
        End Set
    End Property

    Public Property SalesRet_Dtl_Cash_Disc2_Amt() As Double
        Get
            Return Prop_Dtl_Cash_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cash_Disc2_Amt = value
        End Set
    End Property

    Public Property SalesRet_Dtl_Net_Amt() As Double
        Get
            Return Prop_Dtl_Net_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Net_Amt = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to 1 and is set separately from SalesRet_Head_Comp_Code.
    ''' </summary>
    Public Property SalesRet_Dtl_Comp_Code() As Integer
        Get
            Return Prop_Dtl_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Comp_Code = value
        End Set
    End Property

    Public Property SalesRet_Dtl_Loca_Code() As Integer
        Get
            Return Prop_Dtl_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Loca_Code = value
        End Set
    End Property

    ''' <summary>
    ''' Inserts one header row from the current header fields. The values are appended in the exact
    ''' order of the column list from GetSql_SalesRetHead, 34 in each, so adding or moving a column
    ''' means changing both lists together.
    ''' </summary>
    Public Function Insert_SalesRet_Header(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        ' Stays empty; it is returned only when the statement runs without an exception.
        Dim ErrorMsg As String = String.Empty
        Try
            ' The column list comes first, then " values ", then the values in the same positions
            ' as their columns.
            Sql_FullQuery = GetSql_SalesRetHead()
            Sql_FullQuery += " values "
            ' Numeric fields go in unquoted, each passed through Val.
            Sql_FullQuery += "( " & Val(Prop_Head_No)
            Sql_FullQuery += ", " & Val(Prop_Head_RefNo)
            ' Doubling every single quote keeps the text inside its SQL literal, so it's becomes
            ' 'it''s'; an unset string is written as an empty literal ''.
            Sql_FullQuery += ", '" & Replace(Prop_Head_Prefix, "'", "''") & "'"
            Sql_FullQuery += ", " & Val(Prop_Head_BookType)
            Sql_FullQuery += ", " & Val(Prop_Head_BillType)
            ' The date is inserted as yyyyMMdd HH:mm:ss, which the database reads the same whatever
            ' the regional settings.
            Sql_FullQuery += ", '" & Prop_Head_Date.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'"
            Sql_FullQuery += ", " & Val(Prop_Head_Cust_Code)
            Sql_FullQuery += ", " & Val(Prop_Head_Net_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Basic_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Item_Disc_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Item_Disc2_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Vat_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Cess_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_AddlCess_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_OthCess_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Cash_Disc1_Perc)
            Sql_FullQuery += ", " & Val(Prop_Head_Cash_Disc1_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Cash_Disc2_Perc)
            Sql_FullQuery += ", " & Val(Prop_Head_Cash_Disc2_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Paym_SrvChrg_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Round_Off_Amt)
            ' Fills SalRet_Profit_Amt with 0; the real profit is written later by
            ' Update_SalesRet_Head_Profit from the detail rows.
            Sql_FullQuery += ", " & 0
            Sql_FullQuery += ", " & Val(Prop_Head_Total_Qty)
            Sql_FullQuery += ", " & Val(Prop_Head_split_bno_pk)
            Sql_FullQuery += ", '" & Replace(Prop_Head_Time, "'", "''") & "'"
            Sql_FullQuery += ", " & Val(Prop_Head_Status)
            Sql_FullQuery += ", '" & Replace(Prop_Head_Paym_Type, "'", "''") & "'"
            Sql_FullQuery += ", " & Val(Prop_Head_Comp_Code)
            Sql_FullQuery += ", " & Val(Prop_Head_Loca_Code)
            ' Fills SalRet_AccVouc_No with 0.
            Sql_FullQuery += ", " & 0
            ' Fills SalRet_Type, the column after SalRet_AccVouc_No.
            Sql_FullQuery += ", " & Val(Prop_Head_Return_Type)
            Sql_FullQuery += ", '" & Replace(Prop_Head_User_ID, "'", "''") & "'"
            Sql_FullQuery += ", '" & Replace(Prop_Head_Ctr_Code, "'", "''") & "'"
            ' Ts takes the database server's clock, not the caller's date or time fields.
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"

            ' Any failure while executing raises an exception, and control jumps to the Catch
            ' block before the empty result is set.
            Con_Tran.Execute(Sql_FullQuery)
            ' Assigning to the function name sets the return value, here the empty string that
            ' means success.
            Insert_SalesRet_Header = ErrorMsg

        Catch ex As Exception
            ' The error is returned as text rather than rethrown, so callers must check for a
            ' non-empty result; nothing already executed is undone here.
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Builds the header column list into the shared Sql_InsertQuery; its order defines the order
    ''' that Insert_SalesRet_Header must follow for its values.
    ''' </summary>
    Private Function GetSql_SalesRetHead() As String
        Sql_InsertQuery = "Insert into Tran_SalesRet_Head "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " SalRet_No, SalRet_Ref_No, SalRet_Prefix, SalRet_Book_Type, SalRet_Bill_Type, SalRet_Date"
        Sql_InsertQuery += ", SalRet_Cust_Code, SalRet_Net_Amt, SalRet_Basic_Amt"
        Sql_InsertQuery += ", SalRet_Item_Disc_Amt, SalRet_Item_Disc2_Amt, SalRet_Vat_Amt, SalRet_Cess_Amt, SalRet_AddlCess_Amt, SalRet_OthCess_Amt"
        Sql_InsertQuery += ", SalRet_Cash_Disc1_Perc, SalRet_Cash_Disc1_Amt, SalRet_Cash_Disc2_Perc, SalRet_Cash_Disc2_Amt"
        Sql_InsertQuery += ", SalRet_Paym_SrvChrg_Amt, SalRet_Round_Off_Amt, SalRet_Profit_Amt, SalRet_Total_Qty, SalRet_split_bno_pk"
        Sql_InsertQuery += ", SalRet_Time, SalRet_Status, SalRet_Paym_Type"
        Sql_InsertQuery += ", SalRet_Comp, SalRet_Loca, SalRet_AccVouc_No, SalRet_Type"
        Sql_InsertQuery += ", User_Id, Ctr_Code"
        Sql_InsertQuery += ", Ts)"
        GetSql_SalesRetHead = Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Overwrites the header's profit, VAT, cess, additional cess and other cess with sums over the
    ''' detail rows that share Prop_Head_No. For example, lines with profit 12.5 and 7.5 and VAT 9
    ''' and 3 give the header profit 20 and VAT 12. This replaces whatever tax amounts the header
    ''' insert wrote, so it belongs after all lines are inserted.
    ''' </summary>
    Public Function Update_SalesRet_Head_Profit(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim ErrorMsg As String = String.Empty
        Try
            ' SUM over no matching rows yields NULL, so isnull turns a return with no lines into
            ' zeros instead of NULL columns.
            Sql_FullQuery = " Update Tran_SalesRet_Head set SalRet_Profit_Amt = isnull(Profit, 0)"
            Sql_FullQuery += " ,SalRet_Vat_Amt = isnull(Vat, 0)"
            Sql_FullQuery += " ,SalRet_Cess_Amt = isnull(Cess, 0) "
            Sql_FullQuery += " ,SalRet_AddlCess_Amt = isnull(addlCess, 0) "
            Sql_FullQuery += " ,SalRet_OthCess_Amt = isnull(OthCess, 0) "
            ' The derived table d always yields exactly one row of sums, which UPDATE ... FROM
            ' applies to every header row chosen by the outer WHERE.
            Sql_FullQuery += " from ("
            Sql_FullQuery += "      Select sum(SalRet_Profit_Amt) Profit"
            Sql_FullQuery += "      , sum(SalRet_Vat_Amt) Vat"
            Sql_FullQuery += "      , sum(SalRet_Cess_Amt) Cess "
            ' The additional cess total is taken from the detail SalRet_Cess_Rate column.
            Sql_FullQuery += "      , sum(SalRet_Cess_Rate) addlCess "
            Sql_FullQuery += "      , sum(SalRet_OthCess_Amt) OthCess "
            ' Prop_Head_No is a Long, so it is concatenated without quotes. The filter uses only
            ' the number, so lines of any company or location with this number are summed.
            Sql_FullQuery += "      from Tran_SalesRet_Dtl where SalRet_no = " & Prop_Head_No
            Sql_FullQuery += "      ) d"
            ' Every header row with this number receives the same sums.
            Sql_FullQuery += " where Tran_SalesRet_Head.SalRet_no = " & Prop_Head_No

            Con_Tran.Execute(Sql_FullQuery)
            Update_SalesRet_Head_Profit = ErrorMsg

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Inserts one detail row from the current detail fields. It is called once per line after that
    ''' line's properties are set, and the values follow the column order of GetSql_SalesRetDtl, 36
    ''' in each.
    ''' </summary>
    Public Function Insert_SalesRet_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim ErrorMsg As String = String.Empty
        Try
            Sql_FullQuery = GetSql_SalesRetDtl()
            Sql_FullQuery += " values "

            ' The first column is SalRet_Batch_Code, which receives the value of
            ' SalesRet_Dtl_Tran_SumId.
            Sql_FullQuery += "( " & Val(Prop_Dtl_Tran_Sum_Id)
            Sql_FullQuery += ", " & Val(Prop_Dtl_No)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Sno)
            Sql_FullQuery += ", " & Val(Prop_Dtl_split_bno_pk)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Code)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Qty)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Mtr)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Selling)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Taxable_Selling)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Taxable_PurcAmt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Mast_Selling)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Mrp)
            ' Trim turns an unset offer into an empty string before quotes are doubled, so it is
            ' stored as ''.
            Sql_FullQuery += ", '" & Replace(Trim(Prop_Dtl_Cust_Offer), "'", "''") & "'"
            Sql_FullQuery += ", " & Val(Prop_Dtl_Profit_Amt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Formula_Id)
            Sql_FullQuery += ", " & Val(Prop_Dtl_BasicAmt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Disc_Perc)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Disc_Amt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Disc2_Perc)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Disc2_Amt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Vat_Perc)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Vat_Amt)
            ' The VAT amount is passed to Get_GST_Amt with False for the SalRet_Sgst_Amt column
            ' and with True for the SalRet_Cgst_Amt column that follows.
            Sql_FullQuery += ", " & Val(Get_GST_Amt(Prop_Dtl_Vat_Amt, False))
            Sql_FullQuery += ", " & Val(Get_GST_Amt(Prop_Dtl_Vat_Amt, True))
            Sql_FullQuery += ", " & Val(Prop_Dtl_Levy_Amt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Cess_Perc)
            ' Stored as SalRet_Cess_Rate, the column that Update_SalesRet_Head_Profit sums into
            ' the header's additional cess.
            Sql_FullQuery += ", " & Val(Prop_Dtl_Cess_Rate)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Cess_Amt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_OthCess_Perc)
            Sql_FullQuery += ", " & Val(Prop_Dtl_OthCess_Amt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Cash_Disc1_Amt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Cash_Disc2_Amt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Net_Amt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Comp_Code)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Loca_Code)
            ' Ts again comes from the database server's clock.
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"

            ' A failure here skips the success assignment and returns the exception text instead.
            Con_Tran.Execute(Sql_FullQuery)
            Insert_SalesRet_Detail = ErrorMsg

        Catch ex As Exception
            ' As with the header insert, the message is returned, and the caller decides whether
            ' to stop or undo earlier rows.
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Builds the detail column list; its order defines the order of the values in
    ''' Insert_SalesRet_Detail.
    ''' </summary>
    Private Function GetSql_SalesRetDtl() As String
        Sql_InsertQuery = "Insert into Tran_SalesRet_Dtl "
        Sql_InsertQuery += "("
        ' SalRet_Batch_Code is filled from Prop_Dtl_Tran_Sum_Id and SalRet_No from Prop_Dtl_No.
        Sql_InsertQuery += " SalRet_Batch_Code, SalRet_No, SalRet_Sno, SalRet_split_bno_pk"
        Sql_InsertQuery += ", SalRet_Item_Code, SalRet_Qty, SalRet_Meter"
        Sql_InsertQuery += ", SalRet_Selling, SalRet_Taxable_Selling, SalRet_Taxable_PurcAmt"
        Sql_InsertQuery += ", SalRet_Mast_Selling, SalRet_MRP, SalRet_Cust_Offer"
        Sql_InsertQuery += ", SalRet_Profit_Amt, SalRet_Formula_Id, SalRet_Basic_Amt"
        Sql_InsertQuery += ", SalRet_Item_Disc_Perc, SalRet_Item_Disc_Amt, SalRet_Item_Disc2_Perc, SalRet_Item_Disc2_Amt, SalRet_Vat_Perc"
        ' SalRet_Sgst_Amt and SalRet_Cgst_Amt have no field of their own; their values are
        ' computed from the VAT amount when the row is inserted.
        Sql_InsertQuery += ", SalRet_Vat_Amt, SalRet_Sgst_Amt, SalRet_Cgst_Amt, SalRet_Levy_Amt"
        Sql_InsertQuery += ", SalRet_Cess_Perc, SalRet_Cess_Rate, SalRet_Cess_Amt, SalRet_OthCess_Perc, SalRet_OthCess_Amt"
        Sql_InsertQuery += ", SalRet_Cash_Disc1_Amt, SalRet_Cash_Disc2_Amt"
        Sql_InsertQuery += ", SalRet_Net_Amt"
        Sql_InsertQuery += ", SalRet_Comp, SalRet_Loca"
        Sql_InsertQuery += ", Ts)"
        GetSql_SalesRetDtl = Sql_InsertQuery
    End Function
End Class
