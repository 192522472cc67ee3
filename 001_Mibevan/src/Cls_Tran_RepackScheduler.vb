''' <summary>
''' Holds one repack schedule header and one schedule detail line in fields behind public
''' properties, and writes each as a single SQL INSERT into its table. The caller sets the
''' properties, then calls the header or detail insert with a connection object. Each method takes
''' its column list from a private helper, appends the values in the same order and runs the text
''' through the connection's Execute. Numbers go out unquoted after Val and text with single quotes
''' doubled; the header status is a fixed 1 and Ts is the server's getdate(). Success returns an
''' empty string and failure returns the exception message.
''' </summary>
Public Class Cls_Tran_RepackScheduler

    ''' <summary>
    ''' Statement buffers overwritten on each insert: the helper fills Sql_InsertQuery and the
    ''' insert method extends it into Sql_FullQuery.
    ''' </summary>
    Dim Sql_InsertQuery As String
    Dim Sql_ValueQuery As String
    Dim Sql_FullQuery As String

    ''' <summary>
    ''' Schedule header fields have no starting values set here, so an unset number is written as 0.
    ''' </summary>
    Dim Prop_Head_No As Long
    Dim Prop_Head_RefNo As Long
    Dim Prop_Head_Date As Date
    ''' <summary>
    ''' Date and time are kept as separate Date values and written to RpkSch_Date and
    ''' RpkSch_Schedule_time.
    ''' </summary>
    Dim Prop_Head_Time As Date
    Dim Prop_Head_Dist_Code As Integer
    Dim Prop_Head_Status As Integer
    Dim Prop_Head_User_ID As String
    Dim Prop_Head_Ctr_Code As String


    ''' <summary>
    ''' Detail fields for Tran_RepackSch_Dtl; Prop_Dtl_No fills RpkSch_No, the first column of that
    ''' insert.
    ''' </summary>
    Dim Prop_Dtl_No As Integer
    Dim Prop_Dtl_Sno As Integer
    Dim Prop_Dtl_Item_Code As Integer
    Dim Prop_Dtl_Qty As Double


#Region " HEADER PROPERTIES "

    Public Property RepackSch_Head_No() As Long
        Get
            Return Prop_Head_No
        End Get
        Set(ByVal value As Long)
            Prop_Head_No = value
        End Set
    End Property
    Public Property RepackSch_Head_RefNo() As Long
        Get
            Return Prop_Head_RefNo
        End Get
        Set(ByVal value As Long)
            Prop_Head_RefNo = value
        End Set
    End Property
    Public Property RepackSch_Head_Date() As Date
        Get
            Return Prop_Head_Date
        End Get
        Set(ByVal value As Date)
            Prop_Head_Date = value
        End Set
    End Property
    Public Property RepackSch_Head_Time() As Date
        Get
            Return Prop_Head_Time
        End Get
        Set(ByVal value As Date)
            Prop_Head_Time = value
        End Set
    End Property
    Public Property RepackSch_Head_Dist_Code() As Integer
        Get
            Return Prop_Head_Dist_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Dist_Code = value
        End Set
    End Property
    Public Property RepackSch_Head_User_ID() As String
        Get
            Return Prop_Head_User_ID
        End Get
        Set(ByVal value As String)
            Prop_Head_User_ID = value
        End Set
    End Property
    Public Property RepackSch_Head_Ctr_Code() As String
        Get
            Return Prop_Head_Ctr_Code
        End Get
        Set(ByVal value As String)
            Prop_Head_Ctr_Code = value
        End Set
    End Property

#End Region

#Region " DETAIL PROPERTIES "

    Public Property RepackSch_Dtl_No() As Integer
        Get
            Return Prop_Dtl_No
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_No = value
        End Set
    End Property
    Public Property RepackSch_Dtl_Sno() As Integer
        Get
            Return Prop_Dtl_Sno
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Sno = value
        End Set
    End Property
    Public Property RepackSch_Dtl_Item_Code() As Integer
        Get
            Return Prop_Dtl_Item_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Item_Code = value
        End Set
    End Property
    Public Property RepackSch_Dtl_Qty() As Double
        Get
            Return Prop_Dtl_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Qty = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Writes one Tran_RepackSch_Head row. The nine values must match the nine columns from
    ''' GetSql_PurcHead by position.
    ''' </summary>
    Public Function Insert_Repack_Scheduler_Header(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Insert_Repack_Scheduler_Header = String.Empty
        Dim Error_Msg As String = String.Empty
        Try
            Sql_FullQuery = GetSql_PurcHead()
            Sql_FullQuery += " values "
            Sql_FullQuery += "( " & Val(Prop_Head_No)
            Sql_FullQuery += ", " & Val(Prop_Head_RefNo)
            ' Both date and time pass through Sql_Date_Text and are then wrapped in single quotes
            ' here.
            Sql_FullQuery += ", '" & Sql_Date_Text(Prop_Head_Date) & "'"
            Sql_FullQuery += ", '" & Sql_Date_Text(Prop_Head_Time) & "'"
            Sql_FullQuery += ", " & Val(Prop_Head_Dist_Code)
            ' RpkSch_Status is always written as 1; no property sets it.
            Sql_FullQuery += ", " & 1
            Sql_FullQuery += ", '" & Replace(Prop_Head_User_ID, "'", "''") & "'"
            Sql_FullQuery += ", '" & Replace(Prop_Head_Ctr_Code, "'", "''") & "'"
            ' Ts comes from the server's getdate() when the statement runs.
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"

            Con_Tran.Execute(Sql_FullQuery)

            Return Error_Msg
        Catch ex As Exception
            ' An exception from Execute becomes the return value, so callers detect failure by a
            ' non-empty string.
            Insert_Repack_Scheduler_Header = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Column list for the schedule header insert. Any change here needs the matching change to the
    ''' values in Insert_Repack_Scheduler_Header.
    ''' </summary>
    Private Function GetSql_PurcHead() As String
        Sql_InsertQuery = "Insert into Tran_RepackSch_Head "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " RpkSch_No, RpkSch_Ref_No, RpkSch_Date, RpkSch_Schedule_time"
        Sql_InsertQuery += ", RpkSch_Dist_Code, RpkSch_Status"
        Sql_InsertQuery += ", User_Id, Ctr_Code"
        Sql_InsertQuery += ", Ts)"
        GetSql_PurcHead = Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Writes one Tran_RepackSch_Dtl row: the four detail fields plus getdate() for Ts, five values
    ''' in the order of GetSql_PurcDtl. It returns an empty string or the exception message, like
    ''' the header insert.
    ''' </summary>
    Public Function Insert_Repack_Scheduler_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Insert_Repack_Scheduler_Detail = String.Empty
        Dim Error_Msg As String = String.Empty
        Try
            Sql_FullQuery = GetSql_PurcDtl()
            Sql_FullQuery += " values "
            Sql_FullQuery += "( " & Val(Prop_Dtl_No)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Sno)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Code)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Qty)
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"

            Con_Tran.Execute(Sql_FullQuery)

            Return Error_Msg
        Catch ex As Exception
            Insert_Repack_Scheduler_Detail = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Column list for the schedule detail insert; its five columns must line up with the five
    ''' values built in Insert_Repack_Scheduler_Detail.
    ''' </summary>
    Private Function GetSql_PurcDtl() As String
        Sql_InsertQuery = "Insert into Tran_RepackSch_Dtl "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " RpkSch_No, RpkSch_Sno, RpkSch_Item_Code"
        Sql_InsertQuery += ", RpkSch_Qty"
        Sql_InsertQuery += ", Ts)"
        GetSql_PurcDtl = Sql_InsertQuery
    End Function

End Class
