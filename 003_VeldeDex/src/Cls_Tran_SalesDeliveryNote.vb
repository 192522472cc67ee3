''' <summary>
''' Holds the header of one sales delivery note and one of its detail lines as plain properties, and
''' writes them to the Tran_SalesDn_Head, Tran_SalesDn_Dtl and Tran_SalesDn_Head_Note tables as
''' literal INSERT statements run through the ZendeNo.ClsConnection the caller passes in. Each
''' insert method asks a private builder for the column list, then appends a values list read
''' straight from the backing fields, in the same order. Insert_SalesDn_Header also writes the note
''' row when a note is present. All three insert methods return an empty string on success and the
''' exception message otherwise, so callers test the returned text rather than catch exceptions. The
''' two query-text fields are shared by every method and rebuilt on each call, so one instance
''' builds one statement at a time.
''' </summary>
Public Class Cls_Tran_SalesDeliveryNote
    ''' <summary>
    ''' Holds the column-list part of the current INSERT; each GetSql_ builder overwrites it, and
    ''' the insert methods then copy it into Sql_FullQuery.
    ''' </summary>
    Private Sql_InsertQuery As String
    Private Sql_ValueQuery As String
    ''' <summary>
    ''' Holds the complete statement being built; each insert method starts it over from its
    ''' builder's result, so nothing from an earlier call carries into the next one.
    ''' </summary>
    Private Sql_FullQuery As String

    ''' <summary>
    ''' Header number; it is written both to the header row and, as the link, to the note row.
    ''' </summary>
    Private Prop_Head_No As Long
    Private Prop_Head_RefNo As Long
    Private Prop_Head_Prefix As String
    Private Prop_Head_BookType As Integer
    Private Prop_Head_Date As Date
    Private Prop_Head_Cust_Code As Integer
    Private Prop_Head_Net_Amt As Double
    Private Prop_Head_Basic_Amt As Double
    Private Prop_Head_Item_Disc_Amt As Double
    Private Prop_Head_Item_Disc2_Amt As Double
    Private Prop_Head_Vat_Amt As Double
    Private Prop_Head_Cash_Disc1_Perc As Double
    Private Prop_Head_Cash_Disc1_Amt As Double
    Private Prop_Head_Cash_Disc2_Perc As Double
    Private Prop_Head_Cash_Disc2_Amt As Double
    Private Prop_Head_Round_Off_Amt As Double
    Private Prop_Head_Profit_Amt As Double
    Private Prop_Head_Total_Qty As Double
    Private Prop_Head_Time As String
    Private Prop_Head_Note As String
    Private Prop_Head_Status As Integer
    ''' <summary>
    ''' Company and location default to 1, so a note saved without setting them is stamped with 1;
    ''' the header pair is separate from the detail pair below.
    ''' </summary>
    Private Prop_Head_Comp_Code As Integer = 1
    Private Prop_Head_Loca_Code As Integer = 1
    Private Prop_Head_User_ID As String
    Private Prop_Head_Ctr_Code As String

    ''' <summary>
    ''' Detail fields describe a single line only, so each line of a note needs these fields set
    ''' again and Insert_SalesDn_Detail called once per line.
    ''' </summary>
    Private Prop_Dtl_Tran_Sum_Id As Integer
    Private Prop_Dtl_No As Integer
    Private Prop_Dtl_Sno As Integer
    Private Prop_Dtl_Item_Code As Integer
    Private Prop_Dtl_Qty As Double
    Private Prop_Dtl_Mtr As Double
    Private Prop_Dtl_Free_Qty As Double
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
    Private Prop_Dtl_Cash_Disc1_Amt As Double
    Private Prop_Dtl_Cash_Disc2_Amt As Double
    Private Prop_Dtl_Net_Amt As Double
    ''' <summary>
    ''' Detail company and location also default to 1 and are not copied from the header values; set
    ''' both pairs when they differ from 1.
    ''' </summary>
    Private Prop_Dtl_Comp_Code As Integer = 1
    Private Prop_Dtl_Loca_Code As Integer = 1

#Region "Sales_Dn Head"
    ''' <summary>
    ''' The header properties only read and write their backing fields, with no checks; nothing is
    ''' validated until the values are turned into SQL text at insert time.
    ''' </summary>
    Public Property SalesDn_Head_No() As Long
        Get
            Return Prop_Head_No
        End Get
        Set(ByVal value As Long)
            Prop_Head_No = value
        End Set
    End Property
    Public Property SalesDn_Head_RefNo() As Long
        Get
            Return Prop_Head_RefNo
        End Get
        Set(ByVal value As Long)
            Prop_Head_RefNo = value
        End Set
    End Property
    Public Property SalesDn_Head_Prefix() As String
        Get
            Return Prop_Head_Prefix
        End Get
        Set(ByVal value As String)
            Prop_Head_Prefix = value
        End Set
    End Property
    Public Property SalesDn_Head_BookType() As Integer
        Get
            Return Prop_Head_BookType
        End Get
        Set(ByVal value As Integer)
            Prop_Head_BookType = value
        End Set
    End Property
    Public Property SalesDn_Head_Date() As Date
        Get
            Return Prop_Head_Date
        End Get
        Set(ByVal value As Date)
            Prop_Head_Date = value
        End Set
    End Property
    Public Property SalesDn_Head_Cust_Code() As Integer
        Get
            Return Prop_Head_Cust_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Cust_Code = value
        End Set
    End Property
    Public Property SalesDn_Head_Net_Amt() As Double
        Get
            Return Prop_Head_Net_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Net_Amt = value
        End Set
    End Property
    Public Property SalesDn_Head_Basic_Amt() As Double
        Get
            Return Prop_Head_Basic_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Basic_Amt = value
        End Set
    End Property
    Public Property SalesDn_Head_Item_Disc_Amt() As Double
        Get
            Return Prop_Head_Item_Disc_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Item_Disc_Amt = value
        End Set
    End Property
    Public Property SalesDn_Head_Item_Disc2_Amt() As Double
        Get
            Return Prop_Head_Item_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Item_Disc2_Amt = value
        End Set
    End Property
    Public Property SalesDn_Head_Vat_Amt() As Double
        Get
            Return Prop_Head_Vat_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Vat_Amt = value
        End Set
    End Property
    Public Property SalesDn_Head_Cash_Disc1_Perc() As Double
        Get
            Return Prop_Head_Cash_Disc1_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc1_Perc = value
        End Set
    End Property
    Public Property SalesDn_Head_Cash_Disc1_Amt() As Double
        Get
            Return Prop_Head_Cash_Disc1_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc1_Amt = value
        End Set
    End Property
    Public Property SalesDn_Head_Cash_Disc2_Perc() As Double
        Get
            Return Prop_Head_Cash_Disc2_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc2_Perc = value
        End Set
    End Property
    Public Property SalesDn_Head_Cash_Disc2_Amt() As Double
        Get
            Return Prop_Head_Cash_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc2_Amt = value
        End Set
    End Property
    Public Property SalesDn_Head_Round_Off_Amt() As Double
        Get
            Return Prop_Head_Round_Off_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Round_Off_Amt = value
        End Set
    End Property
    Public Property SalesDn_Head_Profit_Amt() As Double
        Get
            Return Prop_Head_Profit_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Profit_Amt = value
        End Set
    End Property
    Public Property SalesDn_Head_Total_Qty() As Double
        Get
            Return Prop_Head_Total_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Head_Total_Qty = value
        End Set
    End Property
    Public Property SalesDn_Head_Time() As String
        Get
            Return Prop_Head_Time
        End Get
        Set(ByVal value As String)
            Prop_Head_Time = value
        End Set
    End Property
    Public Property SalesDn_Head_Note() As String
        Get
            Return Prop_Head_Note
        End Get
        Set(ByVal value As String)
            Prop_Head_Note = value
        End Set
    End Property
    Public Property SalesDn_Head_Status() As Integer
        Get
            Return Prop_Head_Status
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Status = value
        End Set
    End Property
    Public Property SalesDn_Head_Comp_Code() As Integer
        Get
            Return Prop_Head_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Comp_Code = value
        End Set
    End Property
    Public Property SalesDn_Head_Loca_Code() As Integer
        Get
            Return Prop_Head_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Loca_Code = value
        End Set
    End Property
    Public Property SalesDn_Head_User_ID() As String
        Get
            Return Prop_Head_User_ID
        End Get
        Set(ByVal value As String)
            Prop_Head_User_ID = value
        End Set
    End Property
    Public Property SalesDn_Head_Ctr_Code() As String
        Get
            Return Prop_Head_Ctr_Code
        End Get
        Set(ByVal value As String)
            Prop_Head_Ctr_Code = value
        End Set
    End Property
#End Region
#Region "SalesDn Detail"
    ''' <summary>
    ''' Despite the property name, this value is written to the SalDn_Batch_Code column of the
    ''' detail row.
    ''' </summary>
    Public Property SalesDn_Dtl_Tran_SumId() As Integer
        Get
            Return Prop_Dtl_Tran_Sum_Id
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Tran_Sum_Id = value
        End Set
    End Property
    Public Property SalesDn_Dtl_No() As Integer
        Get
            Return Prop_Dtl_No
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_No = value
        End Set
    End Property
    Public Property SalesDn_Dtl_Sno() As Integer
        Get
            Return Prop_Dtl_Sno
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Sno = value
        End Set
    End Property
    Public Property SalesDn_Dtl_Item_Code() As Integer
        Get
            Return Prop_Dtl_Item_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Item_Code = value
        End Set
    End Property
    Public Property SalesDn_Dtl_Qty() As Double
        Get
            Return Prop_Dtl_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Qty = value
        End Set
    End Property
    Public Property SalesDn_Dtl_Mtr() As Double
        Get
            Return Prop_Dtl_Mtr
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Mtr = value
        End Set
    End Property
    Public Property SalesDn_Dtl_Free_Qty() As Double
        Get
            Return Prop_Dtl_Free_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Free_Qty = value
        End Set
    End Property
    Public Property SalesDn_Dtl_Selling() As Double
        Get
            Return Prop_Dtl_Selling
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Selling = value
        End Set
    End Property
    Public Property SalesDn_Dtl_Taxable_Selling() As Double
        Get
            Return Prop_Dtl_Taxable_Selling
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Taxable_Selling = value
        End Set
    End Property
    Public Property SalesDn_Dtl_Taxable_PurcAmt() As Double
        Get
            Return Prop_Dtl_Taxable_PurcAmt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Taxable_PurcAmt = value
        End Set
    End Property
    Public Property SalesDn_Dtl_Mast_Selling() As Double
        Get
            Return Prop_Dtl_Mast_Selling
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Mast_Selling = value
        End Set
    End Property
    Public Property SalesDn_Dtl_Mrp() As Double
        Get
            Return Prop_Dtl_Mrp
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Mrp = value
        End Set
    End Property
    Public Property SalesDn_Dtl_Cust_Offer() As String
        Get
            Return Prop_Dtl_Cust_Offer
        End Get
        Set(ByVal value As String)
            Prop_Dtl_Cust_Offer = value
        End Set
    End Property
    Public Property SalesDn_Dtl_Profit_Amt() As Double
        Get
            Return Prop_Dtl_Profit_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Profit_Amt = value
        End Set
    End Property
    Public Property SalesDn_Dtl_Formula_Id() As Integer
        Get
            Return Prop_Dtl_Formula_Id
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Formula_Id = value
        End Set
    End Property
    Public Property SalesDn_Dtl_BasicAmt() As Double
        Get
            Return Prop_Dtl_BasicAmt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_BasicAmt = value
        End Set
    End Property
    Public Property SalesDn_Dtl_Item_Disc_Perc() As Double
        Get
            Return Prop_Dtl_Item_Disc_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc_Perc = value
        End Set
    End Property
    Public Property SalesDn_Dtl_Item_Disc_Amt() As Double
        Get
            Return Prop_Dtl_Item_Disc_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc_Amt = value
        End Set
    End Property
    Public Property SalesDn_Dtl_Vat_Perc() As Double
        Get
            Return Prop_Dtl_Vat_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Vat_Perc = value
        End Set
    End Property
    Public Property SalesDn_Dtl_Vat_Amt() As Double
        Get
            Return Prop_Dtl_Vat_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Vat_Amt = value
        End Set
    End Property
    Public Property SalesDn_Dtl_Cash_Disc1_Amt() As Double
        Get
            Return Prop_Dtl_Cash_Disc1_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cash_Disc1_Amt = value
        End Set
    End Property
    Public Property SalesDn_Dtl_Item_Disc2_Perc() As Double
        Get
            Return Prop_Dtl_Item_Disc2_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc2_Perc = value
        End Set
    End Property
    Public Property SalesDn_Dtl_Item_Disc2_Amt() As Double
        Get
            Return Prop_Dtl_Item_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc2_Amt = value
        End Set
    End Property
    Public Property SalesDn_Dtl_Cash_Disc2_Amt() As Double
        Get
            Return Prop_Dtl_Cash_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cash_Disc2_Amt = value
        End Set
    End Property
    Public Property SalesDn_Dtl_Net_Amt() As Double
        Get
            Return Prop_Dtl_Net_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Net_Amt = value
        End Set
    End Property
    Public Property SalesDn_Dtl_Comp_Code() As Integer
        Get
            Return Prop_Dtl_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Comp_Code = value
        End Set
    End Property
    Public Property SalesDn_Dtl_Loca_Code() As Integer
        Get
            Return Prop_Dtl_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Loca_Code = value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Writes one header row and, when the note is not blank, its note row, returning an empty
    ''' string when both succeed and the error text when either fails.
    ''' </summary>
    Public Function Insert_SalesDn_Header(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim Str_Err As String = String.Empty
        Try
            ' The values below are positional, so they must stay in the same order as the column
            ' list from GetSql_SalesHead; adding a column means adding its value at the same place
            ' in both.
            Sql_FullQuery = GetSql_SalesHead()
            Sql_FullQuery &= " values "
            ' Val turns each numeric field into a Double, which is then concatenated as text into
            ' the statement unquoted.
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Head_No) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_RefNo) & ""
            ' Single quotes are doubled so a quote inside the prefix stays part of the string
            ' literal instead of ending it; an unset prefix is written as an empty quoted string.
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Head_Prefix, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_BookType) & ""
            ' The date is written as yyyyMMdd HH:mm:ss, which the database reads the same whatever the
            ' regional settings.
            Sql_FullQuery = Sql_FullQuery & ", '" & Prop_Head_Date.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cust_Code) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Net_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Basic_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Item_Disc_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Item_Disc2_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Vat_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cash_Disc1_Perc) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cash_Disc1_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cash_Disc2_Perc) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cash_Disc2_Amt) & ""
            ' Profit is written before round-off here, matching the column list, even though the
            ' properties declare them in the other order.
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Profit_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Round_Off_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Total_Qty) & ""
            ' The time is stored as whatever text the caller set; it is separate from the date
            ' value written earlier.
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Head_Time, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Status) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Comp_Code) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Loca_Code) & ""
            ' User and counter codes are text columns, so they are quoted and have their quotes
            ' doubled like the other strings.
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Head_User_ID, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Head_Ctr_Code, "'", "''") & "'"

            ' The Ts column gets the database server's current time at insert, independent of the
            ' note date the caller supplied.
            Sql_FullQuery &= ", getdate()"
            Sql_FullQuery &= ")"
            ' Sending the header first means the note row is only written after the header insert
            ' has succeeded; a failure here jumps to the Catch and skips the note.
            Con_Tran.Execute(Sql_FullQuery)
            ' Appending an empty string turns an unset note into an empty string before trimming,
            ' so both an unset note and one made only of spaces skip the note insert.
            If Trim(Prop_Head_Note & "") <> "" Then
                Str_Err = Insert_SalesDn_Header_Note(Con_Tran)
                If Str_Err <> "" Then
                    ' The note error is rethrown so that the single Catch below returns it; the
                    ' header row has already been sent by then, so whether it stays depends on the
                    ' connection the caller passed.
                    Throw New Exception(Str_Err)
                End If
            End If
            ' Str_Err is still empty when no note was written or the note insert succeeded.
            Return Str_Err

        Catch ex As Exception
            ' Any failure, from the header insert, the note insert or building the text, ends
            ' here, so the method never throws to its caller.
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Builds the header column list that Insert_SalesDn_Header completes; it has 25 columns, the
    ''' last being Ts, which gets the server time.
    ''' </summary>
    Private Function GetSql_SalesHead() As String
        Sql_InsertQuery = "Insert into Tran_SalesDn_Head "
        Sql_InsertQuery &= "("
        ' The first five columns take the number, reference number, prefix, book type and date in
        ' that order.
        Sql_InsertQuery &= " SalDn_No, SalDn_Ref_No, SalDn_Prefix, SalDn_Book_Type, SalDn_Date"
        Sql_InsertQuery &= ", SalDn_Cust_Code, SalDn_Net_Amt, SalDn_Basic_Amt"
        Sql_InsertQuery &= ", SalDn_Item_Disc_Amt, SalDn_Item_Disc2_Amt, SalDn_Vat_Amt, SalDn_Cash_Disc1_Perc"
        Sql_InsertQuery &= ", SalDn_Cash_Disc1_Amt, SalDn_Cash_Disc2_Perc, SalDn_Cash_Disc2_Amt"
        Sql_InsertQuery &= ", SalDn_Profit_Amt, SalDn_Round_Off_Amt, SalDn_Total_Qty, SalDn_Time, SalDn_Status"
        Sql_InsertQuery &= ", SalDn_Comp, SalDn_Loca"
        Sql_InsertQuery &= ", User_Id, Ctr_Code"
        Sql_InsertQuery &= ", Ts)"
        Return Sql_InsertQuery
    End Function
    ''' <summary>
    ''' Writes one detail row from the current detail fields and returns an empty string on success
    ''' or the exception message on failure.
    ''' </summary>
    Public Function Insert_SalesDn_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim Str_Err As String = String.Empty
        Try
            ' As for the header, the values must follow the column list from GetSql_SalesDtl
            ' position by position; that list has 30 columns.
            Sql_FullQuery = GetSql_SalesDtl()
            Sql_FullQuery &= " values "
            ' The first value fills SalDn_Batch_Code and the next one SalDn_No, which is the
            ' detail number field, not the header number.
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Dtl_Tran_Sum_Id) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_No) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Sno) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Code) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Qty) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Mtr) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Free_Qty) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Selling) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Taxable_Selling) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Taxable_PurcAmt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Mast_Selling) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Mrp) & ""
            ' Only the customer offer text is trimmed before quoting; an offer of spaces alone is
            ' stored as an empty string.
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Trim(Prop_Dtl_Cust_Offer), "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Profit_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Formula_Id) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_BasicAmt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Disc_Perc) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Disc_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Disc2_Perc) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Disc2_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Vat_Perc) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Vat_Amt) & ""
            ' The result of Get_GST_Amt on the VAT amount with False fills SalDn_Sgst_Amt, the
            ' column that follows SalDn_Vat_Amt in the list.
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Get_GST_Amt(Prop_Dtl_Vat_Amt, False)) & ""
            ' The same call with True fills SalDn_Cgst_Amt; swapping these two lines would swap
            ' the stored amounts between the two columns.
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Get_GST_Amt(Prop_Dtl_Vat_Amt, True)) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Cash_Disc1_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Cash_Disc2_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Net_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Comp_Code) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Loca_Code) & ""

            ' The detail row is also stamped with the server time through Ts.
            Sql_FullQuery &= ", getdate()"
            Sql_FullQuery &= ")"
            ' Each call sends exactly one row; lines are not batched.
            Con_Tran.Execute(Sql_FullQuery)
            Return Str_Err
        Catch ex As Exception
            ' Errors come back as text, so a caller looping over lines has to check each return
            ' value to find a failed line.
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Builds the detail column list; the order here fixes the order of the values appended in
    ''' Insert_SalesDn_Detail.
    ''' </summary>
    Private Function GetSql_SalesDtl() As String
        Sql_InsertQuery = "Insert into Tran_SalesDn_Dtl "
        Sql_InsertQuery &= "("
        Sql_InsertQuery &= " SalDn_Batch_Code, SalDn_No, SalDn_Sno"
        Sql_InsertQuery &= ", SalDn_Item_Code, SalDn_Qty, SalDn_Meter, SalDn_Free_Qty"
        Sql_InsertQuery &= ", SalDn_Selling, SalDn_Taxable_Selling, SalDn_Taxable_PurcAmt"
        Sql_InsertQuery &= ", SalDn_Mast_Selling, SalDn_MRP, SalDn_Cust_Offer"
        Sql_InsertQuery &= ", SalDn_Profit_Amt, SalDn_Formula_Id, SalDn_Basic_Amt"
        Sql_InsertQuery &= ", SalDn_Item_Disc_Perc, SalDn_Item_Disc_Amt, SalDn_Item_Disc2_Perc, SalDn_Item_Disc2_Amt"
        ' The two GST columns sit between the VAT amount and the cash discount amounts, which is
        ' why the two Get_GST_Amt values are appended at that point.
        Sql_InsertQuery &= ", SalDn_Vat_Perc, SalDn_Vat_Amt, SalDn_Sgst_Amt, SalDn_Cgst_Amt, SalDn_Cash_Disc1_Amt, SalDn_Cash_Disc2_Amt"
        Sql_InsertQuery &= ", SalDn_Net_Amt"
        Sql_InsertQuery &= ", SalDn_Comp, SalDn_Loca"
        Sql_InsertQuery &= ", Ts)"
        Return Sql_InsertQuery

    End Function
    ''' <summary>
    ''' Writes the note row for the current header number; Insert_SalesDn_Header calls it only for a
    ''' non-blank note, but it is public and can also be called directly.
    ''' </summary>
    Public Function Insert_SalesDn_Header_Note(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim Str_Err As String = String.Empty
        Try
            Sql_FullQuery = GetSql_SalesDnHeadNote()
            Sql_FullQuery &= " values "
            ' The header number links the note to its header row, so it must be the same value
            ' used when the header was inserted.
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Head_No) & ""
            ' The note is written with its quotes doubled and without trimming, so leading and
            ' trailing spaces are kept as entered.
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Head_Note, "'", "''") & "'"
            Sql_FullQuery &= ")"
            Con_Tran.Execute(Sql_FullQuery)
            Return Str_Err
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' The note table takes only the header number and the text, with no Ts, company or location
    ''' columns.
    ''' </summary>
    Private Function GetSql_SalesDnHeadNote() As String
        Sql_InsertQuery = "Insert into Tran_SalesDn_Head_Note "
        Sql_InsertQuery &= "("
        ' Two columns, matched in order by the two values appended in Insert_SalesDn_Header_Note.
        Sql_InsertQuery &= " SalDn_No, SalDn_Note)"
        Return Sql_InsertQuery
    End Function
End Class
