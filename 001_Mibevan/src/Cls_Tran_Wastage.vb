''' <summary>
''' Carries one wastage header and one wastage line, and writes each as a literal INSERT on a
''' connection the caller supplies. Insert_Wastage_Header sends the Prop_Head_ fields to
''' Tran_Wastage_Head, and Insert_Wastage_Detail sends the Prop_Dtl_ fields to Tran_Wastage_Dtl.
''' Each takes the table and column list from a private builder and adds a VALUES list in the same
''' order. The header number is not copied into the line, so the caller ties rows together through
''' Wastage_Head_No and Wastage_Dtl_No. Both methods return an empty string on success or the
''' exception message.
''' </summary>
Public Class Cls_Tran_Wastage
    ''' <summary>
    ''' Shared query buffers, rebuilt from scratch by each insert call.
    ''' </summary>
    Dim Sql_InsertQuery, Sql_ValueQuery, Sql_FullQuery As String

    Dim Prop_Head_No As Long
    Dim Prop_Head_RefNo As Long
    Dim Prop_Head_BookType As Integer
    Dim Prop_Head_Date As Date
    Dim Prop_Head_Remarks As String
    ''' <summary>
    ''' Company and location default to 1 for both the header and the line, so rows are written with
    ''' 1 unless the caller sets them.
    ''' </summary>
    Dim Prop_Head_Comp_Code As Integer = 1
    Dim Prop_Head_Loca_Code As Integer = 1
    Dim Prop_Head_User_ID As String
    Dim Prop_Head_Ctr_Code As String

    ''' <summary>
    ''' Line fields. One call to Insert_Wastage_Detail writes one row from their current values, so
    ''' the caller refills them before writing each further line.
    ''' </summary>
    Dim Prop_Dtl_Tran_Id As Integer
    Dim Prop_Dtl_Tran_Sum_Id As Integer
    Dim Prop_Dtl_No As Integer
    Dim Prop_Dtl_Sno As Integer
    Dim Prop_Dtl_Item_Code As Integer
    Dim Prop_Dtl_Qty As Double
    Dim Prop_Dtl_Taxable_Amt As Double
    Dim Prop_Dtl_Net_Amt As Double
    Dim Prop_Dtl_Remarks As String
    Dim Prop_Dtl_Comp_Code As Integer = 1
    Dim Prop_Dtl_Loca_Code As Integer = 1

    Public Sub New()
    End Sub

    Public Property Wastage_Head_No As Long
        Get
            Return Prop_Head_No
        End Get
        Set(value As Long)
            Prop_Head_No = value
        End Set
    End Property

    Public Property Wastage_Head_RefNo As Long
        Get
            Return Prop_Head_RefNo
        End Get
        Set(value As Long)
            Prop_Head_RefNo = value
        End Set
    End Property

    Public Property Wastage_Head_BookType As Integer
        Get
            Return Prop_Head_BookType
        End Get
        Set(value As Integer)
            Prop_Head_BookType = value
        End Set
    End Property

    Public Property Wastage_Head_Date As Date
        Get
            Return Prop_Head_Date
        End Get
        Set(value As Date)
            Prop_Head_Date = value
        End Set
    End Property

    Public Property Wastage_Head_Remarks As String
        Get
            Return Prop_Head_Remarks
        End Get
        Set(value As String)
            Prop_Head_Remarks = value
        End Set
    End Property

    Public Property Wastage_Head_Comp_Code As Integer
        Get
            Return Prop_Head_Comp_Code
        End Get
        Set(value As Integer)
            Prop_Head_Comp_Code = value
        End Set
    End Property

    Public Property Wastage_Head_Loca_Code As Integer
        Get
            Return Prop_Head_Loca_Code
        End Get
        Set(value As Integer)
            Prop_Head_Loca_Code = value
        End Set
    End Property

    Public Property Wastage_Head_User_ID As String
        Get
            Return Prop_Head_User_ID
        End Get
        Set(value As String)
            Prop_Head_User_ID = value
        End Set
    End Property

    Public Property Wastage_Head_Ctr_Code As String
        Get
            Return Prop_Head_Ctr_Code
        End Get
        Set(value As String)
            Prop_Head_Ctr_Code = value
        End Set
    End Property

    Public Property Wastage_Dtl_Tran_Id As Integer
        Get
            Return Prop_Dtl_Tran_Id
        End Get
        Set(value As Integer)
            Prop_Dtl_Tran_Id = value
        End Set
    End Property

    Public Property Wastage_Dtl_Tran_Sum_Id As Integer
        Get
            Return Prop_Dtl_Tran_Sum_Id
        End Get
        Set(value As Integer)
            Prop_Dtl_Tran_Sum_Id = value
        End Set
    End Property

    Public Property Wastage_Dtl_No As Integer
        Get
            Return Prop_Dtl_No
        End Get
        Set(value As Integer)
            Prop_Dtl_No = value
        End Set
    End Property

    Public Property Wastage_Dtl_Sno As Integer
        Get
            Return Prop_Dtl_Sno
        End Get
        Set(value As Integer)
            Prop_Dtl_Sno = value
        End Set
    End Property

    Public Property Wastage_Dtl_Item_Code As Integer
        Get
            Return Prop_Dtl_Item_Code
        End Get
        Set(value As Integer)
            Prop_Dtl_Item_Code = value
        End Set
    End Property

    Public Property Wastage_Dtl_Qty As Double
        Get
            Return Prop_Dtl_Qty
        End Get
        Set(value As Double)
            Prop_Dtl_Qty = value
        End Set
    End Property

    Public Property Wastage_Dtl_Taxable_Amt As Double
        Get
            Return Prop_Dtl_Taxable_Amt
        End Get
        Set(value As Double)
            Prop_Dtl_Taxable_Amt = value
        End Set
    End Property

    Public Property Wastage_Dtl_Net_Amt As Double
        Get
            Return Prop_Dtl_Net_Amt
        End Get
        Set(value As Double)
            Prop_Dtl_Net_Amt = value
        End Set
    End Property

    Public Property Wastage_Dtl_Remarks As String
        Get
            Return Prop_Dtl_Remarks
        End Get
        Set(value As String)
            Prop_Dtl_Remarks = value
        End Set
    End Property

    Public Property Wastage_Dtl_Comp_Code As Integer
        Get
            Return Prop_Dtl_Comp_Code
        End Get
        Set(value As Integer)
            Prop_Dtl_Comp_Code = value
        End Set
    End Property

    Public Property Wastage_Dtl_Loca_Code As Integer
        Get
            Return Prop_Dtl_Loca_Code
        End Get
        Set(value As Integer)
            Prop_Dtl_Loca_Code = value
        End Set
    End Property

    ''' <summary>
    ''' Builds and runs the header INSERT, whose ten values match the ten columns of
    ''' GetSql_OpenHead. Any exception is caught and its message returned, so an empty result means
    ''' the statement was sent.
    ''' </summary>
    Public Function Insert_Wastage_Header(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim ErrorStr As String = String.Empty
        Try
            'Open
            Sql_FullQuery = GetSql_OpenHead()
            Sql_FullQuery += " values "
            Sql_FullQuery += "( " & Val(Prop_Head_No)
            Sql_FullQuery += ", " & Val(Prop_Head_RefNo)
            Sql_FullQuery += ", " & Val(Prop_Head_BookType)
            ' The date goes in as invariant text (Sql_Date_Text), whatever the client's culture.
            Sql_FullQuery += ", '" & Sql_Date_Text(Prop_Head_Date) & "'"
            ' Single quotes are doubled so the text stays inside its SQL literal, e.g. it's
            ' becomes 'it''s'.
            Sql_FullQuery += ", '" & Replace(Prop_Head_Remarks, "'", "''") & "'"
            Sql_FullQuery += ", " & Val(Prop_Head_Comp_Code)
            Sql_FullQuery += ", " & Val(Prop_Head_Loca_Code)
            Sql_FullQuery += ", '" & Replace(Prop_Head_User_ID, "'", "''") & "'"
            Sql_FullQuery += ", '" & Replace(Prop_Head_Ctr_Code, "'", "''") & "'"
            ' Ts is stamped from the server clock by getdate(), independent of Wastage_Head_Date.
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"
            Con_Tran.Execute(Sql_FullQuery)
            'Close
            Return ErrorStr
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Private Function GetSql_OpenHead() As String
        Sql_InsertQuery = "Insert into Tran_Wastage_Head "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " Wast_No, Wast_Ref_No, Wast_Book_Type, Wast_Date, Wast_Remarks"
        Sql_InsertQuery += ", Wast_Comp, Wast_Loca"
        Sql_InsertQuery += ", User_Id, Ctr_Code"
        Sql_InsertQuery += ", Ts)"
        GetSql_OpenHead = Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Writes one line row, built from whatever detail properties are set at the time of the call.
    ''' </summary>
    Public Function Insert_Wastage_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim ErrorStr As String = String.Empty
        Try
            'Open
            Sql_FullQuery = GetSql_OpenDtl()
            Sql_FullQuery += " values "
            ' Wastage_Dtl_Tran_Sum_Id fills the first column, Wast_Batch_Code, not a column with a
            ' matching name.
            Sql_FullQuery += "( " & Val(Prop_Dtl_Tran_Sum_Id)
            Sql_FullQuery += ", " & Val(Prop_Dtl_No)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Sno)

            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Code)
            ' Quantities and amounts are formatted with the invariant culture, so the decimal
            ' separator is always a point. For example, 12.5 stays 12.5 rather than 12,5. A comma
            ' would split the number into two values and shift every later column.
            Sql_FullQuery += ", " & Val(Prop_Dtl_Qty).ToString(Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Taxable_Amt).ToString(Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Net_Amt).ToString(Globalization.CultureInfo.InvariantCulture)
            ' The line remarks are trimmed before quoting, unlike the header remarks, so leading
            ' and trailing spaces are dropped only from the line.
            Sql_FullQuery += ", '" & Replace(Trim(Prop_Dtl_Remarks), "'", "''") & "'"
            Sql_FullQuery += ", " & Val(Prop_Dtl_Comp_Code)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Loca_Code)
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
    ''' Eleven columns, with Ts last. Their order must match the values appended in
    ''' Insert_Wastage_Detail.
    ''' </summary>
    Private Function GetSql_OpenDtl() As String
        Sql_InsertQuery = "Insert into Tran_Wastage_Dtl "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " Wast_Batch_Code, Wast_No"
        Sql_InsertQuery += ", Wast_Sno, Wast_Item_Code, Wast_Qty"
        Sql_InsertQuery += ", Wast_Taxable_Amt, Wast_Net_Amt"
        Sql_InsertQuery += ", Wast_Remarks"
        Sql_InsertQuery += ", Wast_Comp, Wast_Loca"
        Sql_InsertQuery += ", Ts)"
        GetSql_OpenDtl = Sql_InsertQuery
    End Function

End Class
