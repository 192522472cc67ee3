''' <summary>
''' Builds and runs single-row SQL INSERT statements for a material issue, one into
''' Tran_MaterialIss_Head and one into Tran_MaterialIss_Dtl. The caller fills the header or detail
''' properties, then calls the matching Insert_ method with a connection. That method takes the
''' column list from its private GetSql_ helper, appends the property values as literals and passes
''' the whole text to Con_Tran.Execute. Header and detail values live in separate fields, and no
''' insert resets any field, so one instance can be reloaded and reused for each detail line. Errors
''' come back as returned message text rather than as exceptions.
''' </summary>
Public Class Cls_Tran_MaterialIss
    ''' <summary>
    ''' Holds only the column-list prefix of a statement; each GetSql_ helper rewrites it before it
    ''' is used.
    ''' </summary>
    Dim Sql_InsertQuery As String
    Dim Sql_ValueQuery As String
    ''' <summary>
    ''' Holds the complete statement text; each Insert_ method rebuilds it from scratch, so an
    ''' instance holds only the most recent statement and builds one at a time.
    ''' </summary>
    Dim Sql_FullQuery As String

    Dim Prop_Head_No As Long
    Dim Prop_Head_RefNo As Long
    Dim Prop_Head_BookType As Integer
    ''' <summary>
    ''' Stays at Date's default minimum value if MatIss_Head_Date is never set, and that value is
    ''' then written as the issue date.
    ''' </summary>
    Dim Prop_Head_Date As Date
    Dim Prop_Head_Remarks As String
    ''' <summary>
    ''' Company and location codes start at 1, so a header inserted without setting them is recorded
    ''' under code 1 for both.
    ''' </summary>
    Dim Prop_Head_Comp_Code As Integer = 1
    Dim Prop_Head_Loca_Code As Integer = 1
    Dim Prop_Head_User_ID As String
    Dim Prop_Head_Ctr_Code As String

    ''' <summary>
    ''' Written into the MatIss_Batch_Code column, because detail values are matched to columns
    ''' purely by position.
    ''' </summary>
    Dim Prop_Dtl_Tran_Id As Integer
    Dim Prop_Dtl_No As Integer
    Dim Prop_Dtl_Sno As Integer
    Dim Prop_Dtl_Item_Code As Integer
    Dim Prop_Dtl_Qty As Double
    Dim Prop_Dtl_Cost As Double
    Dim Prop_Dtl_Selling As Double
    Dim Prop_Dtl_Mrp As Double
    Dim Prop_Dtl_Taxable_Cost As Double
    Dim Prop_Dtl_Gst_Perc As Double
    Dim Prop_Dtl_Gst_Amt As Double
    ''' <summary>
    ''' Separate from the header's company and location fields; setting MatIss_Head_Comp_Code does
    ''' not change what the detail insert writes.
    ''' </summary>
    Dim Prop_Dtl_Comp_Code As Integer = 1
    Dim Prop_Dtl_Loca_Code As Integer = 1

#Region "GET SET PROPERTIES"

    'Procedure : Material Issue Header Get Set Properties

    Public Property MatIss_Head_No() As Long
        Get
            Return Prop_Head_No
        End Get
        Set(ByVal value As Long)
            Prop_Head_No = value
        End Set
    End Property

    Public Property MatIss_Head_RefNo() As Long
        Get
            Return Prop_Head_RefNo
        End Get
        Set(ByVal value As Long)
            Prop_Head_RefNo = value
        End Set
    End Property

    Public Property MatIss_Head_BookType() As Integer
        Get
            Return Prop_Head_BookType
        End Get
        Set(ByVal value As Integer)
            Prop_Head_BookType = value
        End Set
    End Property

    Public Property MatIss_Head_Date() As Date
        Get
            Return Prop_Head_Date
        End Get
        Set(ByVal value As Date)
            Prop_Head_Date = value
        End Set
    End Property

    Public Property MatIss_Head_Remarks() As String
        Get
            Return Prop_Head_Remarks
        End Get
        Set(ByVal value As String)
            Prop_Head_Remarks = value
        End Set
    End Property

    Public Property MatIss_Head_Comp_Code() As Integer
        Get
            Return Prop_Head_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Comp_Code = value
        End Set
    End Property

    Public Property MatIss_Head_Loca_Code() As Integer
        Get
            Return Prop_Head_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Loca_Code = value
        End Set
    End Property

    Public Property MatIss_Head_User_ID() As String
        Get
            Return Prop_Head_User_ID
        End Get
        Set(ByVal value As String)
            Prop_Head_User_ID = value
        End Set
    End Property

    Public Property MatIss_Head_Ctr_Code() As String
        Get
            Return Prop_Head_Ctr_Code
        End Get
        Set(ByVal value As String)
            Prop_Head_Ctr_Code = value
        End Set
    End Property

    'Procedure : Material Issue Details Get Set Properties

    Public Property MatIss_Dtl_Tran_Id() As Integer
        Get
            Return Prop_Dtl_Tran_Id
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Tran_Id = value
        End Set
    End Property

    ''' <summary>
    ''' Fills the detail's MatIss_No column, which ties the line to its header; nothing here checks
    ''' that it equals MatIss_Head_No.
    ''' </summary>
    Public Property MatIss_Dtl_No() As Integer
        Get
            Return Prop_Dtl_No
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_No = value
        End Set
    End Property

    ''' <summary>
    ''' Written as given; the class neither numbers lines itself nor looks for duplicate line
    ''' numbers.
    ''' </summary>
    Public Property MatIss_Dtl_Sno() As Integer
        Get
            Return Prop_Dtl_Sno
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Sno = value
        End Set
    End Property

    Public Property MatIss_Dtl_Item_Code() As Integer
        Get
            Return Prop_Dtl_Item_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Item_Code = value
        End Set
    End Property

    Public Property MatIss_Dtl_Qty() As Double
        Get
            Return Prop_Dtl_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Qty = value
        End Set
    End Property

    Public Property MatIss_Dtl_Cost() As Double
        Get
            Return Prop_Dtl_Cost
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cost = value
        End Set
    End Property

    Public Property MatIss_Dtl_Selling() As Double
        Get
            Return Prop_Dtl_Selling
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Selling = value
        End Set
    End Property

    Public Property MatIss_Dtl_Mrp() As Double
        Get
            Return Prop_Dtl_Mrp
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Mrp = value
        End Set
    End Property

    Public Property MatIss_Dtl_Taxable_Cost() As Double
        Get
            Return Prop_Dtl_Taxable_Cost
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Taxable_Cost = value
        End Set
    End Property


    Public Property MatIss_Dtl_Gst_Perc() As Double
        Get
            Return Prop_Dtl_Gst_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Gst_Perc = value
        End Set
    End Property


    Public Property MatIss_Dtl_Gst_Amt() As Double
        Get
            Return Prop_Dtl_Gst_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Gst_Amt = value
        End Set
    End Property

    Public Property MatIss_Dtl_Comp_Code() As Integer
        Get
            Return Prop_Dtl_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Comp_Code = value
        End Set
    End Property

    Public Property MatIss_Dtl_Loca_Code() As Integer
        Get
            Return Prop_Dtl_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Loca_Code = value
        End Set
    End Property

#End Region

#Region "INSERT TRANS MATERIAL ISSUE"

    'Procedure : Insert Transaction Material Issue Head Table

    Public Function Insert_MaterialIssue_Header(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        ' An empty string is the success result. No exception reaches the caller, who must compare
        ' the return value with String.Empty to know whether the row went in.
        Dim ErrDesc As String = String.Empty

        Try

            ' The values below must follow the column order of GetSql_MaterialIssHead exactly:
            ' number, reference number, book type, date, remarks, company, location, user, counter
            ' code, then timestamp.
            Sql_FullQuery = GetSql_MaterialIssHead()
            Sql_FullQuery = Sql_FullQuery & " values "
            ' Val turns each number into a Double, which is concatenated unquoted; for example, a
            ' book type of 3 becomes the literal 3.
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Head_No)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_RefNo)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_BookType)
            ' The date goes in as invariant text (Sql_Date_Text), whatever the client's culture.
            Sql_FullQuery = Sql_FullQuery & ", '" & Sql_Date_Text(Prop_Head_Date) & "'"
            ' Doubling each single quote keeps the text inside its quoted literal; for example,
            ' remarks of it's ok become 'it''s ok'. If Remarks was never set, Replace yields
            ' Nothing, which concatenates as nothing, so the empty literal '' is written.
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(CStr(Prop_Head_Remarks), "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Comp_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Loca_Code)
            ' Uses the same quote doubling as the remarks, so an unset user ID or counter code is
            ' also written as an empty literal.
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Head_User_ID, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Head_Ctr_Code, "'", "''") & "'"
            ' Ts is filled from the database server's own clock at insert time, independently of
            ' the issue date above.
            Sql_FullQuery = Sql_FullQuery & ", getdate()"
            Sql_FullQuery = Sql_FullQuery & ")"
            ' Anything Execute throws, including a failure reported by the server, is caught below
            ' and turned into the returned message.
            Con_Tran.Execute(Sql_FullQuery)

            Return ErrDesc

        Catch ex As Exception
            ' Only the message text is handed back; the exception's type and stack trace are
            ' dropped.
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Produces only the INSERT INTO table (columns) prefix, and the caller appends the values
    ''' clause. Adding a column here needs a value appended at the same position in
    ''' Insert_MaterialIssue_Header.
    ''' </summary>
    Private Function GetSql_MaterialIssHead() As String
        Sql_InsertQuery = "Insert into Tran_MaterialIss_Head "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " MatIss_No, MatIss_Ref_No, MatIss_Book_Type, MatIss_Date"
        Sql_InsertQuery = Sql_InsertQuery & ", MatIss_Remarks, MatIss_Comp, MatIss_Loca"
        Sql_InsertQuery = Sql_InsertQuery & ", User_Id, Ctr_Code"
        Sql_InsertQuery = Sql_InsertQuery & ", Ts)"

        Return Sql_InsertQuery

    End Function

    'Procedure : Insert Transaction Material Issue Detail Table

    Public Function Insert_MaterialIssue_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        ' Success and failure are reported as in the header insert: an empty string, or the
        ' exception message.
        Dim ErrDesc As String = String.Empty

        Try

            ' Thirteen values plus the timestamp follow, in the order of GetSql_MaterialIssDtl;
            ' the first, Prop_Dtl_Tran_Id, lands in MatIss_Batch_Code.
            Sql_FullQuery = GetSql_MaterialIssDtl()
            Sql_FullQuery = Sql_FullQuery & " values "
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Dtl_Tran_Id)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_No)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Sno)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Code)
            ' Quantity and amounts are stored exactly as set. Nothing here recomputes the GST
            ' amount from the taxable cost and percentage, so the caller has to supply consistent
            ' figures.
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Qty)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Cost)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Selling)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Mrp)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Taxable_Cost)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Gst_Perc)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Gst_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Comp_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Loca_Code)
            Sql_FullQuery = Sql_FullQuery & ", getdate()"
            Sql_FullQuery = Sql_FullQuery & ")"
            Con_Tran.Execute(Sql_FullQuery)

            Return ErrDesc

        Catch ex As Exception
            Return ex.Message
        End Try


    End Function

    ''' <summary>
    ''' Column prefix for the detail insert; as in the header helper, its order defines what each
    ''' value appended by Insert_MaterialIssue_Detail means.
    ''' </summary>
    Private Function GetSql_MaterialIssDtl() As String

        Sql_InsertQuery = "Insert into Tran_MaterialIss_Dtl "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " MatIss_Batch_Code, MatIss_No, MatIss_Sno"
        Sql_InsertQuery = Sql_InsertQuery & ", MatIss_Item_Code, MatIss_Qty, MatIss_Cost"
        Sql_InsertQuery = Sql_InsertQuery & ", MatIss_Selling, MatIss_Mrp"
        Sql_InsertQuery = Sql_InsertQuery & ", MatIss_Taxable_Cost, MatIss_Gst_Perc, MatIss_Gst_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", MatIss_Comp, MatIss_Loca"
        Sql_InsertQuery = Sql_InsertQuery & ", Ts)"

        Return Sql_InsertQuery

    End Function

#End Region

End Class
