' Writes opening-stock and pick-list records to the database, each as one header row plus detail
' rows. Each class holds header and detail values that a caller fills through its properties and
' then hands to an insert method together with a connection. The insert method joins a column list
' from a private GetSql_ helper to a values list built from the fields, and runs the text through
' Con_Tran.Execute. The class keeps only one set of detail values, so the caller sets them and
' calls the detail insert once per row. Errors are not thrown: each insert returns an empty string
' on success or the exception message, so callers must test the result.
#Region "Tran_Opening"

''' <summary>
''' Holds one opening-stock header and one detail line at a time. The header number and the detail
''' number are separate fields, and nothing here copies one into the other, so the caller sets both.
''' </summary>
Public Class Cls_Tran_Opening
    ''' <summary>
    ''' These are working buffers with no state kept between calls. Each insert reassigns them
    ''' before use, so leftover text from an earlier call never reaches the next statement.
    ''' </summary>
    Private Sql_InsertQuery As String
    Private Sql_ValueQuery As String
    Private Sql_FullQuery As String

    Private Prop_Head_No As Long
    Private Prop_Head_RefNo As Long
    Private Prop_Head_BookType As Integer
    Private Prop_Head_Date As DateTime

    ''' <summary>
    ''' Company and location start at 1 for both the header and the detail. An insert that never
    ''' sets them therefore writes 1.
    ''' </summary>
    Private Prop_Head_Comp_Code As Integer = 1
    Private Prop_Head_Loca_Code As Integer = 1

    Private Prop_Head_User_ID As String
    Private Prop_Head_Ctr_Code As String

    Private Prop_Dtl_Tran_Id As Integer
    Private Prop_Dtl_No As Integer
    Private Prop_Dtl_Sno As Integer
    Private Prop_Dtl_Item_Code As Integer
    Private Prop_Dtl_Qty As Double
    Private Prop_Dtl_Cost As Double
    Private Prop_Dtl_Taxable_Cost As Double
    Private Prop_Dtl_Vat_Perc As Double
    Private Prop_Dtl_Vat_Amt As Double

    Private Prop_Dtl_Comp_Code As Integer = 1
    Private Prop_Dtl_Loca_Code As Integer = 1

    Public Property Open_Head_No() As Long
        Get
            Return Prop_Head_No
        End Get
        Set(ByVal Value As Long)
            Prop_Head_No = Value
        End Set
    End Property

    Public Property Open_Head_RefNo() As Long
        Get
            Return Prop_Head_RefNo
        End Get
        Set(ByVal Value As Long)
            Prop_Head_RefNo = Value
        End Set
    End Property
    Public Property Open_Head_BookType() As Integer
        Get
            Return Prop_Head_BookType
        End Get
        Set(ByVal Value As Integer)
            Prop_Head_BookType = Value
        End Set
    End Property

    Public Property Open_Head_Date() As DateTime
        Get
            Return Prop_Head_Date
        End Get
        Set(ByVal Value As DateTime)
            Prop_Head_Date = Value
        End Set
    End Property

    Public Property Open_Head_Comp_Code() As Integer
        Get
            Return Prop_Head_Comp_Code
        End Get
        Set(ByVal Value As Integer)
            Prop_Head_Comp_Code = Value
        End Set
    End Property

    Public Property Open_Head_Loca_Code() As Integer
        Get
            Return Prop_Head_Loca_Code
        End Get
        Set(ByVal Value As Integer)
            Prop_Head_Loca_Code = Value
        End Set
    End Property


    Public Property Open_Head_User_ID() As String
        Get
            Return Prop_Head_User_ID
        End Get
        Set(ByVal Value As String)
            Prop_Head_User_ID = Value
        End Set
    End Property

    Public Property Open_Head_Ctr_Code() As String
        Get
            Return Prop_Head_Ctr_Code
        End Get
        Set(ByVal Value As String)
            Prop_Head_Ctr_Code = Value
        End Set
    End Property

    Public Property Open_Dtl_Tran_Id() As Integer
        Get
            Return Prop_Dtl_Tran_Id
        End Get
        Set(ByVal Value As Integer)
            Prop_Dtl_Tran_Id = Value
        End Set
    End Property
    Public Property Open_Dtl_No() As Integer
        Get
            Return Prop_Dtl_No
        End Get
        Set(ByVal Value As Integer)
            Prop_Dtl_No = Value
        End Set
    End Property

    Public Property Open_Dtl_Sno() As Integer
        Get
            Return Prop_Dtl_Sno
        End Get
        Set(ByVal Value As Integer)
            Prop_Dtl_Sno = Value
        End Set
    End Property

    Public Property Open_Dtl_Item_Code() As Integer
        Get
            Return Prop_Dtl_Item_Code
        End Get
        Set(ByVal Value As Integer)
            Prop_Dtl_Item_Code = Value
        End Set
    End Property
    Public Property Open_Dtl_Qty() As Double
        Get
            Return Prop_Dtl_Qty
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_Qty = Value
        End Set
    End Property
    Public Property Open_Dtl_Cost() As Double
        Get
            Return Prop_Dtl_Cost
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_Cost = Value
        End Set
    End Property

    Public Property Open_Dtl_Taxable_Cost() As Double
        Get
            Return Prop_Dtl_Taxable_Cost
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_Taxable_Cost = Value
        End Set
    End Property

    Public Property Open_Dtl_Vat_Perc() As Double
        Get
            Return Prop_Dtl_Vat_Perc
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_Vat_Perc = Value
        End Set
    End Property

    Public Property Open_Dtl_Vat_Amt() As Double
        Get
            Return Prop_Dtl_Vat_Amt
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_Vat_Amt = Value
        End Set
    End Property

    Public Property Open_Dtl_Comp_Code() As Integer
        Get
            Return Prop_Dtl_Comp_Code
        End Get
        Set(ByVal Value As Integer)
            Prop_Dtl_Comp_Code = Value
        End Set
    End Property

    Public Property Open_Dtl_Loca_Code() As Integer
        Get
            Return Prop_Dtl_Loca_Code
        End Get
        Set(ByVal Value As Integer)
            Prop_Dtl_Loca_Code = Value
        End Set
    End Property


    ''' <summary>
    ''' Adds one row to Tran_Open_Head. The values follow the same order as the nine columns from
    ''' GetSql_OpenHead, and only position pairs a value with its column. Adding, removing or moving
    ''' a column means changing both lists in step, or the row fails or lands in the wrong columns.
    ''' </summary>
    Public Function Insert_OpeningStock_Header(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim msg As String = String.Empty
        Try
            Sql_FullQuery = GetSql_OpenHead()
            Sql_FullQuery += " values "
            ' Val turns each number into a Double. Whole numbers print with no decimal separator,
            ' so the current culture cannot change their text.
            Sql_FullQuery += "( " & Val(Prop_Head_No)
            Sql_FullQuery += ", " & Val(Prop_Head_RefNo)
            Sql_FullQuery += ", " & Val(Prop_Head_BookType)
            ' The date goes in as invariant text (Sql_Date_Text), whatever the client's culture.
            Sql_FullQuery += ", '" & Sql_Date_Text(Prop_Head_Date) & "'"
            Sql_FullQuery += ", " & Val(Prop_Head_Comp_Code)
            Sql_FullQuery += ", " & Val(Prop_Head_Loca_Code)
            ' Doubling single quotes keeps the text inside its literal. For example, a user ID of
            ' a'b is written as 'a''b', so the quote cannot end the string early.
            Sql_FullQuery += ", '" & Replace(Prop_Head_User_ID, "'", "''") & "'"
            Sql_FullQuery += ", '" & Replace(Prop_Head_Ctr_Code, "'", "''") & "'"
            ' Ts takes the database server's clock through getdate(), not the client's clock or
            ' Open_Head_Date.
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"

            Con_Tran.Execute(Sql_FullQuery)
            Insert_OpeningStock_Header = msg
        Catch ex As Exception
            Insert_OpeningStock_Header = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Builds the fixed column list that the insert appends its values to. It is rebuilt on every
    ''' call, so it never depends on earlier state.
    ''' </summary>
    Private Function GetSql_OpenHead() As String
        Sql_InsertQuery = "Insert into Tran_Open_Head "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " Open_No, Open_Ref_No, Open_Book_Type, Open_Date"
        Sql_InsertQuery += ", Open_Comp, Open_Loca"
        Sql_InsertQuery += ", User_Id, Ctr_Code"
        Sql_InsertQuery += ", Ts)"
        GetSql_OpenHead = Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Adds one row to Tran_Open_Detail from the current detail fields. The twelve values line up
    ''' by position with the twelve columns from GetSql_OpenDtl. To write several lines, the caller
    ''' changes the detail properties between calls.
    ''' </summary>
    Public Function Insert_OpeningStock_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim msg As String = String.Empty
        Try
            Sql_FullQuery = GetSql_OpenDtl()
            Sql_FullQuery += " values "
            ' Open_Dtl_Tran_Id fills Open_BatchDtl_Code, the first column in the list, not a
            ' column with a matching name.
            Sql_FullQuery += "( " & Val(Prop_Dtl_Tran_Id)
            Sql_FullQuery += ", " & Val(Prop_Dtl_No)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Sno)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Code)
            ' Fractional values are formatted with the invariant culture, so the decimal mark is
            ' always a dot. A quantity of 2.5 becomes 2.5. Under a comma-decimal culture it would
            ' become 2,5, and that comma would split one value into two and break the column
            ' count.
            Sql_FullQuery += ", " & Val(Prop_Dtl_Qty).ToString(Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Cost).ToString(Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Taxable_Cost).ToString(Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Vat_Perc).ToString(Globalization.CultureInfo.InvariantCulture)
            ' The VAT amount is written as given. Nothing here derives it from cost and
            ' percentage, so the caller keeps the three consistent.
            Sql_FullQuery += ", " & Val(Prop_Dtl_Vat_Amt).ToString(Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Comp_Code)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Loca_Code)
            ' Ts again comes from the server clock, the same as in the header insert.
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"
            Con_Tran.Execute(Sql_FullQuery)
            Insert_OpeningStock_Detail = msg
        Catch ex As Exception
            Insert_OpeningStock_Detail = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Gives the detail column list. Its order is the contract that Insert_OpeningStock_Detail's
    ''' values must follow.
    ''' </summary>
    Private Function GetSql_OpenDtl() As String
        Sql_InsertQuery = "Insert into Tran_Open_Dtl "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " Open_BatchDtl_Code, Open_No, Open_Sno"
        Sql_InsertQuery += ", Open_Item_Code, Open_Qty, Open_Cost"
        Sql_InsertQuery += ", Open_Taxable_Cost, Open_Vat_Perc, Open_Vat_Amt"
        Sql_InsertQuery += ", Open_Comp, Open_Loca"
        Sql_InsertQuery += ", Ts)"
        GetSql_OpenDtl = Sql_InsertQuery
    End Function

End Class
#End Region


#Region "Tran_PickList"



''' <summary>
''' Holds one pick-list header and one detail line at a time, following the same fill-then-insert
''' pattern as the opening-stock class. It uses a different set of columns and tables.
''' </summary>
Public Class Cls_Tran_PickList
    Private Sql_InsertQuery As String
    Private Sql_ValueQuery As String
    Private Sql_FullQuery As String

    Private Prop_Head_No As Integer
    Private Prop_Head_RefNo As Long
    Private Prop_Head_Date As DateTime
    Private Prop_Head_Branch_Code As Long
    ''' <summary>
    ''' The store number starts at 1, so a header inserted without setting it records store 1.
    ''' </summary>
    Private Prop_Head_Sto_No As Integer = 1
    Private Prop_Head_User_ID As String
    Private Prop_Head_Ctr_Code As String

    Private Prop_Dtl_No As Integer
    Private Prop_Dtl_Sno As Integer
    Private Prop_Dtl_Item_Code As Integer
    Private Prop_Dtl_Batch_Code As Integer
    Private Prop_Dtl_Qty As Double
    Private Prop_Dtl_Mrp As Double

    ''' <summary>
    ''' The property is typed Long but stores into an Integer field. A value is converted to Integer
    ''' on assignment, so only values in the Integer range can be held.
    ''' </summary>
    Public Property PickList_Head_No() As Long
        Get
            Return Prop_Head_No
        End Get
        Set(ByVal Value As Long)
            Prop_Head_No = Value
        End Set
    End Property

    Public Property PickList_Head_RefNo() As Long
        Get
            Return Prop_Head_RefNo
        End Get
        Set(ByVal Value As Long)
            Prop_Head_RefNo = Value
        End Set
    End Property

    Public Property PickList_Head_Date() As DateTime
        Get
            Return Prop_Head_Date
        End Get
        Set(ByVal Value As DateTime)
            Prop_Head_Date = Value
        End Set
    End Property

    ''' <summary>
    ''' The property is typed Integer while its backing field is Long. Reading and writing go
    ''' through Integer, so the wider field never holds more than the Integer range.
    ''' </summary>
    Public Property PickList_Head_Branch_Code() As Integer
        Get
            Return Prop_Head_Branch_Code
        End Get
        Set(ByVal Value As Integer)
            Prop_Head_Branch_Code = Value
        End Set
    End Property

    Public Property PickList_Head_Sto_No() As Integer
        Get
            Return Prop_Head_Sto_No
        End Get
        Set(ByVal Value As Integer)
            Prop_Head_Sto_No = Value
        End Set
    End Property

    Public Property PickList_Head_User_ID() As String
        Get
            Return Prop_Head_User_ID
        End Get
        Set(ByVal Value As String)
            Prop_Head_User_ID = Value
        End Set
    End Property

    Public Property PickList_Head_Ctr_Code() As String
        Get
            Return Prop_Head_Ctr_Code
        End Get
        Set(ByVal Value As String)
            Prop_Head_Ctr_Code = Value
        End Set
    End Property
    Public Property PickList_Dtl_No() As Integer
        Get
            Return Prop_Dtl_No
        End Get
        Set(ByVal Value As Integer)
            Prop_Dtl_No = Value
        End Set
    End Property

    Public Property PickList_Dtl_Sno() As Integer
        Get
            Return Prop_Dtl_Sno
        End Get
        Set(ByVal Value As Integer)
            Prop_Dtl_Sno = Value
        End Set
    End Property

    Public Property PickList_Dtl_Item_Code() As Integer
        Get
            Return Prop_Dtl_Item_Code
        End Get
        Set(ByVal Value As Integer)
            Prop_Dtl_Item_Code = Value
        End Set
    End Property

    Public Property PickList_Dtl_Qty() As Double
        Get
            Return Prop_Dtl_Qty
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_Qty = Value
        End Set
    End Property

    Public Property PickList_Dtl_Mrp() As Double
        Get
            Return Prop_Dtl_Mrp
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_Mrp = Value
        End Set
    End Property


    Public Property PickList_Dtl_Batch_Code() As Integer
        Get
            Return Prop_Dtl_Batch_Code
        End Get
        Set(ByVal Value As Integer)
            Prop_Dtl_Batch_Code = Value
        End Set
    End Property

    ''' <summary>
    ''' Adds one row to Tran_Picklist_Head. The nine values pair by position with the nine columns
    ''' from GetSql_PickListHead.
    ''' </summary>
    Public Function Insert_PickList_Header(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim msg As String = String.Empty
        Try
            Sql_FullQuery = GetSql_PickListHead()
            Sql_FullQuery += " values "
            Sql_FullQuery += "( " & Val(Prop_Head_No)
            Sql_FullQuery += ", " & Val(Prop_Head_RefNo)
            ' The date passes through Sql_Date_Text, like the opening-stock header, so both tables
            ' receive dates in the same text form.
            Sql_FullQuery += ", '" & Sql_Date_Text(Prop_Head_Date) & "'"
            Sql_FullQuery += ", " & Val(Prop_Head_Branch_Code)
            Sql_FullQuery += ", " & Val(Prop_Head_Sto_No)
            ' PL_Status is always written as the literal 1. No property sets it, so every
            ' pick-list header starts in that status.
            Sql_FullQuery += ", " & 1
            ' Quotes are doubled here for the same reason as in the opening-stock header. For
            ' example, a'b is stored as a'b, not cut short at the quote.
            Sql_FullQuery += ", '" & Replace(Prop_Head_User_ID, "'", "''") & "'"
            Sql_FullQuery += ", '" & Replace(Prop_Head_Ctr_Code, "'", "''") & "'"
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"
            Con_Tran.Execute(Sql_FullQuery)
            Insert_PickList_Header = msg
        Catch ex As Exception
            Insert_PickList_Header = ex.Message
        End Try
    End Function

    Private Function GetSql_PickListHead() As String
        Sql_InsertQuery = "Insert into Tran_Picklist_Head "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " PL_No, PL_Ref_No, PL_Date"
        Sql_InsertQuery += ", Pl_Branch, Pl_Sto_No"
        Sql_InsertQuery += ", PL_Status, User_Id, Ctr_Code"
        Sql_InsertQuery += ", Ts)"
        GetSql_PickListHead = Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Adds one row to Tran_PickList_Dtl from the current detail fields. The seven values line up
    ''' with the seven columns from GetSql_PickListDtl. Company and location are not part of this
    ''' insert.
    ''' </summary>
    Public Function Insert_PickList_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim msg As String = String.Empty
        Try
            Sql_FullQuery = GetSql_PickListDtl()
            Sql_FullQuery += " values "
            ' PL_No for the detail comes from PickList_Dtl_No, not from the header number. The
            ' caller sets it to tie the line to its header.
            Sql_FullQuery += "( " & Val(Prop_Dtl_No)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Sno)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Code)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Batch_Code)
            ' The invariant culture keeps the dot as the decimal mark. For example, an MRP of
            ' 10.75 stays a single value instead of becoming 10,75 under a comma-decimal culture.
            Sql_FullQuery += ", " & Val(Prop_Dtl_Qty).ToString(Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Mrp).ToString(Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"
            Con_Tran.Execute(Sql_FullQuery)
            Insert_PickList_Detail = msg
        Catch ex As Exception
            Insert_PickList_Detail = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Gives the detail column list. Ts is last, matching the getdate() that the insert appends
    ''' last.
    ''' </summary>
    Private Function GetSql_PickListDtl() As String
        Sql_InsertQuery = "Insert into Tran_PickList_Dtl "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " PL_No, PL_Sno"
        Sql_InsertQuery += ", PL_Item_Code, PL_Batch_Code, PL_Qty"
        Sql_InsertQuery += ", PL_Mrp"
        Sql_InsertQuery += ", Ts)"
        GetSql_PickListDtl = Sql_InsertQuery
    End Function
End Class
#End Region
