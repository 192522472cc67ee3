' Records a damage stock entry by building INSERT text for one Tran_Damage_Head row and, per call,
' one Tran_Damage_Dtl row, then running it on a connection object the caller passes in. Callers
' set the Dmg_ properties, then call Insert_DamageEntry_Header or Insert_DamageEntry_Detail. Each
' of these gets a column list from a private builder, appends values from the backing fields and
' calls Con_Tran.Execute. The two inserts read across each other's fields: the header takes its
' stock type from the field behind Dmg_Dtl_Stock_Type, and every detail row takes its distributor
' code from the field behind Dmg_Head_Dist_Code, so each of these must be set before the insert
' that reads it. Both inserts return an empty string on success and the exception message on
' failure, never throwing.
Imports System.Data.SqlClient
Public Class Cls_Tran_Damage_Stock

#Region "Class Variables"
    ''' <summary>
    ''' Sql_InsertQuery receives the column-list prefix and Sql_FullQuery the complete statement.
    ''' Both are overwritten on every insert, so they hold only the last statement built.
    ''' </summary>
    Private Sql_InsertQuery As String
    Private Sql_ValueQuery As String
    Private Sql_FullQuery As String

    Private Prop_Head_No As Int64
    Private Prop_Head_RefNo As Int64
    Private Prop_Head_BookType As Integer
    Private Prop_Head_Date As Date
    ''' <summary>
    ''' Read by both inserts: written to the header's DmgEnt_Dist_Code and again to each detail
    ''' row's DmgEnt_Dist_Code.
    ''' </summary>
    Private Prop_Head_Dist_Code As Integer
    Private Prop_Head_Doc_Dt As Date
    Private Prop_Head_Doc_no As String
    Private Prop_Head_Doc_Amt As Double
    ''' <summary>
    ''' The header insert writes this value to DmgEnt_Net_Amt.
    ''' </summary>
    Private Prop_Head_Net_Amt As Double
    Private Prop_Head_Basic_Amt As Double
    Private Prop_Head_Item_Disc_Amt As Double
    Private Prop_Head_Item_Disc2_Amt As Double
    Private Prop_Head_Vat_Amt As Double
    Private Prop_Head_Cash_Disc1_Perc As Double
    Private Prop_Head_Cash_Disc1_Amt As Double
    Private Prop_Head_Cash_Disc2_Perc As Double
    Private Prop_Head_Cash_Disc2_Amt As Double
    Private Prop_Head_Freight_Amt As Double
    Private Prop_Head_Manual_Disc1_Amt As Double
    Private Prop_Head_Manual_Disc2_Amt As Double
    Private Prop_Head_Manual_Disc3_Amt As Double
    Private Prop_Head_Manual_Add1_Amt As Double
    Private Prop_Head_Manual_Add2_Amt As Double
    Private Prop_Head_Manual_Add3_Amt As Double
    Private Prop_Head_Round_Off_Amt As Double
    Private Prop_Head_Purchase_Type As Integer
    ''' <summary>
    ''' Company and location default to 1, so an entry inserted without setting them is written
    ''' under codes 1 and 1.
    ''' </summary>
    Private Prop_Head_Comp_Code As Integer = 1
    Private Prop_Head_Loca_Code As Integer = 1
    Private Prop_Head_User_ID As String
    Private Prop_Head_Ctr_Code As String

    ''' <summary>
    ''' Detail values. The detail insert writes Prop_Dtl_Tran_Id to DmgEnt_Batch_code, Prop_Dtl_No
    ''' to DmgEnt_No and Prop_Dtl_Sno to DmgEnt_SlNo.
    ''' </summary>
    Private Prop_Dtl_Tran_Id As Integer
    Private Prop_Dtl_No As Integer
    Private Prop_Dtl_Sno As Integer
    Private Prop_Dtl_Item_Code As Integer
    Private Prop_Dtl_Billed_Qty As Double
    ''' <summary>
    ''' This received quantity is the one the detail insert writes to DmgEnt_Qty.
    ''' </summary>
    Private Prop_Dtl_Recd_Qty As Double
    Private Prop_Dtl_Free_Qty As Double
    Private Prop_Dtl_Cost As Double
    Private Prop_Dtl_Selling As Double
    Private Prop_Dtl_Mrp As Double
    Private Prop_Dtl_ROI As Double
    Private Prop_Dtl_Taxable_Cost As Double
    Private Prop_Dtl_Prev_Tran_Id As Integer
    Private Prop_Dtl_Formula_Id As Integer
    Private Prop_Dtl_BasicAmt As Double
    Private Prop_Dtl_Item_Disc_Perc As Double
    Private Prop_Dtl_Item_Disc_Amt As Double
    Private Prop_Dtl_Item_Disc2_Perc As Double
    Private Prop_Dtl_Item_Disc2_Amt As Double
    Private Prop_Dtl_Vat_Perc As Double
    Private Prop_Dtl_Vat_Amt As Double
    Private Prop_Dtl_Cash_Disc1_Amt As Double
    Private Prop_Dtl_Cash_Disc2_Amt As Double
    Private Prop_Dtl_Freight_Amt As Double
    Private Prop_Dtl_Net_Amt As Double
    ''' <summary>
    ''' Although declared with the detail fields, this value is written by the header insert, to
    ''' DmgEnt_Stock_Type.
    ''' </summary>
    Private Prop_dtl_Stock_type As Integer
    Private Prop_Dtl_Conv_Code As Double = 0
    Private Prop_Dtl_Conv_Qty As Double = 0
    ''' <summary>
    ''' Detail company and location are separate from the header's and also default to 1. Changing
    ''' Dmg_Head_Comp_Code does not move detail rows to another company.
    ''' </summary>
    Private Prop_Dtl_Comp_Code As Integer = 1
    Private Prop_Dtl_Loca_Code As Integer = 1
    Private Prop_Dtl_Department As String = ""

#End Region

#Region "Class Header Properties"


    ''' <summary>
    ''' Written to the header's DmgEnt_No. Nothing copies it into Dmg_Dtl_No, so a detail row gets
    ''' its DmgEnt_No only from Dmg_Dtl_No.
    ''' </summary>
    Public Property Dmg_Head_No() As Int64
        Get
            Return Me.Prop_Head_No
        End Get
        Set(ByVal value As Int64)
            Me.Prop_Head_No = value
        End Set
    End Property
    Public Property Dmg_Head_RefNo() As Int64
        Get
            Return Prop_Head_RefNo
        End Get
        Set(ByVal value As Int64)
            Prop_Head_RefNo = value
        End Set
    End Property


    Public Property Dmg_Head_BookType() As Integer
        Get
            Return Prop_Head_BookType
        End Get
        Set(ByVal value As Integer)
            Prop_Head_BookType = value
        End Set
    End Property
    Public Property Dmg_Head_Date() As Date
        Get
            Return Prop_Head_Date
        End Get
        Set(ByVal value As Date)
            Prop_Head_Date = value
        End Set
    End Property
    ''' <summary>
    ''' Because the detail insert also reads this value, changing it between detail inserts gives
    ''' later rows a different distributor code than earlier rows and the header.
    ''' </summary>
    Public Property Dmg_Head_Dist_Code() As Integer
        Get
            Return Prop_Head_Dist_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Dist_Code = value
        End Set
    End Property
    Public Property Dmg_Head_Doc_Dt() As Date
        Get
            Return Prop_Head_Doc_Dt
        End Get
        Set(ByVal value As Date)
            Prop_Head_Doc_Dt = value
        End Set
    End Property
    Public Property Dmg_Head_Doc_no() As String
        Get
            Return Prop_Head_Doc_no
        End Get
        Set(ByVal value As String)
            Prop_Head_Doc_no = value
        End Set
    End Property
    Public Property Dmg_Head_Doc_Amt() As Double
        Get
            Return Prop_Head_Doc_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Doc_Amt = value
        End Set
    End Property

    Public Property Dmg_Head_Net_Amt() As Double
        Get
            Return Prop_Head_Net_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Net_Amt = value
        End Set
    End Property

    Public Property Dmg_Head_Basic_Amt() As Double
        Get
            Return Prop_Head_Basic_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Basic_Amt = value
        End Set
    End Property

    Public Property Dmg_Head_Vat_Amt() As Double
        Get
            Return Prop_Head_Vat_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Vat_Amt = value
        End Set
    End Property

    Public Property Dmg_Head_Round_Off_Amt() As Double
        Get
            Return Prop_Head_Round_Off_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Round_Off_Amt = value
        End Set
    End Property
    Public Property Dmg_Head_Comp_Code() As Integer
        Get
            Return Prop_Head_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Comp_Code = value
        End Set
    End Property
    Public Property Dmg_Head_Loca_Code() As Integer
        Get
            Return Prop_Head_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Loca_Code = value
        End Set
    End Property
    Public Property Dmg_Head_User_ID() As String
        Get
            Return Prop_Head_User_ID
        End Get
        Set(ByVal value As String)
            Prop_Head_User_ID = value
        End Set
    End Property
    Public Property Dmg_Head_Ctr_Code() As String
        Get
            Return Prop_Head_Ctr_Code
        End Get
        Set(ByVal value As String)
            Prop_Head_Ctr_Code = value
        End Set
    End Property


#End Region

#Region "Class Detail Properties"
    Public Property Dmg_Dtl_Tran_Id() As Integer
        Get
            Return Prop_Dtl_Tran_Id
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Tran_Id = value
        End Set
    End Property
    Public Property Dmg_Dtl_No() As Integer
        Get
            Return Prop_Dtl_No
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_No = value
        End Set
    End Property
    Public Property Dmg_Dtl_Sno() As Integer
        Get
            Return Prop_Dtl_Sno
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Sno = value
        End Set
    End Property
    Public Property Dmg_Dtl_Item_Code() As Integer
        Get
            Return Prop_Dtl_Item_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Item_Code = value
        End Set
    End Property
    Public Property Dmg_Dtl_Billed_Qty() As Double
        Get
            Return Prop_Dtl_Billed_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Billed_Qty = value
        End Set
    End Property
    ''' <summary>
    ''' The quantity that Insert_DamageEntry_Detail writes to DmgEnt_Qty.
    ''' </summary>
    Public Property Dmg_Dtl_Recd_Qty() As Double
        Get
            Return Prop_Dtl_Recd_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Recd_Qty = value
        End Set
    End Property
    Public Property Dmg_Dtl_Free_Qty() As Double
        Get
            Return Prop_Dtl_Free_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Free_Qty = value
        End Set
    End Property
    Public Property Dmg_Dtl_Cost() As Double
        Get
            Return Prop_Dtl_Cost
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cost = value
        End Set
    End Property
    Public Property Dmg_Dtl_Selling() As Double
        Get
            Return Prop_Dtl_Selling
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Selling = value
        End Set
    End Property
    Public Property Dmg_Dtl_Mrp() As Double
        Get
            Return Prop_Dtl_Mrp
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Mrp = value
        End Set
    End Property
    Public Property Dmg_Dtl_Taxable_Cost() As Double
        Get
            Return Prop_Dtl_Taxable_Cost
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Taxable_Cost = value
        End Set
    End Property
    Public Property Dmg_Dtl_Prev_Tran_Id() As Integer
        Get
            Return Prop_Dtl_Prev_Tran_Id
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Prev_Tran_Id = value
        End Set
    End Property
    Public Property Dmg_Dtl_Formula_Id() As Integer
        Get
            Return Prop_Dtl_Formula_Id
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Formula_Id = value
        End Set
    End Property

    Public Property Dmg_Dtl_Vat_Perc() As Double
        Get
            Return Prop_Dtl_Vat_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Vat_Perc = value
        End Set
    End Property
    Public Property Dmg_Dtl_Vat_Amt() As Double
        Get
            Return Prop_Dtl_Vat_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Vat_Amt = value
        End Set
    End Property
    Public Property Dmg_Dtl_BasicAmt() As Double
        Get
            Return Prop_Dtl_BasicAmt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_BasicAmt = value
        End Set
    End Property

    Public Property Dmg_Dtl_Net_Amt() As Double
        Get
            Return Prop_Dtl_Net_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Net_Amt = value
        End Set
    End Property
    Public Property Dmg_Dtl_Comp_Code() As Integer
        Get
            Return Prop_Dtl_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Comp_Code = value
        End Set
    End Property

    Public Property Dmg_Dtl_Loca_Code() As Integer
        Get
            Return Prop_Dtl_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Loca_Code = value
        End Set
    End Property


    ''' <summary>
    ''' The header insert reads this value, so it must be set before Insert_DamageEntry_Header is
    ''' called, not only before the detail inserts.
    ''' </summary>
    Public Property Dmg_Dtl_Stock_Type() As Integer
        Get
            Return Prop_dtl_Stock_type
        End Get
        Set(ByVal value As Integer)
            Prop_dtl_Stock_type = value
        End Set
    End Property

#End Region



#Region "Insert Query Creation"

    ''' <summary>
    ''' Inserts one Tran_Damage_Head row through Con_Tran. It returns String.Empty on success, or
    ''' the exception message if building or executing the statement fails; callers must check the
    ''' text, because no exception escapes.
    ''' </summary>
    Public Function Insert_DamageEntry_Header(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Insert_DamageEntry_Header = String.Empty

        Try

            ' Values must follow the order of GetSql_DmgEntHead: No, Ref_No, date, Dist_Code,
            ' Book_Type, User_Id, Ctr_code, Comp, Loca, Stock_Type, Status, Net_Amt, Ts.
            ' Reordering either side puts values into the wrong columns.
            Sql_FullQuery = GetSql_DmgEntHead()

            Sql_FullQuery += " values "
            Sql_FullQuery += "( " & Val(Prop_Head_No)
            Sql_FullQuery += ", " & Val(Prop_Head_RefNo)
            ' The date goes in as invariant text (Sql_Date_Text), whatever the client's culture.
            Sql_FullQuery += ", '" & Sql_Date_Text(Prop_Head_Date) & "'"
            Sql_FullQuery += ", " & Val(Prop_Head_Dist_Code)
            Sql_FullQuery += ", " & Val(Prop_Head_BookType)
            ' Single quotes are doubled so the text stays one literal: a counter code of ab'c is
            ' written as 'ab''c'.
            Sql_FullQuery += ", '" & Replace(Prop_Head_User_ID, "'", "''") & "'"
            Sql_FullQuery += ", '" & Replace(Prop_Head_Ctr_Code, "'", "''") & "'"
            Sql_FullQuery += ", " & Val(Prop_Head_Comp_Code)
            Sql_FullQuery += ", " & Val(Prop_Head_Loca_Code)

            ' The stock type comes from the detail-group field set through Dmg_Dtl_Stock_Type; the
            ' header has no stock type of its own.
            Sql_FullQuery += ", " & Val(Prop_dtl_Stock_type)
            ' DmgEnt_Status is always written as 1; concatenating the integer literal gives the
            ' text ", 1".
            Sql_FullQuery += ", " & 1
            Sql_FullQuery += ", " & Val(Prop_Head_Net_Amt)

            ' Ts takes the database server's time via getdate(), not the client's clock.
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"
            Con_Tran.Execute(Sql_FullQuery)

            Insert_DamageEntry_Header = String.Empty

        Catch ex As Exception
            Insert_DamageEntry_Header = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Returns the "Insert into [Tran_Damage_Head] (...)" prefix and leaves the same text in
    ''' Sql_InsertQuery. The values clause is appended by Insert_DamageEntry_Header.
    ''' </summary>
    Private Function GetSql_DmgEntHead() As String
        Sql_InsertQuery = "Insert into [Tran_Damage_Head] "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " DmgEnt_No,DmgEnt_Ref_No,DmgEnt_date,DmgEnt_Dist_Code,DmgEnt_Book_Type,User_Id,Ctr_code,DmgEnt_Comp,DmgEnt_Loca"
        Sql_InsertQuery += ", DmgEnt_Stock_Type,DmgEnt_Status,DmgEnt_Net_Amt"
        Sql_InsertQuery += ", Ts"
        Sql_InsertQuery += ")"

        GetSql_DmgEntHead = Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Inserts one Tran_Damage_Dtl row from the current Prop_Dtl_ fields plus the header
    ''' distributor code. It uses the same return rule as the header insert: empty on success, the
    ''' exception message on failure.
    ''' </summary>
    Public Function Insert_DamageEntry_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Insert_DamageEntry_Detail = String.Empty

        Try

            Sql_FullQuery = GetSql_DmgEntDtl()

            Sql_FullQuery += " values "
            ' Order mirrors GetSql_DmgEntDtl: Batch_code, No, SlNo, Item_code, Qty, cost,
            ' Taxable_Cost, Basic_Amt, Selling, Mrp, Net_Amt, Comp, Loca, Dist_Code, Item_Status,
            ' Ts.
            Sql_FullQuery += "( " & Val(Prop_Dtl_Tran_Id)
            Sql_FullQuery += ", " & Val(Prop_Dtl_No)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Sno)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Code)
            ' The received quantity fills the single DmgEnt_Qty column.
            Sql_FullQuery += ", " & Val(Prop_Dtl_Recd_Qty)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Cost)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Taxable_Cost)
            ' Basic amount comes after the two cost values here, matching DmgEnt_Basic_Amt's place
            ' in the column list.
            Sql_FullQuery += ", " & Val(Prop_Dtl_BasicAmt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Selling)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Mrp)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Net_Amt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Comp_Code)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Loca_Code)
            ' The distributor code comes from the header field, so each detail row repeats
            ' whatever Dmg_Head_Dist_Code holds at the moment of this call.
            Sql_FullQuery += ", " & Val(Prop_Head_Dist_Code)
            ' DmgEnt_Item_Status is always 1; Val(1) yields the Double 1, which concatenates as
            ' "1".
            Sql_FullQuery += ", " & Val(1)

            ' As in the header, Ts comes from the server clock through getdate().
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"
            Con_Tran.Execute(Sql_FullQuery)
            Insert_DamageEntry_Detail = String.Empty
        Catch ex As Exception
            Insert_DamageEntry_Detail = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Column-list prefix for Tran_Damage_Dtl. Adding a column here requires a matching value at
    ''' the same position in Insert_DamageEntry_Detail.
    ''' </summary>
    Private Function GetSql_DmgEntDtl() As String
        Sql_InsertQuery = "Insert into Tran_Damage_Dtl "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " DmgEnt_Batch_code,DmgEnt_No,DmgEnt_SlNo,DmgEnt_Item_code,DmgEnt_Qty"
        Sql_InsertQuery += ", DmgEnt_cost,DmgEnt_Taxable_Cost,DmgEnt_Basic_Amt,DmgEnt_Selling"
        Sql_InsertQuery += ", DmgEnt_Mrp,DmgEnt_Net_Amt,DmgEnt_Comp,DmgEnt_Loca, DmgEnt_Dist_Code ,DmgEnt_Item_Status"
        Sql_InsertQuery += ", Ts"
        Sql_InsertQuery += ")"

        GetSql_DmgEntDtl = Sql_InsertQuery
    End Function

#End Region

End Class
