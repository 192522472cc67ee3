' Writes indent requests to the database as one header row in Tran_IndentReq_Head and as detail
' rows in Tran_IndentReq_Dtl, each with a single INSERT statement built as text. The caller fills
' the head or the detail properties, then calls the matching insert method with the connection
' object. Each insert joins the fixed column list from its private builder with a values list
' taken from the fields in the same order. Both inserts return an empty string on success and the
' exception message on failure, so callers must test the result rather than catch an exception.
Imports System.Data.SqlClient
Imports Bpartner.Connection_String
Imports Microsoft.VisualBasic
Imports Bpartner.Property_ClassFile
Public Class Cls_Tran_IndentRequest

    ''' <summary>
    ''' Working buffers for query text; each insert method overwrites them on every call, so nothing
    ''' carries over from one call to the next.
    ''' </summary>
    Dim Sql_InsertQuery As String
    Dim Sql_ValueQuery As String
    Dim Sql_FullQuery As String
    Dim Prop_Head_No As Long
    Dim Prop_Head_RefNo As Long
    Dim Prop_Head_Date As Date
    Dim Prop_Head_Branch_Code As Integer
    Dim Prop_Head_Status As Integer
    Dim Prop_Head_User_ID As String
    Dim Prop_Head_Ctr_Code As String
    Dim Prop_Dtl_No As Integer
    Dim Prop_Dtl_Sno As Integer
    Dim Prop_Dtl_Item_Code As Integer
    Dim Prop_Dtl_Qty As Double

    Public Property IndentReq_Head_No() As Long
        Get
            Return Prop_Head_No
        End Get
        Set(ByVal value As Long)
            Prop_Head_No = value
        End Set
    End Property
    Public Property IndentReq_Head_RefNo() As Long
        Get
            Return Prop_Head_RefNo
        End Get
        Set(ByVal value As Long)
            Prop_Head_RefNo = value
        End Set
    End Property

    Public Property IndentReq_Head_Date() As Date
        Get
            Return Prop_Head_Date
        End Get
        Set(ByVal value As Date)
            Prop_Head_Date = value
        End Set
    End Property

    Public Property IndentReq_Head_Branch_Code() As Integer
        Get
            Return Prop_Head_Branch_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Branch_Code = value
        End Set
    End Property

    Public Property IndentReq_Head_User_ID() As String
        Get
            Return Prop_Head_User_ID
        End Get
        Set(ByVal value As String)
            Prop_Head_User_ID = value
        End Set
    End Property

    Public Property IndentReq_Head_Ctr_Code() As String
        Get
            Return Prop_Head_Ctr_Code
        End Get
        Set(ByVal value As String)
            Prop_Head_Ctr_Code = value
        End Set
    End Property
    Public Property IndentReq_Dtl_No() As Integer
        Get
            Return Prop_Dtl_No
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_No = value
        End Set
    End Property

    Public Property IndentReq_Dtl_Sno() As Integer
        Get
            Return Prop_Dtl_Sno
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Sno = value
        End Set
    End Property
    Public Property IndentReq_Dtl_Item_Code() As Integer
        Get
            Return Prop_Dtl_Item_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Item_Code = value
        End Set
    End Property

    Public Property IndentReq_Dtl_Qty() As Double
        Get
            Return Prop_Dtl_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Qty = value
        End Set
    End Property
    ''' <summary>
    ''' Reads only the head fields. It returns String.Empty when the statement runs and the
    ''' exception text otherwise, so no exception leaves this method. Example: number 15 and ref 3
    ''' give values beginning ( 15, 3, followed by the quoted date text.
    ''' </summary>
    Public Function Insert_Indent_Request_Header(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Insert_Indent_Request_Header = String.Empty
        Try
            Sql_FullQuery = GetSql_PurcHead()
            Sql_FullQuery += " values "
            ' Val turns each numeric field into a Double before it is joined into the text, so a
            ' whole number such as 15 appears as 15.
            Sql_FullQuery += "( " & Val(Prop_Head_No)
            Sql_FullQuery += ", " & Val(Prop_Head_RefNo)
            ' The date goes in as invariant text (Sql_Date_Text), whatever the client's culture.
            Sql_FullQuery += ", '" & Sql_Date_Text(Prop_Head_Date) & "'"
            Sql_FullQuery += ", " & Val(Prop_Head_Branch_Code)
            ' The status column is always written as 1 here, whatever the head properties hold.
            Sql_FullQuery += ", " & 1
            ' Each single quote is doubled so the value stays inside its SQL literal, for example
            ' it's becomes 'it''s'.
            Sql_FullQuery += ", '" & Replace(Prop_Head_User_ID, "'", "''") & "'"
            Sql_FullQuery += ", '" & Replace(Prop_Head_Ctr_Code, "'", "''") & "'"
            ' Ts comes from the database server's clock when the statement runs, not from
            ' Prop_Head_Date.
            Sql_FullQuery += ", " + "getdate()"
            Sql_FullQuery += ")"
            Con_Tran.Execute(Sql_FullQuery)
            Return Insert_Indent_Request_Header
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' The column order here must match the order of the values appended in
    ''' Insert_Indent_Request_Header, so adding a column means editing both.
    ''' </summary>
    Private Function GetSql_PurcHead() As String
        Sql_InsertQuery = "Insert into Tran_IndentReq_Head "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " IndReq_No, IndReq_Ref_No, IndReq_Date"
        Sql_InsertQuery += ", IndReq_Branch_Code, IndReq_Status"
        Sql_InsertQuery += ", User_Id, Ctr_Code"
        Sql_InsertQuery += ", Ts)"

        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Uses only the detail fields and never reads the head fields. For each line the caller sets
    ''' the number, serial, item and quantity before calling. The result is empty on success or
    ''' holds the exception message.
    ''' </summary>
    Public Function Insert_Indent_Request_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Insert_Indent_Request_Detail = String.Empty
        Try
            Sql_FullQuery = GetSql_PurcDtl()
            Sql_FullQuery += " values "
            Sql_FullQuery += "( " & Val(Prop_Dtl_No)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Sno)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Code)
            ' Invariant formatting always writes the decimal point as '.', so 2.5 is written as
            ' 2.5 even where the client culture uses a comma.
            Sql_FullQuery += ", " & Prop_Dtl_Qty.ToString(System.Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery += ", " + "getdate()"
            Sql_FullQuery += ")"
            Con_Tran.Execute(Sql_FullQuery)
            Return Insert_Indent_Request_Detail
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' The values in Insert_Indent_Request_Detail follow these five columns in order, with Ts
    ''' filled by getdate().
    ''' </summary>
    Private Function GetSql_PurcDtl() As String
        Sql_InsertQuery = "Insert into Tran_IndentReq_Dtl "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " IndReq_No, IndReq_Sno, IndReq_Item_Code"
        Sql_InsertQuery += ", IndReq_Qty"
        Sql_InsertQuery += ", Ts)"

        Return Sql_InsertQuery
    End Function

End Class
