' Records a combo stock transaction as one header row in Tran_Combo_Head and one row per call in
' Tran_Combo_Dtl, by building SQL INSERT text and running it on a connection object the caller
' passes in. A caller fills the Combo_Head_ or Combo_Dtl_ properties, then calls the matching
' Insert_ method. That method asks a private builder for the column list, appends a values clause
' made from the backing fields, and hands the finished text to Con_Tran.Execute. The header and
' detail fields are separate sets, so the instance can be refilled with new detail values between
' detail inserts without touching the header values. Results come back as strings rather than
' exceptions: empty on success, the exception message on failure.
Imports System.Data.SqlClient
Public Class Cls_Tran_Combo

#Region "Class Variables"
    ''' <summary>
    ''' Sql_InsertQuery holds the column-list prefix built by the GetSql_ helpers, and Sql_FullQuery
    ''' holds the complete statement. Each insert call overwrites both, so after a call they show
    ''' only the last statement built.
    ''' </summary>
    Private Sql_InsertQuery As String
    Private Sql_ValueQuery As String
    Private Sql_FullQuery As String

    Private Prop_Head_No As Int64
    Private Prop_Head_RefNo As Int64
    Private Prop_Head_Date As Date
    ''' <summary>
    ''' Company and location codes start at 1, so a header inserted without setting them is written
    ''' with 1 for both.
    ''' </summary>
    Private Prop_Head_Comp_Code As Integer = 1
    Private Prop_Head_Loca_Code As Integer = 1
    Private Prop_Head_User_ID As String
    Private Prop_Head_Ctr_Code As String

    ''' <summary>
    ''' Insert_ComboStock_Detail writes Prop_Dtl_Tran_Id into Combo_BatchDtl_Code and Prop_Dtl_No
    ''' into the detail table's Combo_No column. The detail number is never copied from
    ''' Prop_Head_No, so a detail row carries whatever Combo_Dtl_No was set to.
    ''' </summary>
    Private Prop_Dtl_Tran_Id As Integer
    Private Prop_Dtl_No As Integer
    Private Prop_Dtl_Sno As Integer
    Private Prop_Dtl_Item_Code As Integer
    Private Prop_Dtl_Qty As Double
    Private Prop_Dtl_Cost As Double
    Private Prop_Dtl_Taxable_Cost As Double
    Private Prop_Dtl_Vat_Perc As Double
    Private Prop_Dtl_Vat_Amt As Double
    ''' <summary>
    ''' These detail codes also default to 1 but are separate fields, so setting
    ''' Combo_Head_Comp_Code does not change what a detail row is written with.
    ''' </summary>
    Private Prop_Dtl_Comp_Code As Integer = 1
    Private Prop_Dtl_Loca_Code As Integer = 1


#End Region

#Region "Class Header Properties"
    Public Property Combo_Head_No() As Int64
        Get
            Return Prop_Head_No
        End Get
        Set(ByVal value As Int64)
            Prop_Head_No = value
        End Set
    End Property
    Public Property Combo_Head_RefNo() As Int64
        Get
            Return Prop_Head_RefNo
        End Get
        Set(ByVal value As Int64)
            Prop_Head_RefNo = value
        End Set
    End Property
    Public Property Combo_Head_Date() As Date
        Get
            Return Prop_Head_Date
        End Get
        Set(ByVal value As Date)
            Prop_Head_Date = value
        End Set
    End Property
    Public Property Combo_Head_Comp_Code() As Integer
        Get
            Return Prop_Head_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Comp_Code = value
        End Set
    End Property
    Public Property Combo_Head_Loca_Code() As Integer
        Get
            Return Prop_Head_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Loca_Code = value
        End Set
    End Property
    Public Property Combo_Head_User_ID() As String
        Get
            Return Prop_Head_User_ID
        End Get
        Set(ByVal value As String)
            Prop_Head_User_ID = value
        End Set
    End Property
    Public Property Combo_Head_Ctr_Code() As String
        Get
            Return Prop_Head_Ctr_Code
        End Get
        Set(ByVal value As String)
            Prop_Head_Ctr_Code = value
        End Set
    End Property
#End Region

#Region "Class Detail Properties"
    Public Property Combo_Dtl_Tran_Id() As Integer
        Get
            Return Prop_Dtl_Tran_Id
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Tran_Id = value
        End Set
    End Property
    Public Property Combo_Dtl_No() As Integer
        Get
            Return Prop_Dtl_No
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_No = value
        End Set
    End Property
    Public Property Combo_Dtl_Sno() As Integer
        Get
            Return Prop_Dtl_Sno
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Sno = value
        End Set
    End Property
    Public Property Combo_Dtl_Item_Code() As Integer
        Get
            Return Prop_Dtl_Item_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Item_Code = value
        End Set
    End Property
    Public Property Combo_Dtl_Qty() As Double
        Get
            Return Prop_Dtl_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Qty = value
        End Set
    End Property
    Public Property Combo_Dtl_Cost() As Double
        Get
            Return Prop_Dtl_Cost
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cost = value
        End Set
    End Property
    Public Property Combo_Dtl_Taxable_Cost() As Double
        Get
            Return Prop_Dtl_Taxable_Cost
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Taxable_Cost = value
        End Set
    End Property

    Public Property Combo_Dtl_Vat_Perc() As Double
        Get
            Return Prop_Dtl_Vat_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Vat_Perc = value
        End Set
    End Property
    Public Property Combo_Dtl_Vat_Amt() As Double
        Get
            Return Prop_Dtl_Vat_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Vat_Amt = value
        End Set
    End Property
    Public Property Combo_Dtl_Comp_Code() As Integer
        Get
            Return Prop_Dtl_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Comp_Code = value
        End Set
    End Property

    Public Property Combo_Dtl_Loca_Code() As Integer
        Get
            Return Prop_Dtl_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Loca_Code = value
        End Set
    End Property

#End Region



#Region "Insert Query Creation"

    ''' <summary>
    ''' Inserts one header row through Con_Tran and returns String.Empty on success, or the
    ''' exception's message if building or executing the statement fails. Nothing is thrown, so
    ''' callers must test the returned text to learn whether the row was written.
    ''' </summary>
    Public Function Insert_ComboStock_Header(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Insert_ComboStock_Header = String.Empty

        Try

            ' The values appended below must keep the order and count of the columns in
            ' GetSql_OpenHead: No, Ref_No, Date, Comp, Loca, User_Id, Ctr_Code, Ts. A swapped pair
            ' would put values in the wrong columns or make the insert fail.
            Sql_FullQuery = GetSql_OpenHead()

            Sql_FullQuery += " values "
            Sql_FullQuery += "( " & Val(Prop_Head_No)
            Sql_FullQuery += ", " & Val(Prop_Head_RefNo)
            ' The date goes in as invariant text (Sql_Date_Text), whatever the client's culture.
            Sql_FullQuery += ", '" & Sql_Date_Text(Prop_Head_Date) & "'"
            Sql_FullQuery += ", " & Val(Prop_Head_Comp_Code)
            Sql_FullQuery += ", " & Val(Prop_Head_Loca_Code)
            ' Single quotes are doubled so the text stays inside its literal: a user ID of ab'c is
            ' written as 'ab''c'.
            Sql_FullQuery += ", '" & Replace(Prop_Head_User_ID, "'", "''") & "'"
            Sql_FullQuery += ", '" & Replace(Prop_Head_Ctr_Code, "'", "''") & "'"
            ' Ts takes the database server's clock through getdate(), not a time from the client.
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"
            Con_Tran.Execute(Sql_FullQuery)

            ' Reached only when Execute did not throw; otherwise the catch below returns the error
            ' text instead.
            Insert_ComboStock_Header = String.Empty

        Catch ex As Exception
            Insert_ComboStock_Header = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Returns the "Insert into Tran_Combo_Head (...)" prefix and also leaves it in
    ''' Sql_InsertQuery. The caller appends the values clause to it.
    ''' </summary>
    Private Function GetSql_OpenHead() As String
        Sql_InsertQuery = "Insert into Tran_Combo_Head "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " Combo_No, Combo_Ref_No, Combo_Date"
        Sql_InsertQuery += ", Combo_Comp, Combo_Loca"
        Sql_InsertQuery += ", User_Id, Ctr_Code"
        Sql_InsertQuery += ", Ts"
        Sql_InsertQuery += ")"

        GetSql_OpenHead = Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Inserts one detail row from the current Prop_Dtl_ fields, with the same return rule as the
    ''' header insert: empty text on success, the exception message on failure.
    ''' </summary>
    Public Function Insert_ComboStock_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Insert_ComboStock_Detail = String.Empty

        Try

            Sql_FullQuery = GetSql_OpenDtl()

            Sql_FullQuery += " values "
            ' Value order mirrors GetSql_OpenDtl: Tran_Id, No, Sno, Item_Code, the five amounts,
            ' Comp, Loca, then Ts.
            Sql_FullQuery += "( " & Val(Prop_Dtl_Tran_Id)
            Sql_FullQuery += ", " & Val(Prop_Dtl_No)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Sno)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Code)
            ' Amounts are formatted with the invariant culture so the decimal mark is always a
            ' period. A quantity of 2.5 becomes 2.5 in the SQL text even where the client culture
            ' writes 2,5, which SQL Server would read as two separate values. The whole-number
            ' columns need no such step.
            Sql_FullQuery += ", " & Val(Prop_Dtl_Qty).ToString(Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Cost).ToString(Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Taxable_Cost).ToString(Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Vat_Perc).ToString(Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Vat_Amt).ToString(Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Comp_Code)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Loca_Code)
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"
            Con_Tran.Execute(Sql_FullQuery)

            Insert_ComboStock_Detail = String.Empty

        Catch ex As Exception
            Insert_ComboStock_Detail = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Column-list prefix for Tran_Combo_Dtl. Its order fixes the order in which
    ''' Insert_ComboStock_Detail must append values.
    ''' </summary>
    Private Function GetSql_OpenDtl() As String
        Sql_InsertQuery = "Insert into Tran_Combo_Dtl "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " Combo_BatchDtl_Code, Combo_No, Combo_Sno"
        Sql_InsertQuery += ", Combo_Item_Code, Combo_Qty, Combo_Cost"
        Sql_InsertQuery += ", Combo_Taxable_Cost, Combo_Vat_Perc, Combo_Vat_Amt"
        Sql_InsertQuery += ", Combo_Comp, Combo_Loca"
        Sql_InsertQuery += ", Ts"
        Sql_InsertQuery += ")"

        GetSql_OpenDtl = Sql_InsertQuery
    End Function


#End Region

End Class
