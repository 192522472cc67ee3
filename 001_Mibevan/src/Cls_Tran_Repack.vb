''' <summary>
''' Holds one repack header, one repack detail line and one bulk detail line in fields behind public
''' properties, and writes each to its own table as a single SQL INSERT. A caller sets the
''' properties of a record, then calls the matching Insert_ method with a connection object. That
''' method takes the column list from its private GetSql_ helper, appends the field values in the
''' same order and runs the text through the connection's Execute. Numbers are written unquoted
''' after Val, text is quoted with single quotes doubled, and the header date goes out as yyyyMMdd
''' text; the header status is fixed at 1 and every Ts column comes from the server's getdate().
''' Each insert returns an empty string on success and the exception message on failure, so the
''' caller must check the result instead of catching.
''' </summary>
Public Class Cls_Tran_Repack

    ''' <summary>
    ''' Scratch buffers shared by every insert method: the helper writes the column list into
    ''' Sql_InsertQuery and the insert method extends it into Sql_FullQuery, so after a call they
    ''' hold only the last statement built.
    ''' </summary>
    Dim Sql_InsertQuery As String
    Dim Sql_ValueQuery As String
    Dim Sql_FullQuery As String

    ''' <summary>
    ''' Header fields keep their values after an insert, so a second header insert on the same
    ''' instance reuses any value that was not set again.
    ''' </summary>
    Dim Prop_Head_No As Long
    Dim Prop_Head_RefNo As Long
    Dim Prop_Head_Date As Date
    Dim Prop_Head_BookType As Integer
    Dim Prop_Head_Net_Amt As Double
    ''' <summary>
    ''' Company and location codes start at 1, so a header written without setting them carries 1 in
    ''' Rpk_Comp and Rpk_Loca.
    ''' </summary>
    Dim Prop_Head_Comp_Code As Integer = 1
    Dim Prop_Head_Loca_Code As Integer = 1
    Dim Prop_Head_User_ID As String
    Dim Prop_Head_Ctr_Code As String


    ''' <summary>
    ''' Detail-line fields written by Insert_Repack_Detail; values stay until overwritten, so a
    ''' property left unset for a later line keeps the previous line's value.
    ''' </summary>
    Dim Prop_Dtl_Tran_Id As Integer
    Dim Prop_Dtl_No As Integer
    Dim Prop_Dtl_Sno As Integer
    Dim Prop_Dtl_Bulk_Sno As Integer
    Dim Prop_Dtl_Item_Code As Integer
    Dim Prop_Dtl_Qty As Double
    Dim Prop_Dtl_Cost As Double
    Dim Prop_Dtl_Selling As Double
    Dim Prop_Dtl_Mrp As Double
    Dim Prop_Dtl_Taxable_Cost As Double
    Dim Prop_Dtl_Net_Amt As Double
    Dim Prop_Dtl_Weight As Integer
    ''' <summary>
    ''' Detail and bulk company and location codes default to 1 on their own; setting
    ''' Repack_Head_Comp_Code or Repack_Head_Loca_Code does not change them.
    ''' </summary>
    Dim Prop_Dtl_Comp_Code As Integer = 1
    Dim Prop_Dtl_Loca_Code As Integer = 1


    ''' <summary>
    ''' Bulk-line fields written by Insert_Bulk_Detail into Tran_Bulk_Dtl; Prop_Bulk_Dtl_Tran_SumId
    ''' becomes the first column, Bulk_Batch_Code.
    ''' </summary>
    Dim Prop_Bulk_Dtl_Tran_SumId As Integer
    Dim Prop_Bulk_Dtl_No As Integer
    Dim Prop_Bulk_Dtl_Sno As Integer
    Dim Prop_Bulk_Dtl_Item_Code As Integer
    Dim Prop_Bulk_Dtl_Qty As Double
    Dim Prop_Bulk_Dtl_Bag_Weight As Double
    Dim Prop_Bulk_Dtl_Packed_Weight As Double
    Dim Prop_Bulk_Dtl_Balance_Weight As Double
    Dim Prop_Bulk_Dtl_Short_Excess As Double
    Dim Prop_Bulk_Dtl_Cost As Double
    Dim Prop_Bulk_Dtl_Taxable_Cost As Double
    Dim Prop_Bulk_Dtl_Net_Amt As Double
    Dim Prop_Bulk_Dtl_Comp_Code As Integer = 1
    Dim Prop_Bulk_Dtl_Loca_Code As Integer = 1

#Region " HEADER PROPERTIES "

    Public Property Repack_Head_No() As Long
        Get
            Return Prop_Head_No
        End Get
        Set(ByVal value As Long)
            Prop_Head_No = value
        End Set
    End Property
    Public Property Repack_Head_RefNo() As Long
        Get
            Return Prop_Head_RefNo
        End Get
        Set(ByVal value As Long)
            Prop_Head_RefNo = value
        End Set
    End Property
    Public Property Repack_Head_BookType() As Integer
        Get
            Return Prop_Head_BookType
        End Get
        Set(ByVal value As Integer)
            Prop_Head_BookType = value
        End Set
    End Property
    Public Property Repack_Head_Date() As Date
        Get
            Return Prop_Head_Date
        End Get
        Set(ByVal value As Date)
            Prop_Head_Date = value
        End Set
    End Property
    Public Property Repack_Head_Net_Amt() As Double
        Get
            Return Prop_Head_Net_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Net_Amt = value
        End Set
    End Property
    Public Property Repack_Head_Comp_Code() As Integer
        Get
            Return Prop_Head_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Comp_Code = value
        End Set
    End Property
    Public Property Repack_Head_Loca_Code() As Integer
        Get
            Return Prop_Head_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Loca_Code = value
        End Set
    End Property
    Public Property Repack_Head_User_ID() As String
        Get
            Return Prop_Head_User_ID
        End Get
        Set(ByVal value As String)
            Prop_Head_User_ID = value
        End Set
    End Property
    Public Property Repack_Head_Ctr_Code() As String
        Get
            Return Prop_Head_Ctr_Code
        End Get
        Set(ByVal value As String)
            Prop_Head_Ctr_Code = value
        End Set
    End Property

#End Region

#Region " DETAIL PROPERTIES "

    Public Property Repack_Dtl_Tran_Id() As Integer
        Get
            Return Prop_Dtl_Tran_Id
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Tran_Id = value
        End Set
    End Property
    Public Property Repack_Dtl_No() As Integer
        Get
            Return Prop_Dtl_No
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_No = value
        End Set
    End Property
    Public Property Repack_Dtl_Sno() As Integer
        Get
            Return Prop_Dtl_Sno
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Sno = value
        End Set
    End Property
    Public Property Repack_Dtl_Bulk_Sno() As Integer
        Get
            Return Prop_Dtl_Bulk_Sno
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Bulk_Sno = value
        End Set
    End Property
    Public Property Repack_Dtl_Item_Code() As Integer
        Get
            Return Prop_Dtl_Item_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Item_Code = value
        End Set
    End Property
    Public Property Repack_Dtl_Qty() As Double
        Get
            Return Prop_Dtl_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Qty = value
        End Set
    End Property
    Public Property Repack_Dtl_Cost() As Double
        Get
            Return Prop_Dtl_Cost
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cost = value
        End Set
    End Property
    Public Property Repack_Dtl_Selling() As Double
        Get
            Return Prop_Dtl_Selling
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Selling = value
        End Set
    End Property
    Public Property Repack_Dtl_Mrp() As Double
        Get
            Return Prop_Dtl_Mrp
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Mrp = value
        End Set
    End Property
    Public Property Repack_Dtl_Taxable_Cost() As Double
        Get
            Return Prop_Dtl_Taxable_Cost
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Taxable_Cost = value
        End Set
    End Property
    Public Property Repack_Dtl_Net_Amt() As Double
        Get
            Return Prop_Dtl_Net_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Net_Amt = value
        End Set
    End Property
    ''' <summary>
    ''' Exposed as Double but backed by an Integer field, so a weight is stored as a whole number
    ''' and reads back as one.
    ''' </summary>
    Public Property Repack_Dtl_Weight() As Double
        Get
            Return Prop_Dtl_Weight
        End Get
        Set(ByVal value As Double)
            ' CInt rounds to the nearest integer, with ties going to the even number: 2.5 is
            ' stored as 2, 3.5 as 4 and 3.7 as 4. A value beyond the Integer range raises an
            ' OverflowException here in the setter, before any insert runs.
            Prop_Dtl_Weight = CInt(value)
        End Set
    End Property
    Public Property Repack_Dtl_Comp_Code() As Integer
        Get
            Return Prop_Dtl_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Comp_Code = value
        End Set
    End Property
    Public Property Repack_Dtl_Loca_Code() As Integer
        Get
            Return Prop_Dtl_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Loca_Code = value
        End Set
    End Property

#End Region

#Region " BULK DTL PROPERTIES "

    Public Property Bulk_Dtl_Tran_Sum_Id() As Integer
        Get
            Return Prop_Bulk_Dtl_Tran_SumId
        End Get
        Set(ByVal value As Integer)
            Prop_Bulk_Dtl_Tran_SumId = value
        End Set
    End Property
    Public Property Bulk_Dtl_No() As Integer
        Get
            Return Prop_Bulk_Dtl_No
        End Get
        Set(ByVal value As Integer)
            Prop_Bulk_Dtl_No = value
        End Set
    End Property
    Public Property Bulk_Dtl_Sno() As Integer
        Get
            Return Prop_Bulk_Dtl_Sno
        End Get
        Set(ByVal value As Integer)
            Prop_Bulk_Dtl_Sno = value
        End Set
    End Property
    Public Property Bulk_Dtl_Item_Code() As Integer
        Get
            Return Prop_Bulk_Dtl_Item_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Bulk_Dtl_Item_Code = value
        End Set
    End Property
    Public Property Bulk_Dtl_Qty() As Double
        Get
            Return Prop_Bulk_Dtl_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Bulk_Dtl_Qty = value
        End Set
    End Property
    Public Property Bulk_Dtl_Bag_Weight() As Double
        Get
            Return Prop_Bulk_Dtl_Bag_Weight
        End Get
        Set(ByVal value As Double)
            Prop_Bulk_Dtl_Bag_Weight = value
        End Set
    End Property
    Public Property Bulk_Dtl_Packed_Weight() As Double
        Get
            Return Prop_Bulk_Dtl_Packed_Weight
        End Get
        Set(ByVal value As Double)
            Prop_Bulk_Dtl_Packed_Weight = value
        End Set
    End Property
    Public Property Bulk_Dtl_Balance_Weight() As Double
        Get
            Return Prop_Bulk_Dtl_Balance_Weight
        End Get
        Set(ByVal value As Double)
            Prop_Bulk_Dtl_Balance_Weight = value
        End Set
    End Property
    Public Property Bulk_Dtl_Short_Excess() As Double
        Get
            Return Prop_Bulk_Dtl_Short_Excess
        End Get
        Set(ByVal value As Double)
            Prop_Bulk_Dtl_Short_Excess = value
        End Set
    End Property
    Public Property Bulk_Dtl_Cost() As Double
        Get
            Return Prop_Bulk_Dtl_Cost
        End Get
        Set(ByVal value As Double)
            Prop_Bulk_Dtl_Cost = value
        End Set
    End Property
    Public Property Bulk_Dtl_Taxable_Cost() As Double
        Get
            Return Prop_Bulk_Dtl_Taxable_Cost
        End Get
        Set(ByVal value As Double)
            Prop_Bulk_Dtl_Taxable_Cost = value
        End Set
    End Property
    Public Property Bulk_Dtl_Net_Amt() As Double
        Get
            Return Prop_Bulk_Dtl_Net_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Bulk_Dtl_Net_Amt = value
        End Set
    End Property
    Public Property Bulk_Dtl_Comp_Code() As Integer
        Get
            Return Prop_Bulk_Dtl_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Bulk_Dtl_Comp_Code = value
        End Set
    End Property
    Public Property Bulk_Dtl_Loca_Code() As Integer
        Get
            Return Prop_Bulk_Dtl_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Bulk_Dtl_Loca_Code = value
        End Set
    End Property

#End Region

#Region " HEADER "

    ''' <summary>
    ''' Builds and runs the INSERT for one Tran_Repack_Head row from the header fields. The value
    ''' list must keep the same order and count as the column list from GetSql_RepackHead (eleven
    ''' entries), because the statement maps values to columns by position.
    ''' </summary>
    Public Function Insert_Repack_Header(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        ' The result is preset to empty, and on success the Return below hands back the
        ' still-empty Error_Msg, so an empty result means Execute returned without throwing.
        Insert_Repack_Header = String.Empty
        Dim Error_Msg As String = String.Empty
        Try
            Sql_FullQuery = GetSql_RepackHead()
            Sql_FullQuery += " values "
            ' Val turns each numeric field into a Double, which is then appended as unquoted SQL
            ' text; an unset number goes out as 0.
            Sql_FullQuery += "( " & Val(Prop_Head_No)
            Sql_FullQuery += ", " & Val(Prop_Head_RefNo)
            ' The date is sent in quotes as eight-digit year-month-day text, so any time of day
            ' held in Prop_Head_Date is not written.
            Sql_FullQuery += ", '" & Format(Prop_Head_Date, "yyyyMMdd") & "'"
            Sql_FullQuery += ", " & Val(Prop_Head_BookType)
            Sql_FullQuery += ", " & Val(Prop_Head_Net_Amt)
            ' Rpk_Status is always written as 1; no property sets it.
            Sql_FullQuery += ", " & 1
            Sql_FullQuery += ", " & Val(Prop_Head_Comp_Code)
            Sql_FullQuery += ", " & Val(Prop_Head_Loca_Code)
            ' Doubling each single quote keeps a quote inside the user ID or counter code from
            ' ending the SQL string literal; for example ab'c is sent as 'ab''c'.
            Sql_FullQuery += ", '" & Replace(Prop_Head_User_ID, "'", "''") & "'"
            Sql_FullQuery += ", '" & Replace(Prop_Head_Ctr_Code, "'", "''") & "'"

            ' Ts is filled by the database server's getdate(), not by the client clock, so it
            ' records when the statement ran on the server.
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"

            ' Any exception thrown by Execute, including a database error, is handled by the Catch
            ' below.
            Con_Tran.Execute(Sql_FullQuery)

            Return Error_Msg
        Catch ex As Exception
            ' The failure is returned as the exception text instead of being rethrown, so the
            ' caller notices it only by testing for a non-empty string.
            Insert_Repack_Header = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Returns the column list for the header insert. Any edit here needs the same edit to the
    ''' values built in Insert_Repack_Header.
    ''' </summary>
    Private Function GetSql_RepackHead() As String
        Sql_InsertQuery = "Insert into Tran_Repack_Head "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " Rpk_No, Rpk_Ref_No, Rpk_Date, Rpk_Book_Type"
        Sql_InsertQuery += ", Rpk_Net_Amt, Rpk_Status"
        Sql_InsertQuery += ", Rpk_Comp, Rpk_Loca"
        Sql_InsertQuery += ", User_Id, Ctr_Code"
        Sql_InsertQuery += ", Ts)"
        GetSql_RepackHead = Sql_InsertQuery
    End Function

#End Region

#Region " DETAIL "

    ''' <summary>
    ''' Builds and runs the INSERT for one Tran_Repack_Dtl row: thirteen values matched by position
    ''' to the columns from GetSql_RepackDtl. It returns an empty string on success or the exception
    ''' message on failure, like the header insert.
    ''' </summary>
    Public Function Insert_Repack_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Insert_Repack_Detail = String.Empty
        Dim Error_Msg As String = String.Empty
        Try
            Sql_FullQuery = GetSql_RepackDtl()
            Sql_FullQuery += " values "
            ' Prop_Dtl_Tran_Id goes into Rpk_BatchDtl_Code and Prop_Dtl_No goes into Rpk_No,
            ' following the column order of GetSql_RepackDtl.
            Sql_FullQuery += "( " & Val(Prop_Dtl_Tran_Id)
            Sql_FullQuery += ", " & Val(Prop_Dtl_No)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Sno)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Bulk_Sno)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Code)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Qty)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Cost)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Taxable_Cost)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Net_Amt)
            ' Weight is already a whole number here because the property setter passed it through
            ' CInt.
            Sql_FullQuery += ", " & Val(Prop_Dtl_Weight)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Comp_Code)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Loca_Code)

            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"

            Con_Tran.Execute(Sql_FullQuery)

            Return Error_Msg
        Catch ex As Exception
            Insert_Repack_Detail = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Column list for the detail insert; its order sets the order that the values in
    ''' Insert_Repack_Detail must follow.
    ''' </summary>
    Private Function GetSql_RepackDtl() As String
        Sql_InsertQuery = "Insert into Tran_Repack_Dtl "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " Rpk_BatchDtl_Code, Rpk_No, Rpk_Sno, Rpk_Bulk_Sno"
        Sql_InsertQuery += ", Rpk_Item_Code, Rpk_Qty, Rpk_Cost, Rpk_Taxable_Cost"
        Sql_InsertQuery += ", Rpk_Net_Amt, Rpk_Weight"
        Sql_InsertQuery += ", Rpk_Comp, Rpk_Loca"
        Sql_InsertQuery += ", Ts)"
        GetSql_RepackDtl = Sql_InsertQuery
    End Function

#End Region

#Region " BULK DTL "

    ''' <summary>
    ''' Builds and runs the INSERT for one Tran_Bulk_Dtl row: fifteen values in the order of
    ''' GetSql_BulkDtl, with numbers unquoted and Ts from getdate(). It returns an empty string on
    ''' success and the exception message on failure.
    ''' </summary>
    Public Function Insert_Bulk_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Insert_Bulk_Detail = String.Empty
        Dim Error_Msg As String = String.Empty
        Try
            Sql_FullQuery = GetSql_BulkDtl()
            Sql_FullQuery += " values "
            ' The bag, packed, balance and short/excess weights are written exactly as set; this
            ' method does no arithmetic on them, so the caller has to supply their values.
            Sql_FullQuery += "( " & Val(Prop_Bulk_Dtl_Tran_SumId)
            Sql_FullQuery += ", " & Val(Prop_Bulk_Dtl_No)
            Sql_FullQuery += ", " & Val(Prop_Bulk_Dtl_Sno)
            Sql_FullQuery += ", " & Val(Prop_Bulk_Dtl_Item_Code)
            Sql_FullQuery += ", " & Val(Prop_Bulk_Dtl_Qty)
            Sql_FullQuery += ", " & Val(Prop_Bulk_Dtl_Bag_Weight)
            Sql_FullQuery += ", " & Val(Prop_Bulk_Dtl_Packed_Weight)
            Sql_FullQuery += ", " & Val(Prop_Bulk_Dtl_Balance_Weight)
            Sql_FullQuery += ", " & Val(Prop_Bulk_Dtl_Short_Excess)
            Sql_FullQuery += ", " & Val(Prop_Bulk_Dtl_Cost)
            Sql_FullQuery += ", " & Val(Prop_Bulk_Dtl_Taxable_Cost)
            Sql_FullQuery += ", " & Val(Prop_Bulk_Dtl_Net_Amt)
            Sql_FullQuery += ", " & Val(Prop_Bulk_Dtl_Comp_Code)
            Sql_FullQuery += ", " & Val(Prop_Bulk_Dtl_Loca_Code)
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"

            ' The statement runs on the connection object the caller passed in, so several inserts
            ' can share that object.
            Con_Tran.Execute(Sql_FullQuery)

            Return Error_Msg
        Catch ex As Exception
            Insert_Bulk_Detail = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Column list for the bulk insert; keep it in step with the fifteen values built in
    ''' Insert_Bulk_Detail.
    ''' </summary>
    Private Function GetSql_BulkDtl() As String
        Sql_InsertQuery = "Insert into Tran_Bulk_Dtl "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " Bulk_Batch_Code, Bulk_No, Bulk_Sno, Bulk_Item_Code"
        Sql_InsertQuery += ", Bulk_Qty, Bulk_Bag_Weight, Bulk_Packed_Weight"
        Sql_InsertQuery += ", Bulk_Balance_Weight, Bulk_Short_Excess"
        Sql_InsertQuery += ", Bulk_Cost, Bulk_Taxable_Cost, Bulk_Net_Amt"
        Sql_InsertQuery += ", Bulk_Comp, Bulk_Loca"
        Sql_InsertQuery += ", Ts)"
        GetSql_BulkDtl = Sql_InsertQuery
    End Function

#End Region

End Class
