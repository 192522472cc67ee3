''' <summary>
''' Holds the fields of one voucher and writes them to the database as literal INSERT statements,
''' run on a connection the caller passes in. Insert_Voucher writes the main row to Tran_Voucher,
''' Insert_Tran_voucher_With_Gst writes a GST row to Tran_Voucher_Gst_Dtl, and
''' Insert_Tran_voucher_Expense_Outstanding writes an outstanding row to Tran_Voucher_Outstanding.
''' All three read the same property-backed fields, so a ledger code, voucher number, date and
''' amount set once feed every row. Each insert method takes the table and column list from a
''' private builder and appends a VALUES list in the same order. Each returns an empty string on
''' success or the exception message on failure.
''' </summary>
Public Class Cls_Tran_Voucher
    ''' <summary>
    ''' Working buffers shared by the methods. Each insert call overwrites Sql_FullQuery from the
    ''' start, so no text carries over from an earlier call.
    ''' </summary>
    Dim Sql_InsertQuery, Sql_ValueQuery, Sql_FullQuery As String

    Dim Prop_Vou_Ledger_Code As Integer
    Dim Prop_Vou_Tran_Type As Integer
    Dim Prop_Vou_Date As Date
    Dim Prop_Vou_No As Long
    Dim Prop_Vou_RefNo As Long
    Dim Prop_Vou_Amt As Double
    Dim Prop_Vou_Remarks As String

    ''' <summary>
    ''' The payment fields fill only the payment columns of the main voucher row; the GST and
    ''' outstanding inserts don't read them.
    ''' </summary>
    Dim Prop_Vou_Paym_Type As Integer
    Dim Prop_Vou_Paym_RefNo As String
    Dim Prop_Vou_Paym_RefDt As Date
    Dim Prop_Vou_Paym_RefName As String
    Dim Prop_Vou_Book_Type As Integer
    Dim Prop_Vou_Comp_Code As Integer
    Dim Prop_Vou_Loca_Code As Integer
    Dim Prop_Vou_User_ID As String
    Dim Prop_Vou_Ctr_Code As String

    ''' <summary>
    ''' The invoice number and date go only into the outstanding row. The date is kept as text and
    ''' converted through CStr and CDate by Voucher_Invoice_Date.
    ''' </summary>
    Dim Prop_vou_Inv_No As String
    Dim Prop_Vou_Inv_Date As String

    ''' <summary>
    ''' The GST fields feed only Insert_Tran_voucher_With_Gst. The percent is a Long, so it is
    ''' written as a whole number such as 18. The SGST, CGST and IGST amounts are written exactly as
    ''' the caller sets them; nothing here derives them from the percent.
    ''' </summary>
    Dim Prop_Gst_Perc As Long
    Dim Prop_Exp_SgstAmt As Double
    Dim Prop_Exp_CgstAmt As Double
    Dim Prop_Exp_IgstAmt As Double
    Dim Prop_Ledger_GstNum As String

    Public Sub New()
    End Sub

    Public Property Voucher_Ledger_Code As Integer
        Get
            Return Prop_Vou_Ledger_Code
        End Get
        Set(value As Integer)
            Prop_Vou_Ledger_Code = value
        End Set
    End Property

    Public Property Voucher_Tran_Type As Integer
        Get
            Return Prop_Vou_Tran_Type
        End Get
        Set(value As Integer)
            Prop_Vou_Tran_Type = value
        End Set
    End Property

    Public Property Voucher_Date As Date
        Get
            Return Prop_Vou_Date
        End Get
        Set(value As Date)
            Prop_Vou_Date = value
        End Set
    End Property

    Public Property Voucher_No As Long
        Get
            Return Prop_Vou_No
        End Get
        Set(value As Long)
            Prop_Vou_No = value
        End Set
    End Property

    Public Property Voucher_RefNo As Long
        Get
            Return Prop_Vou_RefNo
        End Get
        Set(value As Long)
            Prop_Vou_RefNo = value
        End Set
    End Property

    Public Property Voucher_Amt As Double
        Get
            Return Prop_Vou_Amt
        End Get
        Set(value As Double)
            Prop_Vou_Amt = value
        End Set
    End Property

    Public Property Voucher_Remarks As String
        Get
            Return Prop_Vou_Remarks
        End Get
        Set(value As String)
            Prop_Vou_Remarks = value
        End Set
    End Property

    Public Property Voucher_Paym_Type As Integer
        Get
            Return Prop_Vou_Paym_Type
        End Get
        Set(value As Integer)
            Prop_Vou_Paym_Type = value
        End Set
    End Property

    Public Property Voucher_Paym_RefNo As String
        Get
            Return Prop_Vou_Paym_RefNo
        End Get
        Set(value As String)
            Prop_Vou_Paym_RefNo = value
        End Set
    End Property

    Public Property Voucher_Paym_RefDt As Date
        Get
            Return Prop_Vou_Paym_RefDt
        End Get
        Set(value As Date)
            Prop_Vou_Paym_RefDt = value
        End Set
    End Property

    Public Property Voucher_Paym_RefName As String
        Get
            Return Prop_Vou_Paym_RefName
        End Get
        Set(value As String)
            Prop_Vou_Paym_RefName = value
        End Set
    End Property

    Public Property Voucher_Book_Type As Integer
        Get
            Return Prop_Vou_Book_Type
        End Get
        Set(value As Integer)
            Prop_Vou_Book_Type = value
        End Set
    End Property

    Public Property Voucher_Comp_Code As Integer
        Get
            Return Prop_Vou_Comp_Code
        End Get
        Set(value As Integer)
            Prop_Vou_Comp_Code = value
        End Set
    End Property

    Public Property Voucher_Loca_Code As Integer
        Get
            Return Prop_Vou_Loca_Code
        End Get
        Set(value As Integer)
            Prop_Vou_Loca_Code = value
        End Set
    End Property

    Public Property Voucher_User_ID As String
        Get
            Return Prop_Vou_User_ID
        End Get
        Set(value As String)
            Prop_Vou_User_ID = value
        End Set
    End Property

    Public Property Voucher_Ctr_Code As String
        Get
            Return Prop_Vou_Ctr_Code
        End Get
        Set(value As String)
            Prop_Vou_Ctr_Code = value
        End Set
    End Property

    Public Property Voucher_Exp_SgstAmt() As Double
        Get
            Return Prop_Exp_SgstAmt
        End Get
        Set(ByVal value As Double)
            Prop_Exp_SgstAmt = value
        End Set
    End Property

    Public Property Voucher_Exp_cgstAmt() As Double
        Get
            Return Prop_Exp_CgstAmt
        End Get
        Set(ByVal value As Double)
            Prop_Exp_CgstAmt = value
        End Set
    End Property

    Public Property Voucher_Exp_IgstAmt() As Double
        Get
            Return Prop_Exp_IgstAmt
        End Get
        Set(ByVal value As Double)
            Prop_Exp_IgstAmt = value
        End Set
    End Property

    Public Property Voucher_Gst_Perc() As Long
        Get
            Return Prop_Gst_Perc
        End Get
        Set(value As Long)
            Prop_Gst_Perc = value
        End Set
    End Property

    Public Property Voucher_Ledger_Gstnum As String
        Get
            Return Prop_Ledger_GstNum
        End Get
        Set(value As String)
            Prop_Ledger_GstNum = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by a String rather than a Date: the setter stores CStr(value) and the getter parses
    ''' that text back with CDate. The outstanding insert tests this text for empty to tell whether
    ''' a date was given.
    ''' </summary>
    Public Property Voucher_Invoice_Date() As Date
        Get
            Return CDate(Prop_Vou_Inv_Date)
        End Get
        Set(ByVal value As Date)
            Prop_Vou_Inv_Date = CStr(value)
        End Set
    End Property

    Public Property Voucher_Invoice_Number() As String
        Get
            Return Prop_vou_Inv_No
        End Get
        Set(ByVal value As String)
            Prop_vou_Inv_No = value
        End Set
    End Property

    ''' <summary>
    ''' Builds and runs one INSERT into Tran_Voucher. An exception from building the text or from
    ''' Execute is caught and its message returned, so callers check for a non-empty result instead
    ''' of catching. An empty string means the statement was sent.
    ''' </summary>
    Public Function Insert_Voucher(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim ErrorStr As String = String.Empty
        Try
            'Open
            Sql_FullQuery = GetSql_Vou()
            ' The VALUES list must match GetSql_Vou's 18 columns one for one and in order, so
            ' adding or moving a column means changing both places.
            Sql_FullQuery += " values "
            Sql_FullQuery += "( " & Val(Prop_Vou_Ledger_Code)
            Sql_FullQuery += ", " & Val(Prop_Vou_Tran_Type)
            ' The date goes in as invariant text (Sql_Date_Text), whatever the client's culture.
            Sql_FullQuery += ", '" & Sql_Date_Text(Prop_Vou_Date) & "'"
            Sql_FullQuery += ", " & Val(Prop_Vou_No)
            Sql_FullQuery += ", " & Val(Prop_Vou_RefNo)
            Sql_FullQuery += ", " & Val(Prop_Vou_Amt)
            ' Text fields double each single quote so the quote stays inside the SQL literal, e.g.
            ' it's becomes 'it''s'.
            Sql_FullQuery += ", '" & Replace(Prop_Vou_Remarks, "'", "''") & "'"
            Sql_FullQuery += ", " & Val(Prop_Vou_Paym_Type)
            Sql_FullQuery += ", '" & Replace(Prop_Vou_Paym_RefNo, "'", "''") & "'"
            Sql_FullQuery += ", '" & Sql_Date_Text(Prop_Vou_Paym_RefDt) & "'"
            Sql_FullQuery += ", '" & Replace(Prop_Vou_Paym_RefName, "'", "''") & "'"
            Sql_FullQuery += ", " & Val(Prop_Vou_Book_Type)
            Sql_FullQuery += ", " & Val(Prop_Vou_Comp_Code)
            Sql_FullQuery += ", " & Val(Prop_Vou_Loca_Code)
            ' Vouch_AccVouc_No is always written as 0 here; no property of this class feeds it.
            Sql_FullQuery += ", " & 0
            Sql_FullQuery += ", '" & Replace(Prop_Vou_User_ID, "'", "''") & "'"
            Sql_FullQuery += ", '" & Replace(Prop_Vou_Ctr_Code, "'", "''") & "'"
            ' Ts takes the database server's clock through getdate(), not the client-side
            ' Voucher_Date.
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"
            Con_Tran.Execute(Sql_FullQuery)
            'Close
            Return ErrorStr
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Returns the INSERT head, meaning the table and column list, for the main voucher row;
    ''' Insert_Voucher appends the values to it.
    ''' </summary>
    Private Function GetSql_Vou() As String
        Sql_InsertQuery = "Insert into Tran_Voucher"
        Sql_InsertQuery += "("
        Sql_InsertQuery += " Vouch_Ledger_Code, Vouch_Tran_Type, Vouch_Date, Vouch_No, Vouch_Ref_No, Vouch_Amt"
        Sql_InsertQuery += ", Vouch_Remarks, Vouch_Paym_Type, Vouch_Paym_Ref_No, Vouch_Paym_Ref_Dt, Vouch_Paym_Ref_Name"
        Sql_InsertQuery += ", Vouch_Book_Type, Vouch_Comp, Vouch_Loca, Vouch_AccVouc_No"
        Sql_InsertQuery += ", User_Id, Ctr_Code"
        Sql_InsertQuery += ", Ts)"
        GetSql_Vou = Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Writes one GST detail row keyed by the same ledger code, voucher number and date as the main
    ''' voucher row. Errors come back as message text, as in Insert_Voucher.
    ''' </summary>
    Public Function Insert_Tran_voucher_With_Gst(ByVal con_Tran As ZendeNo.ClsConnection) As String
        Dim ErrorStr As String = String.Empty
        Try
            Sql_FullQuery = Getsql_Expenses_Gst_Query()
            Sql_FullQuery += " Values "
            ' The ledger code and GST percent are concatenated directly as whole numbers, without
            ' Val. The ten values here line up with the ten columns of Getsql_Expenses_Gst_Query.
            Sql_FullQuery += "( " & Prop_Vou_Ledger_Code
            Sql_FullQuery += ", " & Val(Prop_Vou_No)
            ' Same invariant date text as the voucher row.
            Sql_FullQuery += ", '" & Sql_Date_Text(Prop_Vou_Date) & "'"
            Sql_FullQuery += "," & Val(Prop_Vou_Amt)
            Sql_FullQuery += ", '" & Replace(Prop_Ledger_GstNum, "'", "''") & "'"
            Sql_FullQuery += ", " & Prop_Gst_Perc
            Sql_FullQuery += ", " & Val(Prop_Exp_SgstAmt)
            Sql_FullQuery += ", " & Val(Prop_Exp_CgstAmt)
            Sql_FullQuery += ", " & Val(Prop_Exp_IgstAmt)
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"
            con_Tran.Execute(Sql_FullQuery)
            'Close
            Return ErrorStr
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Writes one row to Tran_Voucher_Outstanding that carries the invoice number and date
    ''' alongside the voucher number, reference number and amount. Its 14 values match 14 columns.
    ''' </summary>
    Public Function Insert_Tran_voucher_Expense_Outstanding(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim ErrorStr As String = String.Empty
        Try
            Sql_FullQuery = Getsql_Expenses_Outs_Query()
            Sql_FullQuery += " Values "
            Sql_FullQuery += "( " & Prop_Vou_Ledger_Code
            Sql_FullQuery += ", " & Val(Prop_Vou_No)
            Sql_FullQuery += ", " & Val(Prop_Vou_RefNo)
            Sql_FullQuery += ", '" & Sql_Date_Text(Prop_Vou_Date) & "'"
            Sql_FullQuery += ", '" & Replace(Prop_vou_Inv_No, "'", "''") & "'"
            ' The stored text only ever comes from CStr of a Date: it is read back to that Date and
            ' written as invariant text (Sql_Date_Text).
            ' If the date was never set, it is written as ''.
            Sql_FullQuery += ", '" & If(Prop_Vou_Inv_Date = "", "", Sql_Date_Text(CDate(Prop_Vou_Inv_Date))) & "'"
            Sql_FullQuery += "," & Val(Prop_Vou_Amt)
            Sql_FullQuery += "," & Val(Prop_Vou_Comp_Code)
            Sql_FullQuery += "," & Val(Prop_Vou_Loca_Code)
            ' The column list puts Vouch_Ctr_code before Vouch_User_id, the reverse of the main
            ' voucher row, so these two values must stay in this order.
            Sql_FullQuery += ", '" & Replace(Prop_Vou_Ctr_Code, "'", "''") & "'"
            Sql_FullQuery += ", '" & Replace(Prop_Vou_User_ID, "'", "''") & "'"
            Sql_FullQuery += ", '" & Replace(Prop_Vou_Remarks, "'", "''") & "'"
            Sql_FullQuery += "," & Val(Prop_Vou_Book_Type)
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"
            Con_Tran.Execute(Sql_FullQuery)
            'Close
            Return ErrorStr
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Column list for the GST detail table; its order fixes the order of the values in
    ''' Insert_Tran_voucher_With_Gst.
    ''' </summary>
    Private Function Getsql_Expenses_Gst_Query() As String
        Sql_InsertQuery = "Insert Into Tran_Voucher_Gst_Dtl "
        Sql_InsertQuery += "("
        Sql_InsertQuery += "Ledger_code,Voucher_No,Voucher_Date,Voucher_Amt"
        Sql_InsertQuery += ",Ledger_Gst_Number,Ledger_Gst_Perc,Ledger_Sgst_Amt,Ledger_CGST_Amt,Ledger_IGST_Amt"
        Sql_InsertQuery += ",Ts)"
        Getsql_Expenses_Gst_Query = Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Column list for the outstanding table. Vouch_Book_Type and Ts come last, matching the last
    ''' two values appended in Insert_Tran_voucher_Expense_Outstanding.
    ''' </summary>
    Private Function Getsql_Expenses_Outs_Query() As String
        Sql_InsertQuery = "Insert Into Tran_Voucher_Outstanding "
        Sql_InsertQuery += "("
        Sql_InsertQuery += "Ledger_code,Vouch_No,Vouch_Ref_No,Vouch_Date,Vouch_Inv_No,Vouch_Inv_Date,Vouch_Amt,Vouch_Comp,Vouch_Loca,Vouch_Ctr_code,Vouch_User_id,Vouch_Remarks"
        Sql_InsertQuery += ", Vouch_Book_Type"
        Sql_InsertQuery += ",Ts)"
        Getsql_Expenses_Outs_Query = Sql_InsertQuery
    End Function
End Class
