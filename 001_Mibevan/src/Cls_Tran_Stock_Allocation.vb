' Inserts one stock allocation header row and its detail rows into Tran_Stock_Allocation_Head and
' Tran_Stock_Allocation_Dtl. The caller fills the header or detail properties, then calls the
' matching insert method with its connection object. Each insert method gets the column list from
' a private builder, appends a VALUES tuple built from the stored fields, and runs the SQL text
' through the connection. Neither insert method lets an exception out. Each returns an empty
' string on success or the exception message on failure, so the caller must check the returned
' text.
Imports System.Data.SqlClient
Imports System.Globalization
Public Class Cls_Tran_Stock_Allocation
    ''' <summary>
    ''' Each insert call rebuilds Sql_InsertQuery and Sql_FullQuery, so these hold only the most
    ''' recent statement until the next call overwrites them.
    ''' </summary>
    Dim Sql_InsertQuery, Sql_ValueQuery, Sql_FullQuery As String


    ''' <summary>
    ''' Header state lives in these fields until Insert_Stock_Allocation_Header reads them, so every
    ''' required property must be set before that call.
    ''' </summary>
    Dim Prop_Head_No As Integer
    Dim Prop_Head_RefNo As Long
    Dim Prop_Head_Date As Date
    Dim Prop_Head_Branch_Code As Long
    ''' <summary>
    ''' Pick number, flow, company and location default to 1, so a header carries 1 in those columns
    ''' unless the caller sets them.
    ''' </summary>
    Dim Prop_Head_Pick_No As Integer = 1
    Dim Prop_Head_Flow_Code As Integer = 1
    Dim Prop_Head_Comp_Code As Integer = 1
    Dim Prop_Head_Loca_Code As Integer = 1
    Dim Prop_Head_User_ID As String
    Dim Prop_Head_Ctr_Code As String


    Property Stockaloc_Head_No() As Long
        Get
            Return Prop_Head_No
        End Get
        Set(ByVal value As Long)
            Prop_Head_No = value
        End Set
    End Property
    '-----------
    Property Stockaloc_Head_RefNo() As Long
        Get
            Return Prop_Head_RefNo
        End Get
        Set(ByVal value As Long)
            Prop_Head_RefNo = value
        End Set
    End Property
    '-----------
    Property Stockaloc_Head_Date() As Date
        Get
            Return Prop_Head_Date
        End Get
        Set(ByVal value As Date)
            Prop_Head_Date = value
        End Set
    End Property
    '-----------
    Property Stockaloc_Head_Branch_Code() As Integer
        Get
            Return Prop_Head_Branch_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Branch_Code = value
        End Set
    End Property
    '-----------
    Property Stockaloc_Head_Pick_No() As Integer
        Get
            Return Prop_Head_Pick_No
        End Get
        Set(value As Integer)
            Prop_Head_Pick_No = value
        End Set
    End Property
    '-----------
    Property Stockaloc_Head_Flow_Code() As Integer
        Get
            Return Prop_Head_Flow_Code
        End Get
        Set(value As Integer)
            Prop_Head_Flow_Code = value
        End Set
    End Property
    '-----------
    Property Stockaloc_Head_Comp_Code() As Integer
        Get
            Return Prop_Head_Comp_Code
        End Get
        Set(value As Integer)
            Prop_Head_Comp_Code = value
        End Set
    End Property
    '-----------
    Property Stockaloc_Head_Loca_Code() As Integer
        Get
            Return Prop_Head_Loca_Code
        End Get
        Set(value As Integer)
            Prop_Head_Loca_Code = value
        End Set
    End Property
    '-----------
    Property Stockaloc_Head_User_ID() As String
        Get
            Return Prop_Head_User_ID
        End Get
        Set(ByVal value As String)
            Prop_Head_User_ID = value
        End Set
    End Property
    '-----------
    Property Stockaloc_Head_Ctr_Code() As String
        Get
            Return Prop_Head_Ctr_Code
        End Get
        Set(ByVal value As String)
            Prop_Head_Ctr_Code = value
        End Set
    End Property


    ''' <summary>
    ''' Detail fields keep their values between inserts. When one instance is reused for several
    ''' lines, any property not reset carries the previous line's value into the next row.
    ''' </summary>
    Dim Prop_Dtl_No As Integer
    Dim Prop_Dtl_Sno As Integer
    Dim Prop_Dtl_Ind_No As Integer
    Dim Prop_Dtl_Ind_Sno As Integer
    Dim Prop_Dtl_Ind_Qty As Double
    Dim Prop_Dtl_Item_Code As Integer
    Dim Prop_Dtl_Qty As Double
    Dim Prop_Dtl_Selling As Double
    Dim Prop_Dtl_Mrp As Double
    Dim Prop_Dtl_Batch_Code As Integer
    Dim Prop_Dtl_BatchDtl_Code As Integer
    ''' <summary>
    ''' Company and location default to 1 for detail rows, separately from the header's own
    ''' defaults.
    ''' </summary>
    Dim Prop_Dtl_Comp_Code As Integer = 1
    Dim Prop_Dtl_Loca_Code As Integer = 1

    Property Stockaloc_Dtl_No() As Integer
        Get
            Return Prop_Dtl_No
        End Get
        Set(value As Integer)
            Prop_Dtl_No = value
        End Set
    End Property
    '------------
    Property Stockaloc_Dtl_Sno() As Integer
        Get
            Return Prop_Dtl_Sno
        End Get
        Set(value As Integer)
            Prop_Dtl_Sno = value
        End Set
    End Property
    '------------
    Property Stockaloc_Dtl_Ind_No() As Integer
        Get
            Return Prop_Dtl_Ind_No
        End Get
        Set(value As Integer)
            Prop_Dtl_Ind_No = value
        End Set
    End Property
    '------------
    Property Stockaloc_Dtl_Ind_Sno() As Integer
        Get
            Return Prop_Dtl_Ind_Sno
        End Get
        Set(value As Integer)
            Prop_Dtl_Ind_Sno = value
        End Set
    End Property
    '------------
    Property Stockaloc_Dtl_Ind_Qty() As Double
        Get
            Return Prop_Dtl_Ind_Qty
        End Get
        Set(value As Double)
            Prop_Dtl_Ind_Qty = value
        End Set
    End Property
    '------------
    Property Stockaloc_Dtl_Item_Code() As Integer
        Get
            Return Prop_Dtl_Item_Code
        End Get
        Set(value As Integer)
            Prop_Dtl_Item_Code = value
        End Set
    End Property
    '------------
    Property Stockaloc_Dtl_Qty() As Double
        Get
            Return Prop_Dtl_Qty
        End Get
        Set(value As Double)
            Prop_Dtl_Qty = value
        End Set
    End Property
    '------------
    Property Stockaloc_Dtl_Selling() As Double
        Get
            Return Prop_Dtl_Selling
        End Get
        Set(value As Double)
            Prop_Dtl_Selling = value
        End Set
    End Property
    '------------
    Property Stockaloc_Dtl_Mrp() As Double
        Get
            Return Prop_Dtl_Mrp
        End Get
        Set(value As Double)
            Prop_Dtl_Mrp = value
        End Set
    End Property
    '------------
    Property Stockaloc_Dtl_Batch_Code() As Integer
        Get
            Return Prop_Dtl_Batch_Code
        End Get
        Set(value As Integer)
            Prop_Dtl_Batch_Code = value
        End Set
    End Property
    '------------
    Property Stockaloc_Dtl_BatchDtl_Code() As Integer
        Get
            Return Prop_Dtl_BatchDtl_Code
        End Get
        Set(value As Integer)
            Prop_Dtl_BatchDtl_Code = value
        End Set
    End Property
    '------------
    Property Stockaloc_Dtl_Comp_Code() As Integer
        Get
            Return Prop_Dtl_Comp_Code
        End Get
        Set(value As Integer)
            Prop_Dtl_Comp_Code = value
        End Set
    End Property
    '-----------
    Property Stockaloc_Dtl_Loca_Code() As Integer
        Get
            Return Prop_Dtl_Loca_Code
        End Get
        Set(value As Integer)
            Prop_Dtl_Loca_Code = value
        End Set
    End Property


    ''' <summary>
    ''' Builds a single INSERT statement as literal SQL text and executes it through Con_Tran.
    ''' Failures come back as the exception message, and an empty string means the row was written.
    ''' </summary>
    Function Insert_Stock_Allocation_Header(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim ErrMsg As String = String.Empty
        Try
            Sql_FullQuery = GetSql_StockAllocHead()
            Sql_FullQuery = Sql_FullQuery & " values "
            ' Values must stay in the same order as the columns in GetSql_StockAllocHead, one to
            ' one, so adding a column means editing both. Val yields a whole-number Double, which
            ' concatenates as plain digits, for example 42 becomes "42".
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Head_No)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_RefNo)
            ' The date goes in as invariant text (Sql_Date_Text), whatever the client's culture.
            Sql_FullQuery = Sql_FullQuery & ", '" & Sql_Date_Text(Prop_Head_Date) & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Branch_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Pick_No)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Flow_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Comp_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Loca_Code)
            ' The literal 1 lands in StkAlo_Status, and no property can change it.
            Sql_FullQuery = Sql_FullQuery & ", " & 1
            ' Doubling single quotes keeps the text inside the SQL literal, so ab'c is written as
            ' 'ab''c'.
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Head_User_ID, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Head_Ctr_Code, "'", "''") & "'"
            ' Ts comes from the database server's clock through getdate(), not from the client.
            Sql_FullQuery = Sql_FullQuery & ", " & "getdate()"
            Sql_FullQuery = Sql_FullQuery & ")"

            Con_Tran.Execute(Sql_FullQuery)
            Return ErrMsg
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function


    ''' <summary>
    ''' Returns only the column list, ending with the closing parenthesis, so the caller appends "
    ''' values (...)". It also overwrites the shared Sql_InsertQuery field.
    ''' </summary>
    Private Function GetSql_StockAllocHead() As String
        Sql_InsertQuery = "Insert into Tran_Stock_Allocation_Head "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " StkAlo_No, StkAlo_Ref_No, StkAlo_Date"
        Sql_InsertQuery = Sql_InsertQuery & ", StkAlo_Branch_Code, StkAlo_Pick_No, StkAlo_Flow_Code"
        Sql_InsertQuery = Sql_InsertQuery & ", StkAlo_Comp, StkAlo_Loca"
        Sql_InsertQuery = Sql_InsertQuery & ", StkAlo_Status, User_Id, Ctr_Code"
        Sql_InsertQuery = Sql_InsertQuery & ", Ts)"

        Return Sql_InsertQuery
    End Function


    ''' <summary>
    ''' Writes one detail line per call in the same pattern as the header insert. Its StkAlo_No
    ''' column has the same name as the header's, so Stockaloc_Dtl_No is the value that ties a line
    ''' to a header.
    ''' </summary>
    Function Insert_Stock_Allocation_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim ErrMsg As String = String.Empty
        Try
            Sql_FullQuery = GetSql_StockAllocDtl()
            Sql_FullQuery = Sql_FullQuery & " values "
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Dtl_No)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Sno)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Ind_No)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Ind_Sno)
            ' Quantities and prices are formatted with the invariant culture so the decimal mark
            ' is always a period. For example, 12.5 becomes "12.5" even where the current culture
            ' writes "12,5", which SQL would read as two separate values.
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Ind_Qty).ToString(CultureInfo.InvariantCulture)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Qty).ToString(CultureInfo.InvariantCulture)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Selling).ToString(CultureInfo.InvariantCulture)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Mrp).ToString(CultureInfo.InvariantCulture)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Batch_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_BatchDtl_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Comp_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Loca_Code)
            ' Ts is stamped by the server at insert time, just as on the header.
            Sql_FullQuery = Sql_FullQuery & ", " & "getdate()"
            Sql_FullQuery = Sql_FullQuery & ")"

            Con_Tran.Execute(Sql_FullQuery)
            Return ErrMsg
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function


    ''' <summary>
    ''' Lists 14 columns, matched in order by the 14 values appended in
    ''' Insert_Stock_Allocation_Detail.
    ''' </summary>
    Private Function GetSql_StockAllocDtl() As String
        Sql_InsertQuery = "Insert into Tran_Stock_Allocation_Dtl "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " StkAlo_No, StkAlo_Sno"
        Sql_InsertQuery = Sql_InsertQuery & ", StkAlo_IndNo, StkAlo_IndSno, StkAlo_IndQty"
        Sql_InsertQuery = Sql_InsertQuery & ", StkAlo_Item_Code, StkAlo_Qty"
        Sql_InsertQuery = Sql_InsertQuery & ", StkAlo_Selling, StkAlo_MRP"
        Sql_InsertQuery = Sql_InsertQuery & ", StkAlo_Batch_Code, StkAlo_BatchDtl_Code"
        Sql_InsertQuery = Sql_InsertQuery & ", StkAlo_Comp, StkAlo_Loca"
        Sql_InsertQuery = Sql_InsertQuery & ", Ts)"

        Return Sql_InsertQuery
    End Function

End Class
