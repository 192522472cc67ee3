' Holds one sales estimate header and one detail line as fields exposed through properties, and
' writes them as INSERT statements into Tran_SalesEst_Head, Tran_SalesEst_Dtl and
' Tran_SalesManEst_Dtl on a connection the caller passes in. Each public insert takes its column
' list from a private GetSql_ helper, appends a values clause built from the current field values,
' executes it, and returns an empty string on success or the exception message on failure. Nothing
' here opens, commits or rolls back, so the caller owns the transaction and must check each
' returned string. Fields keep their values between calls, so one instance can write the header
' and then be refilled line by line.
Imports ZendeNo.ClsMain.Temp

Public Class Cls_Tran_SalesEstimate

    ''' <summary>
    ''' Scratch text for SQL. Sql_InsertQuery holds the column list and Sql_FullQuery the full
    ''' statement. Both are rebuilt from scratch at the start of each insert, so no text carries
    ''' over from an earlier call.
    ''' </summary>
    Dim Sql_InsertQuery As String
    Dim Sql_ValueQuery As String
    Dim Sql_FullQuery As String

    ''' <summary>
    ''' Header values, read by Insert_SalesEst_Header. Prop_Head_No and Prop_Head_SalesMan are also
    ''' read by Insert_SalesMan_Detail. Numeric fields stay 0 and strings stay Nothing until a
    ''' property sets them.
    ''' </summary>
    Dim Prop_Head_No As Long
    Dim Prop_Head_RefNo As Long
    Dim Prop_Head_Date As Date
    Dim Prop_Head_Cust_Code As Integer
    Dim Prop_Head_Net_Amt As Double
    Dim Prop_Head_Basic_Amt As Double
    Dim Prop_Head_Item_Disc_Amt As Double
    Dim Prop_Head_Vat_Amt As Double
    Dim Prop_Head_Cash_Disc1_Perc As Double
    Dim Prop_Head_Cash_Disc1_Amt As Double
    Dim Prop_Head_Round_Off_Amt As Double
    Dim Prop_Head_Total_Qty As Double
    Dim Prop_Head_Token As String
    Dim Prop_Head_Time As String
    Dim Prop_Head_Status As Integer
    ''' <summary>
    ''' Company and location start at 1, so a header written without setting them stores 1 in
    ''' SalEst_Comp and SalEst_Loca.
    ''' </summary>
    Dim Prop_Head_Comp_Code As Integer = 1
    Dim Prop_Head_Loca_Code As Integer = 1
    Dim Prop_Head_User_ID As String
    Dim Prop_Head_Ctr_Code As String
    Dim Prop_Head_SalesMan As Long

    ''' <summary>
    ''' Detail values, read by Insert_SalesEst_Detail. Prop_Dtl_Sno is also read by
    ''' Insert_SalesMan_Detail. On a reused instance, any field not reset still holds the previous
    ''' line's value.
    ''' </summary>
    Dim Prop_Dtl_Tran_Sum_Id As Integer
    Dim Prop_Dtl_No As Integer
    Dim Prop_Dtl_Sno As Integer
    Dim Prop_Dtl_Item_Code As Integer
    Dim Prop_Dtl_Qty As Double
    Dim Prop_Dtl_Mtr As Double
    Dim Prop_Dtl_Selling As Double
    Dim Prop_Dtl_Taxable_Selling As Double
    Dim Prop_Dtl_Taxable_PurcAmt As Double
    Dim Prop_Dtl_Mast_Selling As Double
    Dim Prop_Dtl_Mrp As Double
    Dim Prop_Dtl_Cust_Offer As String
    Dim Prop_Dtl_Formula_Id As Integer
    Dim Prop_Dtl_BasicAmt As Double
    Dim Prop_Dtl_Item_Disc_Perc As Double
    Dim Prop_Dtl_Item_Disc_Amt As Double
    Dim Prop_Dtl_Vat_Perc As Double
    Dim Prop_Dtl_Vat_Amt As Double
    Dim Prop_Dtl_Cash_Disc1_Amt As Double
    Dim Prop_Dtl_Net_Amt As Double
    ''' <summary>
    ''' These defaults are separate from the header's. Setting SalesEst_Head_Comp_Code to 2 leaves
    ''' the detail row at 1 unless SalesEst_Dtl_Comp_Code is set as well.
    ''' </summary>
    Dim Prop_Dtl_Comp_Code As Integer = 1
    Dim Prop_Dtl_Loca_Code As Integer = 1

    ''' <summary>
    ''' Each property below only reads or writes its backing field, with no range or blank checks.
    ''' Whatever is assigned reaches the SQL text as given.
    ''' </summary>
    Public Property SalesEst_Head_No() As Long
        Get
            Return Prop_Head_No
        End Get
        Set(ByVal Value As Long)
            Prop_Head_No = Value
        End Set
    End Property

    Public Property SalesEst_Head_RefNo() As Long
        Get
            Return Prop_Head_RefNo
        End Get
        Set(ByVal Value As Long)
            Prop_Head_RefNo = Value
        End Set
    End Property

    Public Property SalesEst_Head_Date() As Date
        Get
            Return Prop_Head_Date
        End Get
        Set(ByVal Value As Date)
            Prop_Head_Date = Value
        End Set
    End Property

    Public Property SalesEst_Head_Cust_Code() As Integer
        Get
            Return Prop_Head_Cust_Code
        End Get
        Set(ByVal Value As Integer)
            Prop_Head_Cust_Code = Value
        End Set
    End Property

    Public Property SalesEst_Head_Net_Amt() As Double
        Get
            Return Prop_Head_Net_Amt
        End Get
        Set(ByVal Value As Double)
            Prop_Head_Net_Amt = Value
        End Set
    End Property

    Public Property SalesEst_Head_Basic_Amt() As Double
        Get
            Return Prop_Head_Basic_Amt
        End Get
        Set(ByVal Value As Double)
            Prop_Head_Basic_Amt = Value
        End Set
    End Property

    Public Property SalesEst_Head_Item_Disc_Amt() As Double
        Get
            Return Prop_Head_Item_Disc_Amt
        End Get
        Set(ByVal Value As Double)
            Prop_Head_Item_Disc_Amt = Value
        End Set
    End Property

    Public Property SalesEst_Head_Vat_Amt() As Double
        Get
            Return Prop_Head_Vat_Amt
        End Get
        Set(ByVal Value As Double)
            Prop_Head_Vat_Amt = Value
        End Set
    End Property

    Public Property SalesEst_Head_Cash_Disc1_Perc() As Double
        Get
            Return Prop_Head_Cash_Disc1_Perc
        End Get
        Set(ByVal Value As Double)
            Prop_Head_Cash_Disc1_Perc = Value
        End Set
    End Property

    Public Property SalesEst_Head_Cash_Disc1_Amt() As Double
        Get
            Return Prop_Head_Cash_Disc1_Amt
        End Get
        Set(ByVal Value As Double)
            Prop_Head_Cash_Disc1_Amt = Value
        End Set
    End Property

    Public Property SalesEst_Head_Round_Off_Amt() As Double
        Get
            Return Prop_Head_Round_Off_Amt
        End Get
        Set(ByVal Value As Double)
            Prop_Head_Round_Off_Amt = Value
        End Set
    End Property

    Public Property SalesEst_Head_Total_Qty() As Double
        Get
            Return Prop_Head_Total_Qty
        End Get
        Set(ByVal Value As Double)
            Prop_Head_Total_Qty = Value
        End Set
    End Property

    Public Property SalesEst_Head_Token() As String
        Get
            Return Prop_Head_Token
        End Get
        Set(ByVal Value As String)
            Prop_Head_Token = Value
        End Set
    End Property

    Public Property SalesEst_Head_Time() As String
        Get
            Return Prop_Head_Time
        End Get
        Set(ByVal Value As String)
            Prop_Head_Time = Value
        End Set
    End Property

    Public Property SalesEst_Head_Status() As Integer
        Get
            Return Prop_Head_Status
        End Get
        Set(ByVal Value As Integer)
            Prop_Head_Status = Value
        End Set
    End Property

    Public Property SalesEst_Head_Comp_Code() As Integer
        Get
            Return Prop_Head_Comp_Code
        End Get
        Set(ByVal Value As Integer)
            Prop_Head_Comp_Code = Value
        End Set
    End Property

    Public Property SalesEst_Head_Loca_Code() As Integer
        Get
            Return Prop_Head_Loca_Code
        End Get
        Set(ByVal Value As Integer)
            Prop_Head_Loca_Code = Value
        End Set
    End Property

    Public Property SalesEst_Head_User_ID() As String
        Get
            Return Prop_Head_User_ID
        End Get
        Set(ByVal Value As String)
            Prop_Head_User_ID = Value
        End Set
    End Property

    Public Property SalesEst_Head_Ctr_Code() As String
        Get
            Return Prop_Head_Ctr_Code
        End Get
        Set(ByVal Value As String)
            Prop_Head_Ctr_Code = Value
        End Set
    End Property

    ''' <summary>
    ''' Only Insert_SalesMan_Detail reads this, as SalesMan_Code. The header insert leaves it out.
    ''' </summary>
    Public Property SalesEst_Head_SalesMan() As Long
        Get
            Return Prop_Head_SalesMan
        End Get
        Set(ByVal Value As Long)
            Prop_Head_SalesMan = Value
        End Set
    End Property

    ''' <summary>
    ''' Written to the SalEst_Batch_Code column of the detail row.
    ''' </summary>
    Public Property SalesEst_Dtl_Tran_SumId() As Integer
        Get
            Return Prop_Dtl_Tran_Sum_Id
        End Get
        Set(ByVal Value As Integer)
            Prop_Dtl_Tran_Sum_Id = Value
        End Set
    End Property

    Public Property SalesEst_Dtl_No() As Integer
        Get
            Return Prop_Dtl_No
        End Get
        Set(ByVal Value As Integer)
            Prop_Dtl_No = Value
        End Set
    End Property

    Public Property SalesEst_Dtl_Sno() As Integer
        Get
            Return Prop_Dtl_Sno
        End Get
        Set(ByVal Value As Integer)
            Prop_Dtl_Sno = Value
        End Set
    End Property

    Public Property SalesEst_Dtl_Item_Code() As Integer
        Get
            Return Prop_Dtl_Item_Code
        End Get
        Set(ByVal Value As Integer)
            Prop_Dtl_Item_Code = Value
        End Set
    End Property

    Public Property SalesEst_Dtl_Qty() As Double
        Get
            Return Prop_Dtl_Qty
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_Qty = Value
        End Set
    End Property

    ''' <summary>
    ''' Written to the SalEst_Meter column.
    ''' </summary>
    Public Property SalesEst_Dtl_Mtr() As Double
        Get
            Return Prop_Dtl_Mtr
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_Mtr = Value
        End Set
    End Property

    Public Property SalesEst_Dtl_Selling() As Double
        Get
            Return Prop_Dtl_Selling
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_Selling = Value
        End Set
    End Property

    Public Property SalesEst_Dtl_Taxable_Selling() As Double
        Get
            Return Prop_Dtl_Taxable_Selling
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_Taxable_Selling = Value
        End Set
    End Property

    Public Property SalesEst_Dtl_Taxable_PurcAmt() As Double
        Get
            Return Prop_Dtl_Taxable_PurcAmt
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_Taxable_PurcAmt = Value
        End Set
    End Property

    Public Property SalesEst_Dtl_Mast_Selling() As Double
        Get
            Return Prop_Dtl_Mast_Selling
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_Mast_Selling = Value
        End Set
    End Property

    Public Property SalesEst_Dtl_Mrp() As Double
        Get
            Return Prop_Dtl_Mrp
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_Mrp = Value
        End Set
    End Property

    ''' <summary>
    ''' Trimmed and quote-escaped before insert, so "  A'1 " is written as 'A''1'.
    ''' </summary>
    Public Property SalesEst_Dtl_Cust_Offer() As String
        Get
            Return Prop_Dtl_Cust_Offer
        End Get
        Set(ByVal Value As String)
            Prop_Dtl_Cust_Offer = Value
        End Set
    End Property

    Public Property SalesEst_Dtl_Formula_Id() As Integer
        Get
            Return Prop_Dtl_Formula_Id
        End Get
        Set(ByVal Value As Integer)
            Prop_Dtl_Formula_Id = Value
        End Set
    End Property

    Public Property SalesEst_Dtl_BasicAmt() As Double
        Get
            Return Prop_Dtl_BasicAmt
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_BasicAmt = Value
        End Set
    End Property

    Public Property SalesEst_Dtl_Item_Disc_Perc() As Double
        Get
            Return Prop_Dtl_Item_Disc_Perc
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_Item_Disc_Perc = Value
        End Set
    End Property

    Public Property SalesEst_Dtl_Item_Disc_Amt() As Double
        Get
            Return Prop_Dtl_Item_Disc_Amt
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_Item_Disc_Amt = Value
        End Set
    End Property

    Public Property SalesEst_Dtl_Vat_Perc() As Double
        Get
            Return Prop_Dtl_Vat_Perc
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_Vat_Perc = Value
        End Set
    End Property

    Public Property SalesEst_Dtl_Vat_Amt() As Double
        Get
            Return Prop_Dtl_Vat_Amt
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_Vat_Amt = Value
        End Set
    End Property

    Public Property SalesEst_Dtl_Cash_Disc1_Amt() As Double
        Get
            Return Prop_Dtl_Cash_Disc1_Amt
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_Cash_Disc1_Amt = Value
        End Set
    End Property

    Public Property SalesEst_Dtl_Net_Amt() As Double
        Get
            Return Prop_Dtl_Net_Amt
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_Net_Amt = Value
        End Set
    End Property

    Public Property SalesEst_Dtl_Comp_Code() As Integer
        Get
            Return Prop_Dtl_Comp_Code
        End Get
        Set(ByVal Value As Integer)
            Prop_Dtl_Comp_Code = Value
        End Set
    End Property

    Public Property SalesEst_Dtl_Loca_Code() As Integer
        Get
            Return Prop_Dtl_Loca_Code
        End Get
        Set(ByVal Value As Integer)
            Prop_Dtl_Loca_Code = Value
        End Set
    End Property

    ''' <summary>
    ''' Appends one header row to Tran_SalesEst_Head from the Prop_Head_ fields. It returns
    ''' String.Empty on success or the exception message on failure, the same convention
    ''' Unlock_Ticket checks for its audit helpers. Errors never escape as exceptions, so a caller
    ''' that ignores the result carries on after a failed insert.
    ''' </summary>
    Public Function Insert_SalesEst_Header(ByVal Con_Tran As ZendeNo.ClsConnection) As String

        Dim Temp_Msg As String
        Temp_Msg = String.Empty

        Try

            ' Values are appended in the same order as the 20 columns from GetSql_SalesRetHead.
            ' Adding or moving a column means changing both places together, or values land in the
            ' wrong columns or the counts no longer match.
            Sql_FullQuery = GetSql_SalesRetHead()

            Sql_FullQuery += " values "
            ' Numbers are put straight into the text with no quotes. A Prop_Head_No of 1052 gives
            ' "( 1052".
            Sql_FullQuery += "( " & Val(Prop_Head_No)
            Sql_FullQuery += ", " & Val(Prop_Head_RefNo)                                  'SalEst_Ref_No
            ' The date is written as an eight-digit year-month-day followed by a 24-hour time. The
            ' invariant culture keeps the digits and separators the same whatever the machine's
            ' regional settings.
            Sql_FullQuery += ", '" & Prop_Head_Date.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'"   'SalEst_Date
            Sql_FullQuery += ", " & Val(Prop_Head_Cust_Code)                              'SalEst_Cust_Code
            Sql_FullQuery += ", " & Val(Prop_Head_Net_Amt)                                'SalEst_Net_Amt
            Sql_FullQuery += ", " & Val(Prop_Head_Basic_Amt)                              'SalEst_Basic_Amt
            Sql_FullQuery += ", " & Val(Prop_Head_Item_Disc_Amt)                          'SalEst_Item_Disc_Amt
            Sql_FullQuery += ", " & Val(Prop_Head_Vat_Amt)                                'SalEst_Vat_Amt
            Sql_FullQuery += ", " & Val(Prop_Head_Cash_Disc1_Perc)                        'SalEst_Cash_Disc1_Perc
            Sql_FullQuery += ", " & Val(Prop_Head_Cash_Disc1_Amt)                         'SalEst_Cash_Disc1_Amt
            Sql_FullQuery += ", " & Val(Prop_Head_Round_Off_Amt)                          'SalEst_Round_Off_Amt
            Sql_FullQuery += ", " & Val(Prop_Head_Total_Qty)                              'SalEst_Total_Qty
            ' Single quotes are doubled so the value stays one SQL string literal: "A'1" becomes
            ' 'A''1'. A Nothing value comes out as the empty literal '' rather than NULL.
            Sql_FullQuery += ", '" & Replace(Prop_Head_Token, "'", "''") & "'"            'SalEst_Token
            Sql_FullQuery += ", '" & Replace(Prop_Head_Time, "'", "''") & "'"             'SalEst_Time
            Sql_FullQuery += ", " & Val(Prop_Head_Status)                                 'SalEst_Status
            Sql_FullQuery += ", " & Val(Prop_Head_Comp_Code)                              'SalEst_Comp
            Sql_FullQuery += ", " & Val(Prop_Head_Loca_Code)                              'SalEst_Loca
            Sql_FullQuery += ", '" & Replace(Prop_Head_User_ID, "'", "''") & "'"          'User_Id
            Sql_FullQuery += ", '" & Replace(Prop_Head_Ctr_Code, "'", "''") & "'"         'Ctr_Code
            ' Ts comes from the database server clock through getdate(). It is separate from the
            ' client-side Prop_Head_Date and Prop_Head_Time.
            Sql_FullQuery += ", getdate()"                                                'Ts
            Sql_FullQuery += ")"

            ' Runs on whatever connection and transaction the caller passed. Any failure, in
            ' building the text or executing it, ends in the Catch below.
            Con_Tran.Execute(Sql_FullQuery)

            Insert_SalesEst_Header = Temp_Msg

        Catch ex As Exception
            Insert_SalesEst_Header = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Builds the header column list and stores it in Sql_InsertQuery as well as returning it. Its
    ''' column order must match the values order in Insert_SalesEst_Header.
    ''' </summary>
    Private Function GetSql_SalesRetHead() As String
        Sql_InsertQuery = "Insert into Tran_SalesEst_Head "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " SalEst_No, SalEst_Ref_No, SalEst_Date"
        Sql_InsertQuery += ", SalEst_Cust_Code, SalEst_Net_Amt, SalEst_Basic_Amt"
        Sql_InsertQuery += ", SalEst_Item_Disc_Amt, SalEst_Vat_Amt, SalEst_Cash_Disc1_Perc"
        Sql_InsertQuery += ", SalEst_Cash_Disc1_Amt, SalEst_Round_Off_Amt, SalEst_Total_Qty"
        Sql_InsertQuery += ", SalEst_Token, SalEst_Time, SalEst_Status"
        Sql_InsertQuery += ", SalEst_Comp, SalEst_Loca"
        Sql_InsertQuery += ", User_Id, Ctr_Code"
        Sql_InsertQuery += ", Ts)"
        Return Sql_InsertQuery

    End Function

    ''' <summary>
    ''' Appends one line to Tran_SalesEst_Detail from the Prop_Dtl_ fields, plus two tax columns
    ''' derived from Prop_Dtl_Vat_Amt. It uses the same empty-string-or-message result as the header
    ''' insert. It writes no user or counter code.
    ''' </summary>
    Public Function Insert_SalesEst_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String

        Dim Temp_Msg As String
        Temp_Msg = String.Empty

        Try

            ' The 25 columns from GetSql_SalesRetDtl are matched by position with the 25 values
            ' below, the last being getdate().
            Sql_FullQuery = GetSql_SalesRetDtl()

            Sql_FullQuery += " values "
            ' Prop_Dtl_Tran_Sum_Id goes into SalEst_Batch_Code. Prop_Dtl_No is stored in
            ' SalEst_No, and nothing here ties it to the header's Prop_Head_No.
            Sql_FullQuery += "( " & Val(Prop_Dtl_Tran_Sum_Id)                               'SalEst_Batch_Code
            Sql_FullQuery += ", " & Val(Prop_Dtl_No)                                        'SalEst_No
            Sql_FullQuery += ", " & Val(Prop_Dtl_Sno)                                       'SalEst_Sno
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Code)                                 'SalEst_Item_Code
            Sql_FullQuery += ", " & Val(Prop_Dtl_Qty)                                       'SalEst_Qty
            Sql_FullQuery += ", " & Val(Prop_Dtl_Mtr)                                       'SalEst_Meter
            Sql_FullQuery += ", " & Val(Prop_Dtl_Selling)                                   'SalEst_Selling
            Sql_FullQuery += ", " & Val(Prop_Dtl_Taxable_Selling)                           'SalEst_Taxable_Selling
            Sql_FullQuery += ", " & Val(Prop_Dtl_Taxable_PurcAmt)                           'SalEst_Taxable_PurcAmt
            Sql_FullQuery += ", " & Val(Prop_Dtl_Mast_Selling)                              'SalEst_Mast_Selling
            Sql_FullQuery += ", " & Val(Prop_Dtl_Mrp)                                       'SalEst_MRP
            ' Trim runs before escaping, so surrounding spaces never reach the column. A Nothing
            ' offer is stored as ''.
            Sql_FullQuery += ", '" & Replace(Trim(Prop_Dtl_Cust_Offer), "'", "''") & "'"    'SalEst_Cust_Offer
            Sql_FullQuery += ", " & Val(Prop_Dtl_Formula_Id)                                'SalEst_Formula_Id
            Sql_FullQuery += ", " & Val(Prop_Dtl_BasicAmt)                                  'SalEst_Basic_Amt
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Disc_Perc)                            'SalEst_Item_Disc_Perc
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Disc_Amt)                             'SalEst_Item_Disc_Amt
            Sql_FullQuery += ", " & Val(Prop_Dtl_Vat_Perc)                                  'SalEst_Vat_Perc
            Sql_FullQuery += ", " & Val(Prop_Dtl_Vat_Amt)                                   'SalEst_Vat_Amt
            ' The same Vat_Amt is passed to Get_GST_Amt twice: False for the SalEst_Sgst_Amt value
            ' and True for SalEst_Cgst_Amt. Swapping the flags would swap the two columns.
            Sql_FullQuery += ", " & Val(Get_GST_Amt(Prop_Dtl_Vat_Amt, False))                 'SalEst_Sgst_Amt
            Sql_FullQuery += ", " & Val(Get_GST_Amt(Prop_Dtl_Vat_Amt, True))                  'SalEst_Cgst_Amt
            Sql_FullQuery += ", " & Val(Prop_Dtl_Cash_Disc1_Amt)                            'SalEst_Cash_Disc1_Amt
            Sql_FullQuery += ", " & Val(Prop_Dtl_Net_Amt)                                   'SalEst_Net_Amt
            Sql_FullQuery += ", " & Val(Prop_Dtl_Comp_Code)                                 'SalEst_Comp
            Sql_FullQuery += ", " & Val(Prop_Dtl_Loca_Code)                                 'SalEst_Loca
            ' Each detail row gets the server time at the moment it is executed, so lines written
            ' one by one can carry different Ts values.
            Sql_FullQuery += ", getdate()"                                                  'Ts
            Sql_FullQuery += ")"

            Con_Tran.Execute(Sql_FullQuery)

            Insert_SalesEst_Detail = Temp_Msg

        Catch ex As Exception
            Insert_SalesEst_Detail = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Builds the 25-name detail column list, including the SGST and CGST columns filled from
    ''' Get_GST_Amt. The order must stay in step with Insert_SalesEst_Detail.
    ''' </summary>
    Private Function GetSql_SalesRetDtl() As String
        Sql_InsertQuery = "Insert into Tran_SalesEst_Dtl "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " SalEst_Batch_Code, SalEst_No, SalEst_Sno"
        Sql_InsertQuery += ", SalEst_Item_Code, SalEst_Qty, SalEst_Meter"
        Sql_InsertQuery += ", SalEst_Selling, SalEst_Taxable_Selling, SalEst_Taxable_PurcAmt"
        Sql_InsertQuery += ", SalEst_Mast_Selling, SalEst_MRP, SalEst_Cust_Offer"
        Sql_InsertQuery += ", SalEst_Formula_Id, SalEst_Basic_Amt"
        Sql_InsertQuery += ", SalEst_Item_Disc_Perc, SalEst_Item_Disc_Amt, SalEst_Vat_Perc"
        Sql_InsertQuery += ", SalEst_Vat_Amt, SalEst_Sgst_Amt, SalEst_Cgst_Amt, SalEst_Cash_Disc1_Amt"
        Sql_InsertQuery += ", SalEst_Net_Amt"
        Sql_InsertQuery += ", SalEst_Comp, SalEst_Loca"
        Sql_InsertQuery += ", Ts)"
        Return Sql_InsertQuery

    End Function

    ''' <summary>
    ''' Writes one Tran_SalesManEst_Dtl row linking a bill line to a salesman. It takes its bill
    ''' number from the header field and its line number from the detail field, so both must be set
    ''' for the current line first. It returns an empty string or the exception message.
    ''' </summary>
    Public Function Insert_SalesMan_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String

        Dim Temp_Msg As String
        Temp_Msg = String.Empty

        Try

            Sql_FullQuery = GetSql_SalesManDtl()

            Sql_FullQuery += " values "
            ' Prop_Head_No is used here, not Prop_Dtl_No. If the header number is 1052 and the
            ' line is 3, the row is (1052, 3, code, 0).
            Sql_FullQuery += "( " & Val(Prop_Head_No)                                          'SalesMan_Bill_No
            Sql_FullQuery += ", " & Val(Prop_Dtl_Sno)                                         'SalesMan_Bill_Sno
            Sql_FullQuery += ", " & Val(Prop_Head_SalesMan)                                    'SalesMan_Code
            ' The commission is always written as 0; no field feeds it.
            Sql_FullQuery += ", " & 0                                                          'SalesMan_Commission
            Sql_FullQuery += ")"

            Con_Tran.Execute(Sql_FullQuery)

            Insert_SalesMan_Detail = Temp_Msg

        Catch ex As Exception
            Insert_SalesMan_Detail = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Four columns and no Ts column, unlike the header and detail lists. Insert_SalesMan_Detail
    ''' therefore appends exactly four values and no getdate().
    ''' </summary>
    Private Function GetSql_SalesManDtl() As String
        Sql_InsertQuery = "Insert into Tran_SalesManEst_Dtl "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " SalesMan_Bill_No, SalesMan_Bill_Sno, SalesMan_Code, SalesMan_Commission)"
        Return Sql_InsertQuery

    End Function

End Class
