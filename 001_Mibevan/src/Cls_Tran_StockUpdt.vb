''' <summary>
''' Holds the values for one stock-update header, one detail row, and one stock-job header with its
''' filters, and turns them into single-row SQL Server INSERT statements run through the caller's
''' ZendeNo.ClsConnection. Callers set the properties, then call an Insert_ method. Each method
''' takes the column list from a private GetSql_ helper, appends a VALUES tuple from the backing
''' fields in the same order, and ends it with getdate() for Ts. The stock-job inserts also read
''' header and detail fields, so those must be set first as well. Every Insert_ method returns an
''' empty string on success and the exception message on failure, rather than throwing.
''' </summary>
Public Class Cls_Tran_StockUpdt

    ''' <summary>
    ''' These are scratch buffers shared by every insert. Each GetSql_ helper overwrites
    ''' Sql_InsertQuery, and each Insert_ method rebuilds Sql_FullQuery from it, so after a call
    ''' they hold only that call's statement.
    ''' </summary>
    Dim Sql_InsertQuery As String
    Dim Sql_ValueQuery As String
    Dim Sql_FullQuery As String

    Private Prop_Head_No As Int64
    Private Prop_Head_RefNo As Int64
    ''' <summary>
    ''' This starts at 0, so a stock update whose job id is never set is written with StkUpdt_JobId
    ''' = 0.
    ''' </summary>
    Private Prop_Head_JobId As Int64 = 0
    Private Prop_Head_BookType As Integer
    Private Prop_Head_Date As Date
    ''' <summary>
    ''' Header company and location default to 1. The stock-job header insert also writes this pair
    ''' as Stkjob_comp and Stkjob_loca.
    ''' </summary>
    Private Prop_Head_Comp_Code As Integer = 1
    Private Prop_Head_Loca_Code As Integer = 1
    ''' <summary>
    ''' This is written to StkUpdt_RealTimeUpdt and stays 1 unless the caller sets it.
    ''' </summary>
    Private Prop_Head_RealTimeUpdate As Integer = 1
    ''' <summary>
    ''' User id and counter code have their quotes escaped in the stock-update header. In the
    ''' stock-job detail they pass through Val instead, where only a leading number survives.
    ''' </summary>
    Private Prop_Head_User_ID As String
    Private Prop_Head_Ctr_Code As String

    Public Property StkUpdt_Head_No() As Int64
        Get
            Return Prop_Head_No
        End Get
        Set(ByVal value As Int64)
            Prop_Head_No = value
        End Set
    End Property
    Public Property StkUpdt_Head_RefNo() As Int64
        Get
            Return Prop_Head_RefNo
        End Get
        Set(ByVal value As Int64)
            Prop_Head_RefNo = value
        End Set
    End Property

    Public Property StkUpdt_Head_JobId() As Int64
        Get
            Return Prop_Head_JobId
        End Get
        Set(ByVal value As Int64)
            Prop_Head_JobId = value
        End Set
    End Property

    Public Property StkUpdt_Head_BookType() As Integer
        Get
            Return Prop_Head_BookType
        End Get
        Set(ByVal value As Integer)
            Prop_Head_BookType = value
        End Set
    End Property

    Public Property StkUpdt_Head_Date() As Date
        Get
            Return Prop_Head_Date
        End Get
        Set(ByVal value As Date)
            Prop_Head_Date = value
        End Set
    End Property

    Public Property StkUpdt_Head_Comp_Code() As Integer
        Get
            Return Prop_Head_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Comp_Code = value
        End Set
    End Property

    Public Property StkUpdt_Head_Loca_Code() As Integer
        Get
            Return Prop_Head_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Loca_Code = value
        End Set
    End Property

    Public Property StkUpdt_Head_RealTimeUpdate() As Integer
        Get
            Return Prop_Head_RealTimeUpdate
        End Get
        Set(ByVal value As Integer)
            Prop_Head_RealTimeUpdate = value
        End Set
    End Property

    Public Property StkUpdt_Head_User_ID() As String
        Get
            Return Prop_Head_User_ID
        End Get
        Set(ByVal value As String)
            Prop_Head_User_ID = value
        End Set
    End Property

    Public Property StkUpdt_Head_Ctr_Code() As String
        Get
            Return Prop_Head_Ctr_Code
        End Get
        Set(ByVal value As String)
            Prop_Head_Ctr_Code = value
        End Set
    End Property

    ''' <summary>
    ''' Insert_StockUpdate_Detail writes Tran_Id, Tran_Sum_Id and No into StkUpdt_BatchDtl_Code,
    ''' StkUpdt_Batch_Code and StkUpdt_No. The stock-job detail reuses No, Sno, Tran_Sum_Id,
    ''' Item_Code and the three stock figures.
    ''' </summary>
    Private Prop_Dtl_Tran_Id As Integer
    Private Prop_Dtl_Tran_Sum_Id As Integer
    Private Prop_Dtl_No As Integer
    Private Prop_Dtl_Sno As Integer
    Private Prop_Dtl_Item_Code As Integer
    ''' <summary>
    ''' Quantities are Double and are written with invariant formatting, so 12.5 goes out as 12.5
    ''' even when the client culture uses a decimal comma.
    ''' </summary>
    Private Prop_Dtl_Phy_Stock As Double
    Private Prop_Dtl_Cur_Stock As Double
    Private Prop_Dtl_Adj_Stock As Double
    ''' <summary>
    ''' These are separate from the header's company and location. Both pairs default to 1, so each
    ''' must be set on its own if it differs.
    ''' </summary>
    Private Prop_Dtl_Comp_Code As Integer = 1
    Private Prop_Dtl_Loca_Code As Integer = 1

    Public Property StkUpdt_Dtl_Tran_Id() As Integer
        Get
            Return Prop_Dtl_Tran_Id
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Tran_Id = value
        End Set
    End Property
    Public Property StkUpdt_Dtl_Tran_Sum_Id() As Integer
        Get
            Return Prop_Dtl_Tran_Sum_Id
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Tran_Sum_Id = value
        End Set
    End Property

    Public Property StkUpdt_Dtl_No() As Integer
        Get
            Return Prop_Dtl_No
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_No = value
        End Set
    End Property

    Public Property StkUpdt_Dtl_Sno() As Integer
        Get
            Return Prop_Dtl_Sno
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Sno = value
        End Set
    End Property

    Public Property StkUpdt_Dtl_Item_Code() As Integer
        Get
            Return Prop_Dtl_Item_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Item_Code = value
        End Set
    End Property

    Public Property StkUpdt_Dtl_Phy_Stock() As Double
        Get
            Return Prop_Dtl_Phy_Stock
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Phy_Stock = value
        End Set
    End Property

    Public Property StkUpdt_Dtl_Cur_Stock() As Double
        Get
            Return Prop_Dtl_Cur_Stock
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cur_Stock = value
        End Set
    End Property

    Public Property StkUpdt_Dtl_Adj_Stock() As Double
        Get
            Return Prop_Dtl_Adj_Stock
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Adj_Stock = value
        End Set
    End Property

    Public Property StkUpdt_Dtl_Comp_Code() As Integer
        Get
            Return Prop_Dtl_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Comp_Code = value
        End Set
    End Property

    Public Property StkUpdt_Dtl_Loca_Code() As Integer
        Get
            Return Prop_Dtl_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Loca_Code = value
        End Set
    End Property
    '=============== Variable and Property for Stock Job to Stock Updt Insert=====================
    Private Prop_Mob_Head_No As Int64
    ''' <summary>
    ''' Only Insert_StkJob_Stkupdt_Insert_Head and Insert_Stkjob_Insert_Filter_Data read these
    ''' stock-job values, and both use Prop_Mob_Head_No as the job number.
    ''' </summary>
    Private Prop_Mob_Head_DAte As Date
    Private Prop_Mob_Head_Name As String
    Private Prop_Mob_Filter_Type As String
    Private Prop_Mob_Filter_Value As String


    Public Property Mob_Stkupdt_No() As Int64
        Get
            Return Prop_Mob_Head_No
        End Get
        Set(ByVal value As Int64)
            Prop_Mob_Head_No = value
        End Set
    End Property
    Public Property Mob_Stkupdt_DAte() As Date
        Get
            Return Prop_Mob_Head_DAte
        End Get
        Set(ByVal value As Date)
            Prop_Mob_Head_DAte = value
        End Set
    End Property
    Public Property Mob_Stkupdt_Name() As String
        Get
            Return Prop_Mob_Head_Name
        End Get
        Set(ByVal value As String)
            Prop_Mob_Head_Name = value
        End Set
    End Property
    Public Property Mob_Filter_Type() As String
        Get
            Return Prop_Mob_Filter_Type
        End Get
        Set(ByVal value As String)
            Prop_Mob_Filter_Type = value
        End Set
    End Property
    Public Property Mob_Filter_value() As String
        Get
            Return Prop_Mob_Filter_Value
        End Get
        Set(ByVal value As String)
            Prop_Mob_Filter_Value = value
        End Set
    End Property
    '===============End of Variable and Property for Stock Job to Stock Updt Insert=====================


    '===================== Begin Stock Updt Head ==================
    Public Function Insert_StockUpdate_Header(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        ' On success this stays empty, and the catch returns the exception text instead. Callers
        ' should therefore test for an empty string rather than wrap the call in Try.
        Dim Errmsg As String = String.Empty
        Try
            Sql_FullQuery = GetSql_OpenHead()
            Sql_FullQuery += " values "
            ' Numeric fields pass through Val, which yields a Double, so a whole number such as
            ' 1005 is concatenated as 1005 with no decimal part. Values must follow the column
            ' order given by GetSql_OpenHead.
            Sql_FullQuery = Sql_FullQuery + "( " & Val(Prop_Head_No)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Head_RefNo)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Head_JobId)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Head_BookType)
            ' The date goes in as invariant text (Sql_Date_Text), whatever the client's culture. An
            ' unset date goes out as the minimum Date value.
            Sql_FullQuery = Sql_FullQuery + ", '" & Sql_Date_Text(Prop_Head_Date) & "'"
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Head_Comp_Code)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Head_Loca_Code)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Head_RealTimeUpdate)
            ' Each apostrophe is doubled so the text stays inside its quoted literal; a value of
            ' ab'c is sent as 'ab''c'.
            Sql_FullQuery = Sql_FullQuery + ", '" & Replace(Prop_Head_User_ID, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery + ", '" & Replace(Prop_Head_Ctr_Code, "'", "''") & "'"
            ' getdate() fills Ts from the database server's clock, not the client's.
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"


            ' If Execute raises an exception, the catch below returns its message.
            Con_Tran.Execute(Sql_FullQuery)


            Return Errmsg
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    Private Function GetSql_OpenHead() As String
        ' This column order fixes the order in which Insert_StockUpdate_Header appends values.
        ' Adding a column means adding its value at the same position there.
        Sql_InsertQuery = "Insert into Tran_StkUpdt_Head "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " StkUpdt_No, StkUpdt_Ref_No, StkUpdt_JobId, StkUpdt_Book_Type, StkUpdt_Date"
        Sql_InsertQuery += ", StkUpdt_Comp, StkUpdt_Loca"
        Sql_InsertQuery += ", StkUpdt_RealTimeUpdt"
        Sql_InsertQuery += ", User_Id, Ctr_Code"
        Sql_InsertQuery += ", Ts)"

        Return Sql_InsertQuery
    End Function
    '===================== End Stock Updt Head ==================



    '===================== Begin Stock Updt Detail ==================

    Public Function Insert_StockUpdate_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim Errmsg As String = String.Empty
        Try
            Sql_FullQuery = GetSql_OpenDtl()
            Sql_FullQuery += " values "
            ' Tran_Id and Tran_Sum_Id come first because GetSql_OpenDtl lists the batch-detail and
            ' batch codes before StkUpdt_No.
            Sql_FullQuery = Sql_FullQuery + "( " & Val(Prop_Dtl_Tran_Id)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Dtl_Tran_Sum_Id)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Dtl_No)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Dtl_Sno)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Dtl_Item_Code)
            ' Invariant formatting keeps '.' as the decimal separator. Otherwise, under a comma
            ' culture, 12,5 would read as two values and the value count would no longer match the
            ' column list.
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Dtl_Phy_Stock).ToString(System.Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Dtl_Cur_Stock).ToString(System.Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Dtl_Adj_Stock).ToString(System.Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Dtl_Comp_Code)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Dtl_Loca_Code)
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"


            Con_Tran.Execute(Sql_FullQuery)


            Return Errmsg
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    Private Function GetSql_OpenDtl() As String
        ' There are eleven columns, with Ts last so that the trailing getdate() in the values list
        ' fills it.
        Sql_InsertQuery = "Insert into Tran_StkUpdt_Dtl "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " StkUpdt_BatchDtl_Code, StkUpdt_Batch_Code, StkUpdt_No"
        Sql_InsertQuery += ", StkUpdt_Sno, StkUpdt_Item_Code, StkUpdt_Phy_Stock"
        Sql_InsertQuery += ", StkUpdt_Cur_Stock, StkUpdt_Adj_Stock"
        Sql_InsertQuery += ", StkUpdt_Comp, StkUpdt_Loca"
        Sql_InsertQuery += ", Ts)"

        Return Sql_InsertQuery
    End Function

    '===================== End Stock Updt Detail ==================
    '================= Begin StkJob to Stk Updt_Insert Head ===================
    Public Function Insert_StkJob_Stkupdt_Insert_Head(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim Errmsg As String = String.Empty
        Try
            Sql_FullQuery = GetSql_Stkjob_Stkupdt_Insert_Head()
            Sql_FullQuery += " Values "
            ' The job takes its number and date from the Mob_ properties, but its company and
            ' location from the stock-update header fields.
            Sql_FullQuery = Sql_FullQuery + "( " & Val(Prop_Mob_Head_No)
            Sql_FullQuery = Sql_FullQuery + ",'" & Sql_Date_Text(Prop_Mob_Head_DAte) & "'"
            Sql_FullQuery = Sql_FullQuery + ",'" & Replace(Prop_Mob_Head_Name, "'", "''") & "'"
            ' StkUpdt_No is written as the constant 0, so this insert does not tie the stock-job
            ' header to any stock-update number.
            Sql_FullQuery = Sql_FullQuery + ",0"
            Sql_FullQuery = Sql_FullQuery + ", " & Prop_Head_Comp_Code & "" '''''StockJob Company code
            Sql_FullQuery = Sql_FullQuery + ", " & Prop_Head_Loca_Code & ""
            Sql_FullQuery += ",getdate())"

            Con_Tran.Execute(Sql_FullQuery)

            Return ""

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    Private Function GetSql_Stkjob_Stkupdt_Insert_Head() As String
        Sql_InsertQuery = "Insert Into Tran_Stkjob_Head "
        Sql_InsertQuery += "("
        ' There are seven columns, matched by position to the values
        ' Insert_StkJob_Stkupdt_Insert_Head appends, with ts filled by getdate().
        Sql_InsertQuery += "StkJob_No,StkJob_Date,StkJob_Name,StkUpdt_No,Stkjob_comp,Stkjob_loca,ts)"
        Return Sql_InsertQuery

    End Function
    '================= End StkJob to Stk Updt_Insert Head ===================
    '================= Begin StkJob to Stk Updt_Insert Detail ===================
    Public Function Insert_StkJob_Stkupdt_Insert_Dtl(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim Errmsg As String = String.Empty
        Try
            Sql_FullQuery = GetSql_Stkjob_Stkupdt_Insert_Dtl()
            Sql_FullQuery += " Values "
            ' Detail No becomes StkJob_No, Sno becomes StkJob_Sno, and Tran_Sum_Id becomes
            ' StkJob_Batch_Code.
            Sql_FullQuery = Sql_FullQuery + "( " & Val(Prop_Dtl_No)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Dtl_Sno)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Dtl_Tran_Sum_Id)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Dtl_Item_Code)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Dtl_Phy_Stock).ToString(System.Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Dtl_Cur_Stock).ToString(System.Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Dtl_Adj_Stock).ToString(System.Globalization.CultureInfo.InvariantCulture)
            ' Val reads only the leading number of the text. A code of '07' is written as 7, and
            ' one starting with a letter is written as 0.
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Head_Ctr_Code)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Head_User_ID)
            Sql_FullQuery += ",getdate())"

            Con_Tran.Execute(Sql_FullQuery)

            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    Private Function GetSql_Stkjob_Stkupdt_Insert_Dtl() As String
        Sql_InsertQuery = "Insert Into Tran_Stkjob_Dtl "
        Sql_InsertQuery += "("
        Sql_InsertQuery += "StkJob_No, StkJob_Sno, StkJob_Batch_Code, StkJob_Item_Code"
        ' StkJob_Aud_Stock receives the detail's Adj_Stock value, following the positional order
        ' of the values list.
        Sql_InsertQuery += ", StkJob_Phy_Stock, StkJob_Cur_Stock, StkJob_Aud_Stock"
        Sql_InsertQuery += ", StkJob_Device_Code, StkJob_User_Code, ts"
        Sql_InsertQuery += ")"

        Return Sql_InsertQuery

    End Function
    '================= End StkJob to Stk Updt_Insert Detail ===================
    '================= Begin StkJob to Stk Updt_Insert Filters ===================
    Public Function Insert_Stkjob_Insert_Filter_Data(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim Errmsg As String = String.Empty
        Try
            Sql_FullQuery = Getsql_stkJob_Filter_Insert()
            Sql_FullQuery += " Values "
            Sql_FullQuery += "("
            ' Each call writes one filter row for Prop_Mob_Head_No. To record several filters for
            ' one job, the caller changes Mob_Filter_Type and Mob_Filter_value between calls.
            Sql_FullQuery += " " & Val(Prop_Mob_Head_No)
            ' Trim removes leading and trailing spaces before the quotes are doubled, so ' Brand '
            ' is stored as 'Brand'.
            Sql_FullQuery += ", '" & Replace(Trim(Prop_Mob_Filter_Type), "'", "''") & "'"
            Sql_FullQuery += ", '" & Replace(Trim(Prop_Mob_Filter_Value), "'", "''") & "'"
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"
            Con_Tran.Execute(Sql_FullQuery)
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    Private Function Getsql_stkJob_Filter_Insert() As String
        ' The filter value is stored in Stkjob_Filter_code, and Ts takes the getdate() that closes
        ' the values list.
        Sql_InsertQuery = " Insert Into Tran_Stkjob_Filter ("
        Sql_InsertQuery += "Stkjob_No,Stkjob_Filter_Type,Stkjob_Filter_code,Ts)"
        Return Sql_InsertQuery
    End Function
    '================= End StkJob to Stk Updt_Insert Filters ===================
End Class
