''' <summary>
''' Saves one offer definition as rows in a header table and several detail tables: bill conditions,
''' products, sub-products, issues, sub-issues, schedule days, schedule hours, nth-bill rules,
''' customer types and images. A caller fills one group of properties and then calls the matching
''' Insert_ method with a ClsConnection. That method takes the table and column list from its
''' private GetSql_ builder, appends the group's backing-field values in the same order, adds
''' getdate() for Ts, and hands the text to the connection's Execute. Each Insert_ method returns
''' String.Empty when nothing throws and the exception's Message otherwise, so callers must test the
''' returned string instead of catching. The statement text is built in instance fields, so one
''' instance should run one insert at a time.
''' </summary>
Public Class Cls_Mast_Offers
    ''' <summary>
    ''' Holds the "Insert into &lt;table&gt; (&lt;columns&gt;)" head written by whichever GetSql_
    ''' builder ran last. Each builder rebuilds it from scratch, so nothing carries over from one
    ''' call to the next.
    ''' </summary>
    Dim Sql_InsertQuery As String
    Dim Sql_ValueQuery As String
    ''' <summary>
    ''' Holds the complete statement. Every Insert_ method starts it from builder output and appends
    ''' the values clause, so each call replaces what the previous call left; in the image insert it
    ''' is reused for a second statement.
    ''' </summary>
    Dim Sql_FullQuery As String
#Region "Properties"
    ''' <summary>
    ''' These header fields are read only by Insert_Offer_Mast_Header. Integer flags and codes go in
    ''' as bare numbers, the name as a quoted literal, and the two dates through Sql_Date_Text.
    ''' </summary>
    Dim Prop_Head_Code As Long
    Dim Prop_Head_Name As String
    Dim Prop_Head_Family_Code As Long
    Dim Prop_Head_Allow_Extant As Integer
    Dim Prop_Head_Loyalty_Card As Integer
    Dim Prop_Head_Status As Integer
    Dim Prop_Head_Confirm As Integer
    Dim Prop_Head_Period As Integer
    ''' <summary>
    ''' If a date is never set it keeps Date's default value, 1 January of year 1, and that value is
    ''' what gets formatted into the statement.
    ''' </summary>
    Dim Prop_Head_From_Date As Date
    Dim Prop_Head_To_Date As Date
    Dim Prop_Head_Happy_Days As Integer
    Dim Prop_Head_Happy_Hours As Integer
    Dim Prop_Head_First_N_Customer As Integer
    Dim Prop_Head_Nth_Bill As Integer
    Dim Prop_Head_Customer_Type As Integer
    Dim Prop_Head_is_NewCustomer As Integer
    Dim Prop_Head_Token As Integer
    Dim Prop_Head_Flyer As Integer

    ''' <summary>
    ''' The bill-condition fields feed Insert_Offer_Mast_Bill. The three amounts are Doubles written
    ''' with invariant culture, so 1500.5 goes into the SQL as 1500.5 even where the current culture
    ''' uses a comma as the decimal separator.
    ''' </summary>
    Dim Prop_Bill_Offer_Code As Long
    Dim Prop_Bill_Satisfied As String
    Dim Prop_Bill_Operator As Integer
    Dim Prop_Bill_From_Amt As Double
    Dim Prop_Bill_To_Amt As Double
    Dim Prop_Bill_Notify_Amt As Double

    ''' <summary>
    ''' The product fields feed Insert_Offer_Mast_Product, which writes one row per call. Sno tells
    ''' apart several lines under the same offer code. Fields are never reset after an insert, so a
    ''' caller looping over lines must set every field for each row, or values from the previous row
    ''' are written again.
    ''' </summary>
    Dim Prop_Prod_Offer_Code As Long
    Dim Prop_Prod_Sno As Integer
    Dim Prop_Prod_Item_Code As Long
    Dim Prop_Prod_Offer_On As String
    Dim Prop_Prod_Offer_Based_On As Integer
    Dim Prop_Prod_Offer_Operator As Integer
    Dim Prop_Prod_From_Value As Double
    Dim Prop_Prod_To_Value As Double
    Dim Prop_Prod_Exception As Integer

    ''' <summary>
    ''' The sub-product fields feed Insert_Offer_Mast_SubProduct. All four are numeric and written
    ''' as bare numbers, one row per call.
    ''' </summary>
    Dim Prop_SubProd_Offer_Code As Long
    Dim Prop_SubProd_Sub_Code As Long
    Dim Prop_SubProd_Category_Id As Long
    Dim Prop_SubProd_Item_Code As Long

    ''' <summary>
    ''' The issue fields feed Insert_Offer_Mast_Issue. Offer_On and Offer_Satisfied are trimmed,
    ''' quote-escaped text; Value is written with invariant culture; Extra_Code is written to the
    ''' Extra_Condition column.
    ''' </summary>
    Dim Prop_Issue_Offer_Code As Long
    Dim Prop_Issue_Sno As Integer
    Dim Prop_Issue_Offer_On As String
    Dim Prop_Issue_Offer_Satisfied As String
    Dim Prop_Issue_Offer_Type As Integer
    Dim Prop_Issue_Item_Code As Long
    Dim Prop_Issue_Value As Double
    Dim Prop_Issue_Extra_Code As Integer
    Dim Prop_Issue_Extra_Qty As Double

    Dim Prop_SubIssue_Offer_Code As Long
    Dim Prop_SubIssue_Sub_Code As Long
    Dim Prop_SubIssue_Sub_Category_Id As Long
    Dim Prop_SubIssue_Sub_Item_Code As Long

    ''' <summary>
    ''' The schedule-day fields feed Insert_Offer_Mast_Happy_Days. The Days text is quote-escaped
    ''' but not trimmed, unlike the header name, so surrounding spaces reach the table unchanged.
    ''' </summary>
    Dim Prop_HD_Offer_Code As Long
    Dim Prop_HD_Days_Id As Integer
    Dim Prop_HD_Days As String
    Dim Prop_HD_Status As Integer

    ''' <summary>
    ''' The schedule-hour times are plain strings inserted as quoted literals. The code does no time
    ''' parsing, so their format is whatever the caller supplies and the target columns accept.
    ''' </summary>
    Dim Prop_HH_Offer_Code As Long
    Dim Prop_HH_From_Time As String
    Dim Prop_HH_To_Time As String

    ''' <summary>
    ''' The nth-bill fields feed Insert_Offer_Mast_NthBill and are written, in the order Count,
    ''' Every, BillNo, to the BillCount, OnEvery and billno columns.
    ''' </summary>
    Dim Prop_NB_Offer_Code As Long
    Dim Prop_NB_Count As Integer
    Dim Prop_NB_Every As Integer
    Dim Prop_NB_BillNo As Long

    ''' <summary>
    ''' The customer-type fields feed Insert_Offer_Mast_CustType, one row per type code per call.
    ''' </summary>
    Dim Prop_CT_Offer_Code As Long
    Dim Prop_CT_Type_Code As Integer
    Dim Prop_CT_Status As Integer

    ''' <summary>
    ''' The image FileName serves two purposes in Insert_Offer_Mast_Image: its last path segment is
    ''' stored as the name, and the full string is the file the database server itself reads with
    ''' OPENROWSET. It must therefore be a path the server process can reach, not just one the
    ''' client can reach.
    ''' </summary>
    Dim Prop_Img_Offer_Code As Long
    Dim Prop_Img_Sno As Integer
    Dim Prop_Img_FileName As String
#End Region

#Region "Property Procedures"
    ''' <summary>
    ''' The property procedures below are plain pass-throughs with no validation. The Insert_
    ''' methods read the backing fields directly, so a value takes effect exactly as set.
    ''' </summary>
    Public Property Offer_Head_Code() As Long
        Get
            Return Prop_Head_Code
        End Get
        Set(ByVal value As Long)
            Prop_Head_Code = value
        End Set
    End Property
    Public Property Offer_Head_Name() As String
        Get
            Return Prop_Head_Name
        End Get
        Set(ByVal value As String)
            Prop_Head_Name = value
        End Set
    End Property
    Public Property Offer_Head_Family_Code() As Long
        Get
            Return Prop_Head_Family_Code
        End Get
        Set(ByVal value As Long)
            Prop_Head_Family_Code = value
        End Set
    End Property
    Public Property Offer_Head_Allow_Extant() As Integer
        Get
            Return Prop_Head_Allow_Extant
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Allow_Extant = value
        End Set
    End Property
    Public Property Offer_Head_Loyalty_Card() As Integer
        Get
            Return Prop_Head_Loyalty_Card
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Loyalty_Card = value
        End Set
    End Property
    Public Property Offer_Head_Status() As Integer
        Get
            Return Prop_Head_Status
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Status = value
        End Set
    End Property
    Public Property Offer_Head_Confirm() As Integer
        Get
            Return Prop_Head_Confirm
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Confirm = value
        End Set
    End Property
    Public Property Offer_Head_Period() As Integer
        Get
            Return Prop_Head_Period
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Period = value
        End Set
    End Property
    Public Property Offer_Head_From_Date() As Date
        Get
            Return Prop_Head_From_Date
        End Get
        Set(ByVal value As Date)
            Prop_Head_From_Date = value
        End Set
    End Property
    Public Property Offer_Head_To_Date() As Date
        Get
            Return Prop_Head_To_Date
        End Get
        Set(ByVal value As Date)
            Prop_Head_To_Date = value
        End Set
    End Property
    Public Property Offer_Head_Happy_Days() As Integer
        Get
            Return Prop_Head_Happy_Days
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Happy_Days = value
        End Set
    End Property
    Public Property Offer_Head_Happy_Hours() As Integer
        Get
            Return Prop_Head_Happy_Hours
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Happy_Hours = value
        End Set
    End Property
    Public Property Offer_Head_First_N_Customer() As Integer
        Get
            Return Prop_Head_First_N_Customer
        End Get
        Set(ByVal value As Integer)
            Prop_Head_First_N_Customer = value
        End Set
    End Property
    Public Property Offer_Head_Nth_Bill() As Integer
        Get
            Return Prop_Head_Nth_Bill
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Nth_Bill = value
        End Set
    End Property
    Public Property Offer_Head_Customer_Type() As Integer
        Get
            Return Prop_Head_Customer_Type
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Customer_Type = value
        End Set
    End Property
    Public Property Offer_Head_is_NewCustomer() As Integer
        Get
            Return Prop_Head_is_NewCustomer
        End Get
        Set(ByVal value As Integer)
            Prop_Head_is_NewCustomer = value
        End Set
    End Property
    Public Property Offer_Head_Token() As Integer
        Get
            Return Prop_Head_Token
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Token = value
        End Set
    End Property
    Public Property Offer_Head_Flyer() As Integer
        Get
            Return Prop_Head_Flyer
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Flyer = value
        End Set
    End Property

    Public Property Offer_Bill_Offer_Code() As Long
        Get
            Return Prop_Bill_Offer_Code
        End Get
        Set(ByVal value As Long)
            Prop_Bill_Offer_Code = value
        End Set
    End Property
    Public Property Offer_Bill_Satisfied() As String
        Get
            Return Prop_Bill_Satisfied
        End Get
        Set(ByVal value As String)
            Prop_Bill_Satisfied = value
        End Set
    End Property
    Public Property Offer_Bill_Operator() As Integer
        Get
            Return Prop_Bill_Operator
        End Get
        Set(ByVal value As Integer)
            Prop_Bill_Operator = value
        End Set
    End Property
    Public Property Offer_Bill_From_Amt() As Double
        Get
            Return Prop_Bill_From_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Bill_From_Amt = value
        End Set
    End Property
    Public Property Offer_Bill_To_Amt() As Double
        Get
            Return Prop_Bill_To_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Bill_To_Amt = value
        End Set
    End Property
    Public Property Offer_Bill_Notify_Amt() As Double
        Get
            Return Prop_Bill_Notify_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Bill_Notify_Amt = value
        End Set
    End Property

    Public Property Offer_Prod_Offer_Code() As Long
        Get
            Return Prop_Prod_Offer_Code
        End Get
        Set(ByVal value As Long)
            Prop_Prod_Offer_Code = value
        End Set
    End Property
    Public Property Offer_Prod_Sno() As Integer
        Get
            Return Prop_Prod_Sno
        End Get
        Set(ByVal value As Integer)
            Prop_Prod_Sno = value
        End Set
    End Property
    Public Property Offer_Prod_Item_Code() As Long
        Get
            Return Prop_Prod_Item_Code
        End Get
        Set(ByVal value As Long)
            Prop_Prod_Item_Code = value
        End Set
    End Property

    Public Property Offer_Prod_Offer_On() As String
        Get
            Return Prop_Prod_Offer_On
        End Get
        Set(ByVal value As String)
            Prop_Prod_Offer_On = value
        End Set
    End Property
    Public Property Offer_Prod_Offer_Based_On() As Integer
        Get
            Return Prop_Prod_Offer_Based_On
        End Get
        Set(ByVal value As Integer)
            Prop_Prod_Offer_Based_On = value
        End Set
    End Property

    Public Property Offer_Prod_Offer_Operator() As Integer
        Get
            Return Prop_Prod_Offer_Operator
        End Get
        Set(ByVal value As Integer)
            Prop_Prod_Offer_Operator = value
        End Set
    End Property

    Public Property Offer_Prod_From_Value() As Double
        Get
            Return Prop_Prod_From_Value
        End Get
        Set(ByVal value As Double)
            Prop_Prod_From_Value = value
        End Set
    End Property

    Public Property Offer_Prod_To_Value() As Double
        Get
            Return Prop_Prod_To_Value
        End Get
        Set(ByVal value As Double)
            Prop_Prod_To_Value = value
        End Set
    End Property
    Public Property Offer_Prod_Exception() As Integer
        Get
            Return Prop_Prod_Exception
        End Get
        Set(ByVal value As Integer)
            Prop_Prod_Exception = value
        End Set
    End Property


    Public Property Offer_SubProd_Offer_Code() As Long
        Get
            Return Prop_SubProd_Offer_Code
        End Get
        Set(ByVal value As Long)
            Prop_SubProd_Offer_Code = value
        End Set
    End Property

    Public Property Offer_SubProd_Sub_Code() As Long
        Get
            Return Prop_SubProd_Sub_Code
        End Get
        Set(ByVal value As Long)
            Prop_SubProd_Sub_Code = value
        End Set
    End Property

    Public Property Offer_SubProd_Category_Id() As Long
        Get
            Return Prop_SubProd_Category_Id
        End Get
        Set(ByVal value As Long)
            Prop_SubProd_Category_Id = value
        End Set
    End Property

    Public Property Offer_SubProd_Item_Code() As Long
        Get
            Return Prop_SubProd_Item_Code
        End Get
        Set(ByVal value As Long)
            Prop_SubProd_Item_Code = value
        End Set
    End Property

    Public Property Offer_Issue_Offer_Code() As Long
        Get
            Return Prop_Issue_Offer_Code
        End Get
        Set(ByVal value As Long)
            Prop_Issue_Offer_Code = value
        End Set
    End Property
    Public Property Offer_Issue_Sno() As Integer
        Get
            Return Prop_Issue_Sno
        End Get
        Set(ByVal value As Integer)
            Prop_Issue_Sno = value
        End Set
    End Property
    Public Property Offer_Issue_Offer_On() As String
        Get
            Return Prop_Issue_Offer_On
        End Get
        Set(ByVal value As String)
            Prop_Issue_Offer_On = value
        End Set
    End Property

    Public Property Offer_Issue_Offer_Satisfied() As String
        Get
            Return Prop_Issue_Offer_Satisfied
        End Get
        Set(ByVal value As String)
            Prop_Issue_Offer_Satisfied = value
        End Set
    End Property

    Public Property Offer_Issue_Offer_Type() As Integer
        Get
            Return Prop_Issue_Offer_Type
        End Get
        Set(ByVal value As Integer)
            Prop_Issue_Offer_Type = value
        End Set
    End Property

    Public Property Offer_Issue_Item_Code() As Long
        Get
            Return Prop_Issue_Item_Code
        End Get
        Set(ByVal value As Long)
            Prop_Issue_Item_Code = value
        End Set
    End Property
    Public Property Offer_Issue_Value() As Double
        Get
            Return Prop_Issue_Value
        End Get
        Set(ByVal value As Double)
            Prop_Issue_Value = value
        End Set
    End Property

    Public Property Offer_Issue_Extra_Code() As Integer
        Get
            Return Prop_Issue_Extra_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Issue_Extra_Code = value
        End Set
    End Property

    Public Property Offer_Issue_Extra_Qty() As Double
        Get
            Return Prop_Issue_Extra_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Issue_Extra_Qty = value
        End Set
    End Property

    Public Property Offer_SubIssue_Offer_Code() As Long
        Get
            Return Prop_SubIssue_Offer_Code
        End Get
        Set(ByVal value As Long)
            Prop_SubIssue_Offer_Code = value
        End Set
    End Property

    Public Property Offer_SubIssue_Sub_Code() As Long
        Get
            Return Prop_SubIssue_Sub_Code
        End Get
        Set(ByVal value As Long)
            Prop_SubIssue_Sub_Code = value
        End Set
    End Property
    Public Property Offer_SubIssue_Sub_Category_Id() As Long
        Get
            Return Prop_SubIssue_Sub_Category_Id
        End Get
        Set(ByVal value As Long)
            Prop_SubIssue_Sub_Category_Id = value
        End Set
    End Property

    Public Property Offer_SubIssue_Sub_Item_Code() As Long
        Get
            Return Prop_SubIssue_Sub_Item_Code
        End Get
        Set(ByVal value As Long)
            Prop_SubIssue_Sub_Item_Code = value
        End Set
    End Property

    Public Property Offer_HD_Offer_Code() As Long
        Get
            Return Prop_HD_Offer_Code
        End Get
        Set(ByVal value As Long)
            Prop_HD_Offer_Code = value
        End Set
    End Property

    Public Property Offer_HD_Days_Id() As Integer
        Get
            Return Prop_HD_Days_Id
        End Get
        Set(ByVal value As Integer)
            Prop_HD_Days_Id = value
        End Set
    End Property
    Public Property Offer_HD_Days() As String
        Get
            Return Prop_HD_Days
        End Get
        Set(ByVal value As String)
            Prop_HD_Days = value
        End Set
    End Property
    Public Property Offer_HD_Status() As Integer
        Get
            Return Prop_HD_Status
        End Get
        Set(ByVal value As Integer)
            Prop_HD_Status = value
        End Set
    End Property

    Public Property Offer_HH_Offer_Code() As Long
        Get
            Return Prop_HH_Offer_Code
        End Get
        Set(ByVal value As Long)
            Prop_HH_Offer_Code = value
        End Set
    End Property

    Public Property Offer_HH_From_Time() As String
        Get
            Return Prop_HH_From_Time
        End Get
        Set(ByVal value As String)
            Prop_HH_From_Time = value
        End Set
    End Property

    Public Property Offer_HH_To_Time() As String
        Get
            Return Prop_HH_To_Time
        End Get
        Set(ByVal value As String)
            Prop_HH_To_Time = value
        End Set
    End Property
    Public Property Offer_NB_Offer_Code() As Long
        Get
            Return Prop_NB_Offer_Code
        End Get
        Set(ByVal value As Long)
            Prop_NB_Offer_Code = value
        End Set
    End Property
    Public Property Offer_NB_Count() As Integer
        Get
            Return Prop_NB_Count
        End Get
        Set(ByVal value As Integer)
            Prop_NB_Count = value
        End Set
    End Property
    Public Property Offer_NB_Every() As Integer
        Get
            Return Prop_NB_Every
        End Get
        Set(ByVal value As Integer)
            Prop_NB_Every = value
        End Set
    End Property

    Public Property Offer_NB_BillNo() As Long
        Get
            Return Prop_NB_BillNo
        End Get
        Set(ByVal value As Long)
            Prop_NB_BillNo = value
        End Set
    End Property

    Public Property Offer_CT_Offer_Code() As Long
        Get
            Return Prop_CT_Offer_Code
        End Get
        Set(ByVal value As Long)
            Prop_CT_Offer_Code = value
        End Set
    End Property

    Public Property Offer_CT_Type_Code() As Integer
        Get
            Return Prop_CT_Type_Code
        End Get
        Set(ByVal value As Integer)
            Prop_CT_Type_Code = value
        End Set
    End Property

    Public Property Offer_CT_Status() As Integer
        Get
            Return Prop_CT_Status
        End Get
        Set(ByVal value As Integer)
            Prop_CT_Status = value
        End Set
    End Property

    Public Property Offer_Img_Offer_Code() As Long
        Get
            Return Prop_Img_Offer_Code
        End Get
        Set(ByVal value As Long)
            Prop_Img_Offer_Code = value
        End Set
    End Property

    Public Property Offer_Img_Sno() As Integer
        Get
            Return Prop_Img_Sno
        End Get
        Set(ByVal value As Integer)
            Prop_Img_Sno = value
        End Set
    End Property

    Public Property Offer_Img_FileName() As String
        Get
            Return Prop_Img_FileName
        End Get
        Set(ByVal value As String)
            Prop_Img_FileName = value
        End Set
    End Property
#End Region

#Region "Insert Functions"
    ''' <summary>
    ''' Writes one Mast_Offer_Head row from the header fields. The returned string is empty on
    ''' success and carries the exception message on failure.
    ''' </summary>
    Public Function Insert_Offer_Mast_Header(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        ' Nothing in this method assigns a value to this string, so success always returns it
        ' empty.
        Dim _Return_ID As String = String.Empty
        Try
            Sql_FullQuery = GetSql_OfferMastHead()
            Sql_FullQuery = Sql_FullQuery & " values "
            ' Val turns the Long into a Double, and whole numbers concatenate without a fraction:
            ' a code of 42 becomes "( 42".
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Head_Code)
            ' The name is trimmed and each single quote is doubled so it stays one SQL literal: "
            ' Men's Day " becomes 'Men''s Day'.
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Trim(Prop_Head_Name), "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Family_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Allow_Extant)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Loyalty_Card)
            ' Confirm comes before Period, and Status is written last, to match the column
            ' positions in GetSql_OfferMastHead. The values are positional, so reordering either
            ' list without the other shifts data into the wrong columns.
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Confirm)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Period)
            ' Dates go in as invariant text (Sql_Date_Text), whatever the client's culture.
            Sql_FullQuery = Sql_FullQuery & ", '" & Sql_Date_Text(Prop_Head_From_Date) & "'"
            Sql_FullQuery = Sql_FullQuery & ", '" & Sql_Date_Text(Prop_Head_To_Date) & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Happy_Days)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Happy_Hours)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_First_N_Customer)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Nth_Bill)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Customer_Type)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_is_NewCustomer)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Token)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Flyer)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Status)
            ' Ts takes the database server's clock through getdate(), not the client's time.
            Sql_FullQuery = Sql_FullQuery & ", getdate()"
            Sql_FullQuery = Sql_FullQuery & ")"
            ' Any failure here, from a conversion above or from the server, lands in the Catch and
            ' comes back as text instead of propagating.
            Con_Tran.Execute(Sql_FullQuery)
            Return _Return_ID
        Catch Ex As Exception
            ' Callers tell success from failure only by whether this string is empty.
            Return Ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Supplies the table and column list for the header insert. Its column order is the contract
    ''' the values clause in Insert_Offer_Mast_Header follows; there are nineteen columns, Ts
    ''' included.
    ''' </summary>
    Private Function GetSql_OfferMastHead() As String
        Sql_InsertQuery = "Insert into Mast_Offer_Head "
        Sql_InsertQuery &= "("
        Sql_InsertQuery &= " Off_Head_Code, Off_Head_Name, Off_Head_Family_Code"
        Sql_InsertQuery &= ", Off_Head_Allow_Extant, Off_Head_Loyalty_Card, Off_Head_Confirm"
        Sql_InsertQuery &= ", Off_Head_Period, Off_Head_From_Date, Off_Head_To_Date"
        Sql_InsertQuery &= ", Off_Head_Happy_Days, Off_Head_Happy_Hours, Off_Head_First_N_Customers"
        Sql_InsertQuery &= ", Off_Head_Nth_Bill, Off_Head_Cust_Type, Off_Head_is_NewCust, Off_Head_Print_Token"
        Sql_InsertQuery &= ", Off_Head_Print_Flyer, Off_Head_Status"
        Sql_InsertQuery &= ", Ts)"
        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Writes one Mast_Offer_Bill row from the bill-condition fields, with the same
    ''' empty-or-message return as the other inserts.
    ''' </summary>
    Public Function Insert_Offer_Mast_Bill(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim _Return_ID As String = String.Empty
        Try
            Sql_FullQuery = GetSql_OfferMastBill()
            Sql_FullQuery = Sql_FullQuery & " values "
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Bill_Offer_Code)
            ' The Satisfied text is trimmed and its quotes doubled before being wrapped in single
            ' quotes.
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Trim(Prop_Bill_Satisfied), "'", "''") & "'"
            ' The Operator value is stored in the Off_Bill_Offer_Condition column.
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Bill_Operator)
            ' Formatting with invariant culture keeps the decimal point a period. Otherwise a
            ' culture such as one writing 1500,5 would put an extra comma into the values list and
            ' shift every later column.
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Bill_From_Amt).ToString(Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Bill_To_Amt).ToString(Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Bill_Notify_Amt).ToString(Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery = Sql_FullQuery & ", getdate()"
            Sql_FullQuery = Sql_FullQuery & ")"
            Con_Tran.Execute(Sql_FullQuery)
            Return _Return_ID
        Catch Ex As Exception
            Return Ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Lists the bill columns. From_Amt, To_Amt and Notify_Amt land in Start_Amount, End_Amount and
    ''' Notify_Amount.
    ''' </summary>
    Private Function GetSql_OfferMastBill() As String
        Sql_InsertQuery = "Insert into Mast_Offer_Bill "
        Sql_InsertQuery &= "("
        Sql_InsertQuery &= " Off_Bill_Offer_Code, Off_Bill_Offer_Satisfied, Off_Bill_Offer_Condition"
        Sql_InsertQuery &= ", Off_Bill_Start_Amount, Off_Bill_End_Amount, Off_Bill_Notify_Amount"
        Sql_InsertQuery &= ", Ts)"
        Return Sql_InsertQuery
    End Function


    ''' <summary>
    ''' Writes one Mast_Offer_Product row per call. A multi-line offer calls it once per line after
    ''' setting Sno and the line's other fields.
    ''' </summary>
    Public Function Insert_Offer_Mast_Product(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim _Return_ID As String = String.Empty
        Try
            Sql_FullQuery = GetSql_OfferMastProd()
            Sql_FullQuery = Sql_FullQuery & " values "
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Prod_Offer_Code)
            ' Sno goes into Off_Pro_Offer_Sl_No, which tells apart rows under the same offer code.
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Prod_Sno)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Prod_Item_Code)
            ' Offer_On is the only text column in this row, so it is the only one trimmed and
            ' quote-escaped.
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Trim(Prop_Prod_Offer_On), "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Prod_Offer_Based_On)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Prod_Offer_Operator)
            ' From and To values use invariant culture for the same reason as the bill amounts:
            ' 2.5 must reach the SQL as 2.5, not 2,5.
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Prod_From_Value).ToString(Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Prod_To_Value).ToString(Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Prod_Exception)
            Sql_FullQuery = Sql_FullQuery & ", getdate()"
            Sql_FullQuery = Sql_FullQuery & ")"
            Con_Tran.Execute(Sql_FullQuery)
            Return _Return_ID
        Catch Ex As Exception
            Return Ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Lists the product columns. Offer_Operator maps to Off_Pro_Offer_Condition, and From/To map
    ''' to Start/End_Value.
    ''' </summary>
    Private Function GetSql_OfferMastProd() As String
        Sql_InsertQuery = "Insert into Mast_Offer_Product "
        Sql_InsertQuery &= "("
        Sql_InsertQuery &= " Off_Pro_Offer_Code, Off_Pro_Offer_Sl_No, Off_Pro_Item_Code"
        Sql_InsertQuery &= ", Off_Pro_Offer_On, Off_Pro_Offer_Based_On"
        Sql_InsertQuery &= ", Off_Pro_Offer_Condition, Off_Pro_Offer_Start_Value, Off_Pro_Offer_End_Value"
        Sql_InsertQuery &= ", Off_Pro_Offer_Exception"
        Sql_InsertQuery &= ", Ts)"
        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Writes one Mast_Offer_Sub_Product row. All values are numeric, so no quoting or escaping is
    ''' needed.
    ''' </summary>
    Public Function Insert_Offer_Mast_SubProduct(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim _Return_ID As String = String.Empty
        Try
            Sql_FullQuery = GetSql_OfferMastSubProd()
            Sql_FullQuery = Sql_FullQuery & " values "
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_SubProd_Offer_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_SubProd_Sub_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_SubProd_Category_Id)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_SubProd_Item_Code)
            Sql_FullQuery = Sql_FullQuery & ", getdate()"
            Sql_FullQuery = Sql_FullQuery & ")"
            Con_Tran.Execute(Sql_FullQuery)
            Return _Return_ID
        Catch Ex As Exception
            Return Ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Lists the sub-product columns in the same order the insert appends its values.
    ''' </summary>
    Private Function GetSql_OfferMastSubProd() As String
        Sql_InsertQuery = "Insert into Mast_Offer_Sub_Product "
        Sql_InsertQuery &= "("
        Sql_InsertQuery &= " Off_SubPro_Offer_Code, Off_SubPro_Sub_Code"
        Sql_InsertQuery &= ", Off_SubPro_Category_Id, Off_SubPro_Item_Code"
        Sql_InsertQuery &= ", Ts)"
        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Writes one Mast_Offer_Issue row from the issue fields, with two quoted text columns followed
    ''' by numeric ones.
    ''' </summary>
    Public Function Insert_Offer_Mast_Issue(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim _Return_ID As String = String.Empty
        Try
            Sql_FullQuery = GetSql_OfferMastIssue()
            Sql_FullQuery = Sql_FullQuery & " values "
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Issue_Offer_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Issue_Sno)
            ' Both text fields are trimmed and quote-escaped, in the order On then Satisfied, to
            ' match the column list.
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Trim(Prop_Issue_Offer_On), "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Trim(Prop_Issue_Offer_Satisfied), "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Issue_Offer_Type)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Issue_Item_Code)
            ' The issue value may carry a fraction, so it is formatted with invariant culture to
            ' keep the period as the decimal separator.
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Issue_Value).ToString(Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Issue_Extra_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Issue_Extra_Qty)
            Sql_FullQuery = Sql_FullQuery & ", getdate()"
            Sql_FullQuery = Sql_FullQuery & ")"
            Con_Tran.Execute(Sql_FullQuery)
            Return _Return_ID
        Catch Ex As Exception
            Return Ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Lists the issue columns. Extra_Code and Extra_Qty go to Extra_Condition and
    ''' Extra_Condition_Qty.
    ''' </summary>
    Private Function GetSql_OfferMastIssue() As String
        Sql_InsertQuery = "Insert into Mast_Offer_Issue "
        Sql_InsertQuery &= "("
        Sql_InsertQuery &= " Off_Iss_Offer_Code, Off_Iss_Offer_Sl_No, Off_Iss_Offer_On"
        Sql_InsertQuery &= ", Off_Iss_Offer_Satisfied, Off_Iss_Offer_Type, Off_Iss_Item_Code"
        Sql_InsertQuery &= ", Off_Iss_Offer_Value, Off_Iss_Offer_Extra_Condition, Off_Iss_Offer_Extra_Condition_Qty"
        Sql_InsertQuery &= ", Ts)"
        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Writes one Mast_Offer_Sub_Issue row; its shape mirrors the sub-product insert.
    ''' </summary>
    Public Function Insert_Offer_Mast_SubIssue(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim _Return_ID As String = String.Empty
        Try
            Sql_FullQuery = GetSql_OfferMastSubIssue()
            Sql_FullQuery = Sql_FullQuery & " values "
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_SubIssue_Offer_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_SubIssue_Sub_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_SubIssue_Sub_Category_Id)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_SubIssue_Sub_Item_Code)
            Sql_FullQuery = Sql_FullQuery & ", getdate()"
            Sql_FullQuery = Sql_FullQuery & ")"
            Con_Tran.Execute(Sql_FullQuery)
            Return _Return_ID
        Catch Ex As Exception
            Return Ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Lists the sub-issue columns. The property names include "Sub_" but the columns do not, for
    ''' example Sub_Category_Id maps to Off_SubIss_Category_Id.
    ''' </summary>
    Private Function GetSql_OfferMastSubIssue() As String
        Sql_InsertQuery = "Insert into Mast_Offer_Sub_Issue "
        Sql_InsertQuery &= "("
        Sql_InsertQuery &= " Off_SubIss_Offer_Code, Off_SubIss_Sub_Code"
        Sql_InsertQuery &= ", Off_SubIss_Category_Id, Off_SubIss_Item_Code"
        Sql_InsertQuery &= ", Ts)"
        Return Sql_InsertQuery
    End Function


    ''' <summary>
    ''' Writes one Mast_Offer_Schedule_Days row for one day entry. Several days under one offer need
    ''' one call each, with Days_Id changed between calls.
    ''' </summary>
    Public Function Insert_Offer_Mast_Happy_Days(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim _Return_ID As String = String.Empty
        Try
            Sql_FullQuery = GetSql_OfferMastHappyDays()
            Sql_FullQuery = Sql_FullQuery & " values "
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_HD_Offer_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_HD_Days_Id)
            ' Only quotes are doubled here, with no Trim, so " Mon" is stored with its leading
            ' space.
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_HD_Days, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_HD_Status)
            Sql_FullQuery = Sql_FullQuery & ", getdate()"
            Sql_FullQuery = Sql_FullQuery & ")"
            Con_Tran.Execute(Sql_FullQuery)
            Return _Return_ID
        Catch Ex As Exception
            Return Ex.Message
        End Try
    End Function

    ''' <summary>
    ''' The happy-days data goes to the Mast_Offer_Schedule_Days table, using the Off_SD_ columns.
    ''' </summary>
    Private Function GetSql_OfferMastHappyDays() As String
        Sql_InsertQuery = "Insert into Mast_Offer_Schedule_Days "
        Sql_InsertQuery &= "("
        Sql_InsertQuery &= " Off_SD_Offer_Code, Off_SD_days_id"
        Sql_InsertQuery &= ", Off_SD_days, Off_SD_status"
        Sql_InsertQuery &= ", Ts)"
        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Writes one Mast_Offer_Schedule_Hours row holding a from/to time pair as text.
    ''' </summary>
    Public Function Insert_Offer_Mast_Happy_Hours(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim _Return_ID As String = String.Empty
        Try
            Sql_FullQuery = GetSql_OfferMastHappyHours()
            Sql_FullQuery = Sql_FullQuery & " values "
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_HH_Offer_Code)
            ' The time strings are quote-escaped only. An empty string is stored as '', with no
            ' check that a range was given.
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_HH_From_Time, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_HH_To_Time, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", getdate()"
            Sql_FullQuery = Sql_FullQuery & ")"
            Con_Tran.Execute(Sql_FullQuery)
            Return _Return_ID
        Catch Ex As Exception
            Return Ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Lists the schedule-hours columns: offer code, from time, to time and Ts.
    ''' </summary>
    Private Function GetSql_OfferMastHappyHours() As String
        Sql_InsertQuery = "Insert into Mast_Offer_Schedule_Hours "
        Sql_InsertQuery &= "("
        Sql_InsertQuery &= " Off_SH_Offer_Code, Off_SH_From_Time, Off_SH_To_Time"
        Sql_InsertQuery &= ", Ts)"
        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Writes one Mast_Offer_Schedule_NBill row from the count, every and bill-number fields.
    ''' </summary>
    Public Function Insert_Offer_Mast_NthBill(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim _Return_ID As String = String.Empty
        Try
            Sql_FullQuery = GetSql_OfferMastNthBill()
            Sql_FullQuery = Sql_FullQuery & " values "
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_NB_Offer_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_NB_Count)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_NB_Every)
            ' BillNo is a Long and goes through Val like the codes, so a bill number of 1001 is
            ' written as 1001.
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_NB_BillNo)
            Sql_FullQuery = Sql_FullQuery & ", getdate()"
            Sql_FullQuery = Sql_FullQuery & ")"
            Con_Tran.Execute(Sql_FullQuery)
            Return _Return_ID
        Catch Ex As Exception
            Return Ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Lists the nth-bill columns in the order Count, Every, BillNo, which the insert's values
    ''' follow.
    ''' </summary>
    Private Function GetSql_OfferMastNthBill() As String
        Sql_InsertQuery = "Insert into Mast_Offer_Schedule_NBill "
        Sql_InsertQuery &= "("
        Sql_InsertQuery &= " Off_SNB_Offer_Code, Off_SNB_BillCount, Off_SNB_OnEvery, Off_SNB_billno"
        Sql_InsertQuery &= ", Ts)"
        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Writes one Mast_Offer_Schedule_Type row linking the offer to one customer type code with a
    ''' status.
    ''' </summary>
    Public Function Insert_Offer_Mast_CustType(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim _Return_ID As String = String.Empty
        Try
            Sql_FullQuery = GetSql_OfferMastCustType()
            Sql_FullQuery = Sql_FullQuery & " values "
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_CT_Offer_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_CT_Type_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_CT_Status)
            Sql_FullQuery = Sql_FullQuery & ", getdate()"
            Sql_FullQuery = Sql_FullQuery & ")"
            Con_Tran.Execute(Sql_FullQuery)
            Return _Return_ID
        Catch Ex As Exception
            Return Ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Lists the customer-type columns: offer code, type code, status and Ts.
    ''' </summary>
    Private Function GetSql_OfferMastCustType() As String
        Sql_InsertQuery = "Insert into Mast_Offer_Schedule_Type "
        Sql_InsertQuery &= "("
        Sql_InsertQuery &= " Off_ST_Offer_Code, Off_ST_Cust_Type_Code, Off_ST_Status"
        Sql_InsertQuery &= ", Ts)"
        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Stores an offer image in two steps. It first inserts the row with the file name and an empty
    ''' image, then updates that row so the server loads the file's bytes into Off_Img_Image. The
    ''' insert must run first because the update finds its row by offer code and Sno.
    ''' </summary>
    Public Function Insert_Offer_Mast_Image(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim _Return_ID As String = String.Empty
        Try
            Sql_FullQuery = GetSql_OfferMastImage()
            Sql_FullQuery = Sql_FullQuery & " values "
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Img_Offer_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Img_Sno)
            ' Path.GetFileName keeps only the last segment, so C:\Offers\banner.jpg is stored as
            ' banner.jpg while the full path is still used below.
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(System.IO.Path.GetFileName(Prop_Img_FileName), "'", "''") & "'"
            ' The empty literal fills the image column so the row exists before the update writes
            ' the real content into it.
            Sql_FullQuery = Sql_FullQuery & ", ''"
            Sql_FullQuery = Sql_FullQuery & ", getdate()"
            Sql_FullQuery = Sql_FullQuery & ")"
            Con_Tran.Execute(Sql_FullQuery)

            ' Rebuilds Sql_FullQuery from scratch for the second statement, replacing the insert
            ' text that has already run.
            Sql_FullQuery = "Update Mast_Offer_Image"
            Sql_FullQuery &= " SET Off_Img_Image = (SELECT *"
            ' OPENROWSET with BULK and SINGLE_BLOB makes the SQL Server process read the whole
            ' file as one binary value. The path is resolved on the server, and the server account
            ' needs read access to it.
            Sql_FullQuery &= "                 FROM   OPENROWSET(BULK '" & Replace(Prop_Img_FileName, "'", "''") & "',"
            Sql_FullQuery &= "                        SINGLE_BLOB) AS x)"
            ' The WHERE uses the same code and Sno values as the insert. If more than one row
            ' shares that pair, every one of them gets the image.
            Sql_FullQuery &= " WHERE [Off_Img_Offer_Code] = " & Val(Prop_Img_Offer_Code)
            Sql_FullQuery &= " and  [Off_Img_Sno] = " & Val(Prop_Img_Sno)
            ' If this second statement throws, the message is returned like any other failure, but
            ' the insert above has already been executed.
            Con_Tran.Execute(Sql_FullQuery)

            Return _Return_ID
        Catch Ex As Exception
            Return Ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Lists the image columns. Off_Img_Image takes the empty placeholder here and the file content
    ''' only in the follow-up update.
    ''' </summary>
    Private Function GetSql_OfferMastImage() As String
        Sql_InsertQuery = "Insert into Mast_Offer_Image "
        Sql_InsertQuery &= "("
        Sql_InsertQuery &= " Off_Img_Offer_Code, Off_Img_Sno, Off_Img_FileName, Off_Img_Image"
        Sql_InsertQuery &= ", Ts)"
        Return Sql_InsertQuery
    End Function

#End Region

End Class
