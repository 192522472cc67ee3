' Records stock transfers between locations: one header row in Tran_Location_Transfer_Head, detail
' rows in Tran_Location_Transfer_Dtl, and a later change to a detail row's target batch code.
' Callers set the head or detail properties and then call the insert or update method with the
' connection object. Each method builds one SQL statement as text, using the column lists from the
' private builders with the values in matching order, and hands it to the connection's Execute.
' Every method returns an empty string on success and the exception message on failure instead of
' throwing.
Imports System.Data.SqlClient
Imports Bpartner.Connection_String
Imports Microsoft.VisualBasic
Imports Bpartner.Property_ClassFile

Public Class Cls_Tran_LocationTransfer

    ''' <summary>
    ''' Shared query buffers that every insert or update overwrites; they hold only the text of the
    ''' latest call.
    ''' </summary>
    Dim Sql_InsertQuery As String
    Dim Sql_ValueQuery As String
    Dim Sql_FullQuery As String
    Dim Prop_Head_No As Long
    Dim Prop_Head_RefNo As Long
    Dim Prop_Head_Date As Date
    ''' <summary>
    ''' Company and location codes start at 1, so a header or detail written without setting them
    ''' stores 1 in those columns.
    ''' </summary>
    Dim Prop_Head_Comp_Code As Integer = 1
    Dim Prop_Head_Source_Loca_Code As Integer = 1
    Dim Prop_Head_Target_Loca_Code As Integer = 1
    Dim Prop_Head_User_ID As String
    Dim Prop_Head_Ctr_Code As String

    Dim Prop_Dtl_No As Integer
    Dim Prop_Dtl_Sno As Integer
    Dim Prop_Dtl_Item_Code As Integer
    ''' <summary>
    ''' The source and target tran-sum ids are written to the Loca_Batch_Code_Source and
    ''' Loca_Batch_Code_Target columns, and Update_Location_Transfer_Detail rewrites only the target
    ''' one.
    ''' </summary>
    Dim Prop_Dtl_Source_Tran_Sum_Id As Integer
    Dim Prop_Dtl_Target_Tran_Sum_Id As Integer
    Dim Prop_Dtl_Qty As Double
    Dim Prop_Dtl_Taxable_Amt As Double
    Dim Prop_Dtl_Net_Amt As Double
    Dim Prop_Dtl_Comp_Code As Integer = 1
    Dim Prop_Dtl_Loca_Code As Integer = 1



    Public Property Location_Transfer_Head_No() As Long
        Get
            Return Prop_Head_No
        End Get
        Set(ByVal value As Long)
            Prop_Head_No = value
        End Set
    End Property
    Public Property Location_Transfer_Head_RefNo() As Long
        Get
            Return Prop_Head_RefNo
        End Get
        Set(ByVal value As Long)
            Prop_Head_RefNo = value
        End Set
    End Property

    Public Property Location_Transfer_Head_Date() As Date
        Get
            Return Prop_Head_Date
        End Get
        Set(ByVal value As Date)
            Prop_Head_Date = value
        End Set
    End Property

    Public Property Location_Transfer_Head_Comp_Code() As Integer
        Get
            Return Prop_Head_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Comp_Code = value
        End Set
    End Property

    Public Property Location_Transfer_Head_Source_Loca_Code() As Integer
        Get
            Return Prop_Head_Source_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Source_Loca_Code = value
        End Set
    End Property

    Public Property Location_Transfer_Head_Target_Loca_Code() As Integer
        Get
            Return Prop_Head_Target_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Target_Loca_Code = value
        End Set
    End Property

    Public Property Location_Transfer_Head_User_ID() As String
        Get
            Return Prop_Head_User_ID
        End Get
        Set(ByVal value As String)
            Prop_Head_User_ID = value
        End Set
    End Property

    Public Property Location_Transfer_Head_Ctr_Code() As String
        Get
            Return Prop_Head_Ctr_Code
        End Get
        Set(ByVal value As String)
            Prop_Head_Ctr_Code = value
        End Set
    End Property
    Public Property Location_Transfer_Dtl_Target_Tran_Sum_Id() As Integer
        Get
            Return Prop_Dtl_Target_Tran_Sum_Id
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Target_Tran_Sum_Id = value
        End Set
    End Property
    Public Property Location_Transfer_Dtl_Source_Tran_Sum_Id() As Integer
        Get
            Return Prop_Dtl_Source_Tran_Sum_Id
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Source_Tran_Sum_Id = value
        End Set
    End Property
    Public Property Location_Transfer_Dtl_No() As Integer
        Get
            Return Prop_Dtl_No
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_No = value
        End Set
    End Property

    Public Property Location_Transfer_Dtl_Sno() As Integer
        Get
            Return Prop_Dtl_Sno
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Sno = value
        End Set
    End Property
    Public Property Location_Transfer_Dtl_Item_Code() As Integer
        Get
            Return Prop_Dtl_Item_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Item_Code = value
        End Set
    End Property

    Public Property Location_Transfer_Dtl_Qty() As Double
        Get
            Return Prop_Dtl_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Qty = value
        End Set
    End Property
    Public Property Location_Transfer_Dtl_Taxable_Amt() As Double
        Get
            Return Prop_Dtl_Taxable_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Taxable_Amt = value
        End Set
    End Property
    Public Property Location_Transfer_Dtl_Net_Amt() As Double
        Get
            Return Prop_Dtl_Net_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Net_Amt = value
        End Set
    End Property

    Public Property Location_Transfer_Dtl_Comp_Code() As Integer
        Get
            Return Prop_Dtl_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Comp_Code = value
        End Set
    End Property

    Public Property Location_Transfer_Dtl_Loca_Code() As Integer
        Get
            Return Prop_Dtl_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Loca_Code = value
        End Set
    End Property

    ''' <summary>
    ''' Reads only the head fields and writes one header row. Example: number 40, ref 2, company 1,
    ''' source 3 and target 5 give values ( 40, 2, then the quoted date, 1, 3, 5, then the quoted
    ''' user and counter codes, and getdate() ).
    ''' </summary>
    Public Function Insert_Location_Transfer_Header(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Insert_Location_Transfer_Header = String.Empty
        Try
            Sql_FullQuery = GetSql_LocaHead()
            Sql_FullQuery += " values "
            Sql_FullQuery += "( " & Val(Prop_Head_No)
            Sql_FullQuery += ", " & Val(Prop_Head_RefNo)
            ' The date goes in as invariant text (Sql_Date_Text), whatever the client's culture.
            Sql_FullQuery += ", '" & Sql_Date_Text(Prop_Head_Date) & "'"
            Sql_FullQuery += ", " & Val(Prop_Head_Comp_Code)
            ' Source comes before target here, matching Loca_Loca_Source and then Loca_Loca_Target
            ' in the column list. Swapping the two lines would record the transfer in the opposite
            ' direction.
            Sql_FullQuery += ", " & Val(Prop_Head_Source_Loca_Code)
            Sql_FullQuery += ", " & Val(Prop_Head_Target_Loca_Code)
            ' Single quotes are doubled so the user and counter codes stay inside their quoted
            ' literals.
            Sql_FullQuery += ", '" & Replace(Prop_Head_User_ID, "'", "''") & "'"
            Sql_FullQuery += ", '" & Replace(Prop_Head_Ctr_Code, "'", "''") & "'"
            Sql_FullQuery += ", " + "getdate()"
            Sql_FullQuery += ")"
            Con_Tran.Execute(Sql_FullQuery)
            Return Insert_Location_Transfer_Header
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' The values in Insert_Location_Transfer_Header follow these nine columns in exactly this
    ''' order.
    ''' </summary>
    Private Function GetSql_LocaHead() As String
        Sql_InsertQuery = "Insert into Tran_Location_Transfer_Head"
        Sql_InsertQuery += "("
        Sql_InsertQuery += " Loca_No, Loca_Ref_No, Loca_Date"
        Sql_InsertQuery += ", Loca_Comp, Loca_Loca_Source, Loca_Loca_Target"
        Sql_InsertQuery += ", User_Id, Ctr_Code"
        Sql_InsertQuery += ", Ts)"

        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Writes one detail row with eleven columns: ten values from the detail fields plus the server
    ''' time. Example: number 40, serial 1, item 702, source 11, target 0, qty 2.5, taxable 100, net
    ''' 118, company 1 and location 3 produce ( 40, 1, 702, 11, 0, 2.5, 100, 118, 1, 3, getdate()).
    ''' </summary>
    Public Function Insert_Location_Transfer_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Insert_Location_Transfer_Detail = String.Empty
        Try
            Sql_FullQuery = GetSql_LocaDtl()
            Sql_FullQuery += " values "
            Sql_FullQuery += "( " & Val(Prop_Dtl_No)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Sno)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Code)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Source_Tran_Sum_Id)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Target_Tran_Sum_Id)
            ' The quantity and the two amounts pass through Val, which returns a Double, and then
            ' through invariant ToString, so the decimal separator is always '.'.
            Sql_FullQuery += ", " & Val(Prop_Dtl_Qty).ToString(Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Taxable_Amt).ToString(Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Net_Amt).ToString(Globalization.CultureInfo.InvariantCulture)
            ' Company and location come last, after the amounts, as in GetSql_LocaDtl.
            Sql_FullQuery += ", " & Val(Prop_Dtl_Comp_Code)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Loca_Code)
            Sql_FullQuery += ", " + "getdate()"
            Sql_FullQuery += ")"
            Con_Tran.Execute(Sql_FullQuery)
            Return Insert_Location_Transfer_Detail
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' The value order in Insert_Location_Transfer_Detail depends on this list. The two batch-code
    ''' columns take the source and target tran-sum ids.
    ''' </summary>
    Private Function GetSql_LocaDtl() As String
        Sql_InsertQuery = "Insert into Tran_Location_Transfer_Dtl "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " Loca_No, Loca_Sno, Loca_Item_Code"
        Sql_InsertQuery += ", Loca_Batch_Code_Source, Loca_Batch_Code_Target"
        Sql_InsertQuery += ", Loca_Qty, Loca_Taxable_Amt, Loca_Net_Amt"
        Sql_InsertQuery += ", Loca_Comp, Loca_Loca"
        Sql_InsertQuery += ", Ts)"

        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Changes only Loca_Batch_Code_Target, on the row keyed by Prop_Dtl_No and Prop_Dtl_Sno, so
    ''' those fields and Prop_Dtl_Target_Tran_Sum_Id must be set first. The method does not check
    ''' how many rows changed: a key with no matching row still returns an empty string unless
    ''' Execute throws.
    ''' </summary>
    Public Function Update_Location_Transfer_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Update_Location_Transfer_Detail = String.Empty
        Try

            Sql_FullQuery = "Update Tran_Location_Transfer_Dtl "
            Sql_FullQuery += " set Loca_Batch_Code_Target = " & Val(Prop_Dtl_Target_Tran_Sum_Id)
            ' Both key parts are needed, because with only Loca_No the update would change every
            ' line of that transfer.
            Sql_FullQuery += " where Loca_No = " & Val(Prop_Dtl_No)
            Sql_FullQuery += " and Loca_Sno = " & Val(Prop_Dtl_Sno)
            Con_Tran.Execute(Sql_FullQuery)

            Return Update_Location_Transfer_Detail
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

End Class
