' Records a loyalty-programme redemption as a single row in Tran_LoyaltyPrg_Redeem. The caller
' fills the head properties, including the redeemed amount, the total and the balance, which the
' class stores as given without computing one from another. The caller then calls
' Insert_LoyaltyPrg_Redeem with the connection object. That method joins the column list from
' GetSql_LoyPrg_Redeem with values taken from the fields in the same order, and returns an empty
' string on success or the exception message on failure.
Imports System.Data.SqlClient
Imports Bpartner.Connection_String
Imports Microsoft.VisualBasic
Imports Bpartner.Property_ClassFile
Public Class Cls_Tran_Loyalty_Redeem

    Dim Sql_InsertQuery As String
    Dim Sql_ValueQuery As String
    Dim Sql_FullQuery As String
    Dim Prop_Head_No As Long
    Dim Prop_Head_RefNo As Long
    Dim Prop_Head_Date As Date

    ''' <summary>
    ''' Amount, total and balance are separate inputs, and nothing here checks that the balance
    ''' equals the total minus the amount.
    ''' </summary>
    Dim Prop_Head_Amount As Double
    Dim Prop_Head_LoyPrg_Code As Long
    Dim Prop_Head_Cust_Code As Long
    Dim Prop_Head_TotAmount As Double
    Dim Prop_Head_BalAmount As Double
    Dim Prop_Head_Gift As String
    Dim Prop_Head_User_ID As String
    Dim Prop_Head_Ctr_Code As String

    Public Property LoyPrg_Redeem_Head_No() As Long
        Get
            Return Prop_Head_No
        End Get
        Set(ByVal value As Long)
            Prop_Head_No = value
        End Set
    End Property
    Public Property LoyPrg_Redeem_Head_RefNo() As Long
        Get
            Return Prop_Head_RefNo
        End Get
        Set(ByVal value As Long)
            Prop_Head_RefNo = value
        End Set
    End Property

    Public Property LoyPrg_Redeem_Head_Date() As Date
        Get
            Return Prop_Head_Date
        End Get
        Set(ByVal value As Date)
            Prop_Head_Date = value
        End Set
    End Property
    Public Property LoyPrg_Redeem_Head_Amount() As Double
        Get
            Return Prop_Head_Amount
        End Get
        Set(ByVal value As Double)
            Prop_Head_Amount = value
        End Set
    End Property

    Public Property LoyPrg_Redeem_Head_LoyPrg_Code() As Long
        Get
            Return Prop_Head_LoyPrg_Code
        End Get
        Set(ByVal value As Long)
            Prop_Head_LoyPrg_Code = value
        End Set
    End Property
    Public Property LoyPrg_Redeem_Head_Cust_Code() As Long
        Get
            Return Prop_Head_Cust_Code
        End Get
        Set(ByVal value As Long)
            Prop_Head_Cust_Code = value
        End Set
    End Property
    Public Property LoyPrg_Redeem_Head_TotAmount() As Double
        Get
            Return Prop_Head_TotAmount
        End Get
        Set(ByVal value As Double)
            Prop_Head_TotAmount = value
        End Set
    End Property
    Public Property LoyPrg_Redeem_Head_BalAmount() As Double
        Get
            Return Prop_Head_BalAmount
        End Get
        Set(ByVal value As Double)
            Prop_Head_BalAmount = value
        End Set
    End Property

    Public Property LoyPrg_Redeem_Head_Gift() As String
        Get
            Return Prop_Head_Gift
        End Get
        Set(ByVal value As String)
            Prop_Head_Gift = value
        End Set
    End Property

    Public Property LoyPrg_Redeem_Head_User_ID() As String
        Get
            Return Prop_Head_User_ID
        End Get
        Set(ByVal value As String)
            Prop_Head_User_ID = value
        End Set
    End Property

    Public Property LoyPrg_Redeem_Head_Ctr_Code() As String
        Get
            Return Prop_Head_Ctr_Code
        End Get
        Set(ByVal value As String)
            Prop_Head_Ctr_Code = value
        End Set
    End Property
    ''' <summary>
    ''' Example: number 9, ref 1, amount 50, programme 2, customer 1001, total 300, balance 250 and
    ''' gift Mug give values ( 9, 1, then the quoted date, 50, 2, 1001, 300, 250, 'Mug', then the
    ''' quoted user and counter codes, and getdate()).
    ''' </summary>
    Public Function Insert_LoyaltyPrg_Redeem(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Insert_LoyaltyPrg_Redeem = String.Empty
        Try
            Sql_FullQuery = GetSql_LoyPrg_Redeem()
            Sql_FullQuery += " values "
            Sql_FullQuery += "( " & Val(Prop_Head_No)
            Sql_FullQuery += ", " & Val(Prop_Head_RefNo)
            ' The date text sits inside quotes, so the server reads it as a literal.
            Sql_FullQuery += ", '" & Sql_Date_Text(Prop_Head_Date) & "'"
            Sql_FullQuery += ", " & Val(Prop_Head_Amount)
            Sql_FullQuery += ", " & Val(Prop_Head_LoyPrg_Code)
            Sql_FullQuery += ", " & Val(Prop_Head_Cust_Code)
            Sql_FullQuery += ", " & Val(Prop_Head_TotAmount)
            Sql_FullQuery += ", " & Val(Prop_Head_BalAmount)
            ' Gift, user and counter are text columns, and each single quote is doubled so the
            ' value stays within its quoted literal.
            Sql_FullQuery += ", '" & Replace(Prop_Head_Gift, "'", "''") & "'"
            Sql_FullQuery += ", '" & Replace(Prop_Head_User_ID, "'", "''") & "'"
            Sql_FullQuery += ", '" & Replace(Prop_Head_Ctr_Code, "'", "''") & "'"
            ' Ts is taken from the server clock when the statement runs, separate from LoyRed_Dt.
            Sql_FullQuery += ", " + "getdate()"
            Sql_FullQuery += ")"
            Con_Tran.Execute(Sql_FullQuery)
            Return Insert_LoyaltyPrg_Redeem
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' There are twelve columns here, matching the eleven values plus getdate() appended in
    ''' Insert_LoyaltyPrg_Redeem. Adding a column on only one side makes the insert fail, and the
    ''' method then returns the error text.
    ''' </summary>
    Private Function GetSql_LoyPrg_Redeem() As String
        Sql_InsertQuery = "Insert into Tran_LoyaltyPrg_Redeem "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " LoyRed_No, LoyRed_RefNo, LoyRed_Dt"
        Sql_InsertQuery += ", LoyRed_Amt,  LoyRed_LoyPrg_Code,  LoyRed_Cust_Code"
        Sql_InsertQuery += ", LoyRed_TotAmt,  LoyRed_BalAmt, LoyRed_Gift"
        Sql_InsertQuery += ", User_Id, Ctr_Code"
        Sql_InsertQuery += ", Ts)"
        Return Sql_InsertQuery
    End Function
End Class
