' Writes a transfer document into the database: one header row in Tran_Sti_Head, one row per line
' in Tran_Sti_Dtl, an optional Ack_Tran_Dtl row linking a line to its 'STO' source line, and
' per-branch "last transaction" rows in Mast_Branch_Item_Head and Mast_Branch_Item_Dtl. The caller
' fills the Sti_Head_* properties, then sets the Sti_Dtl_* properties for each line and calls the
' detail and branch-item methods, passing the same ZendeNo.ClsConnection each time. Every
' statement is built as SQL text from the current field values and run through that connection's
' Execute or GetValue. Each public method returns an empty string on success and the exception
' message on failure, and never rethrows. Sql_InsertQuery and Sql_FullQuery are scratch buffers
' that every call rebuilds, so calls on one instance must not overlap.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports Bpartner.BaseClass
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Dynamic
Imports System.Math
Imports ZendeNo.ClsMain.Temp
Imports ZendeNo.ClsMain
Imports ZendeNo
Imports System.Security.Cryptography


Public Class Cls_Tran_STI
    ''' <summary>
    ''' Scratch buffers. The private GetSql_* builders write a column list into Sql_InsertQuery and
    ''' return it, and the public insert methods append the values clause into Sql_FullQuery. The
    ''' two Update methods build their whole statement in Sql_InsertQuery. Nothing in these buffers
    ''' is meant to survive from one call to the next.
    ''' </summary>
    Dim Sql_InsertQuery As String
    Dim Sql_ValueQuery As String
    Dim Sql_FullQuery As String

    ''' <summary>
    ''' Header values. Prop_Head_No and Prop_Head_Branch_Code are also read by the branch-item
    ''' methods, and Prop_Head_No is the last transaction number they store, so the header must be
    ''' filled before any of those methods run.
    ''' </summary>
    Dim Prop_Head_No As Long
    Dim Prop_Head_RefNo As Long
    Dim Prop_Head_BookType As Integer
    Dim Prop_Head_Date As DateTime
    Dim Prop_Head_Branch_Code As Integer
    Dim Prop_Head_Sto_Dt As Date
    Dim Prop_Head_Sto_no As String
    Dim Prop_Head_Sto_Amt As Double
    Dim Prop_Head_Net_Amt As Double
    Dim Prop_Head_Basic_Amt As Double
    Dim Prop_Head_Vat_Amt As Double
    ''' <summary>
    ''' Company and location default to 1 until they are set. The detail pair further down has its
    ''' own defaults and is never copied from these.
    ''' </summary>
    Dim Prop_Head_Comp_Code As Integer = 1
    Dim Prop_Head_Loca_Code As Integer = 1
    Dim Prop_Head_User_ID As String
    Dim Prop_Head_Ctr_Code As String

    ''' <summary>
    ''' Values for the one detail line currently held. The caller overwrites them for each line and
    ''' calls the detail methods again.
    ''' </summary>
    Dim Prop_Dtl_Tran_Id As Integer
    Dim Prop_Dtl_No As Integer
    Dim Prop_Dtl_Sno As Integer
    Dim Prop_Dtl_Ref_No As Integer
    Dim Prop_Dtl_Ref_Sno As Integer
    Dim Prop_Dtl_Item_Code As Integer
    Dim Prop_Dtl_Qty As Double
    Dim Prop_Dtl_Cost As Double
    Dim Prop_Dtl_Selling As Double
    Dim Prop_Dtl_Mrp As Double
    Dim Prop_Dtl_ROI As Double
    Dim Prop_Dtl_Taxable_Cost As Double
    Dim Prop_Dtl_Prev_Tran_Id As Integer
    Dim Prop_Dtl_BasicAmt As Double
    Dim Prop_Dtl_Vat_Perc As Double
    Dim Prop_Dtl_Vat_Amt As Double
    Dim Prop_Dtl_Net_Amt As Double
    Dim Prop_Dtl_Comp_Code As Integer = 1
    Dim Prop_Dtl_Loca_Code As Integer = 1

    ''' <summary>
    ''' The three Ws values, written only to Sti_Ws_Price1, Sti_Ws_Price2 and Sti_Ws_Price3 of
    ''' Tran_Sti_Dtl.
    ''' </summary>
    Dim Prop_Dtl_Ws1 As Double
    Dim Prop_Dtl_Ws2 As Double
    Dim Prop_Dtl_Ws3 As Double

    Public Property Sti_Head_No() As Long
        Get
            Return Prop_Head_No
        End Get
        Set(ByVal Value As Long)
            Prop_Head_No = Value
        End Set
    End Property

    Public Property Sti_Head_RefNo() As Long
        Get
            Return Prop_Head_RefNo
        End Get
        Set(ByVal Value As Long)
            Prop_Head_RefNo = Value
        End Set
    End Property

    Public Property Sti_Head_BookType() As Integer
        Get
            Return Prop_Head_BookType
        End Get
        Set(ByVal Value As Integer)
            Prop_Head_BookType = Value
        End Set
    End Property

    Public Property Sti_Head_Date() As DateTime
        Get
            Return Prop_Head_Date
        End Get
        Set(ByVal Value As DateTime)
            Prop_Head_Date = Value
        End Set
    End Property

    Public Property Sti_Head_Branch_Code() As Integer
        Get
            Return Prop_Head_Branch_Code
        End Get
        Set(ByVal Value As Integer)
            Prop_Head_Branch_Code = Value
        End Set
    End Property

    Public Property Sti_Head_Sto_Dt() As Date
        Get
            Return Prop_Head_Sto_Dt
        End Get
        Set(ByVal Value As Date)
            Prop_Head_Sto_Dt = Value
        End Set
    End Property

    Public Property Sti_Head_Sto_no() As String
        Get
            Return Prop_Head_Sto_no
        End Get
        Set(ByVal Value As String)
            Prop_Head_Sto_no = Value
        End Set
    End Property

    Public Property Sti_Head_Sto_Amt() As Double
        Get
            Return Prop_Head_Sto_Amt
        End Get
        Set(ByVal Value As Double)
            Prop_Head_Sto_Amt = Value
        End Set
    End Property

    Public Property Sti_Head_Net_Amt() As Double
        Get
            Return Prop_Head_Net_Amt
        End Get
        Set(ByVal Value As Double)
            Prop_Head_Net_Amt = Value
        End Set
    End Property

    Public Property Sti_Head_Basic_Amt() As Double
        Get
            Return Prop_Head_Basic_Amt
        End Get
        Set(ByVal Value As Double)
            Prop_Head_Basic_Amt = Value
        End Set
    End Property

    Public Property Sti_Head_Vat_Amt() As Double
        Get
            Return Prop_Head_Vat_Amt
        End Get
        Set(ByVal Value As Double)
            Prop_Head_Vat_Amt = Value
        End Set
    End Property

    Public Property Sti_Head_Comp_Code() As Integer
        Get
            Return Prop_Head_Comp_Code
        End Get
        Set(ByVal Value As Integer)
            Prop_Head_Comp_Code = Value
        End Set
    End Property

    Public Property Sti_Head_Loca_Code() As Integer
        Get
            Return Prop_Head_Loca_Code
        End Get
        Set(ByVal Value As Integer)
            Prop_Head_Loca_Code = Value
        End Set
    End Property

    Public Property Sti_Head_User_ID() As String
        Get
            Return Prop_Head_User_ID
        End Get
        Set(ByVal Value As String)
            Prop_Head_User_ID = Value
        End Set
    End Property

    Public Property Sti_Head_Ctr_Code() As String
        Get
            Return Prop_Head_Ctr_Code
        End Get
        Set(ByVal Value As String)
            Prop_Head_Ctr_Code = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as Sti_BatchDtl_Code in Tran_Sti_Dtl and as DistItem_BatchDtl_Code in
    ''' Mast_Branch_Item_Dtl.
    ''' </summary>
    Public Property Sti_Dtl_Tran_Id() As Integer
        Get
            Return Prop_Dtl_Tran_Id
        End Get
        Set(ByVal Value As Integer)
            Prop_Dtl_Tran_Id = Value
        End Set
    End Property

    Public Property Sti_Dtl_No() As Integer
        Get
            Return Prop_Dtl_No
        End Get
        Set(ByVal Value As Integer)
            Prop_Dtl_No = Value
        End Set
    End Property

    Public Property Sti_Dtl_Sno() As Integer
        Get
            Return Prop_Dtl_Sno
        End Get
        Set(ByVal Value As Integer)
            Prop_Dtl_Sno = Value
        End Set
    End Property

    ''' <summary>
    ''' A nonzero value makes Insert_STI_Detail also write the Ack_Tran_Dtl link row, and zero skips
    ''' it. Ref_No and Ref_Sno reach only that link row, never Tran_Sti_Dtl itself.
    ''' </summary>
    Public Property Sti_Dtl_Ref_No() As Integer
        Get
            Return Prop_Dtl_Ref_No
        End Get
        Set(ByVal Value As Integer)
            Prop_Dtl_Ref_No = Value
        End Set
    End Property

    Public Property Sti_Dtl_Ref_Sno() As Integer
        Get
            Return Prop_Dtl_Ref_Sno
        End Get
        Set(ByVal Value As Integer)
            Prop_Dtl_Ref_Sno = Value
        End Set
    End Property

    Public Property Sti_Dtl_Item_Code() As Integer
        Get
            Return Prop_Dtl_Item_Code
        End Get
        Set(ByVal Value As Integer)
            Prop_Dtl_Item_Code = Value
        End Set
    End Property

    Public Property Sti_Dtl_Qty() As Double
        Get
            Return Prop_Dtl_Qty
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_Qty = Value
        End Set
    End Property

    Public Property Sti_Dtl_Cost() As Double
        Get
            Return Prop_Dtl_Cost
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_Cost = Value
        End Set
    End Property

    ''' <summary>
    ''' Selling, Mrp and ROI are not part of the Tran_Sti_Dtl insert. They only reach
    ''' Mast_Branch_Item_Dtl.
    ''' </summary>
    Public Property Sti_Dtl_Selling() As Double
        Get
            Return Prop_Dtl_Selling
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_Selling = Value
        End Set
    End Property

    Public Property Sti_Dtl_Mrp() As Double
        Get
            Return Prop_Dtl_Mrp
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_Mrp = Value
        End Set
    End Property

    Public Property Sti_Dtl_ROI() As Double
        Get
            Return Prop_Dtl_ROI
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_ROI = Value
        End Set
    End Property

    Public Property Sti_Dtl_Taxable_Cost() As Double
        Get
            Return Prop_Dtl_Taxable_Cost
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_Taxable_Cost = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as Sti_Prev_BatchDtl_Code in the detail row.
    ''' </summary>
    Public Property Sti_Dtl_Prev_Tran_Id() As Integer
        Get
            Return Prop_Dtl_Prev_Tran_Id
        End Get
        Set(ByVal Value As Integer)
            Prop_Dtl_Prev_Tran_Id = Value
        End Set
    End Property

    Public Property Sti_Dtl_Vat_Perc() As Double
        Get
            Return Prop_Dtl_Vat_Perc
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_Vat_Perc = Value
        End Set
    End Property

    Public Property Sti_Dtl_Vat_Amt() As Double
        Get
            Return Prop_Dtl_Vat_Amt
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_Vat_Amt = Value
        End Set
    End Property

    Public Property Sti_Dtl_BasicAmt() As Double
        Get
            Return Prop_Dtl_BasicAmt
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_BasicAmt = Value
        End Set
    End Property

    Public Property Sti_Dtl_Net_Amt() As Double
        Get
            Return Prop_Dtl_Net_Amt
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_Net_Amt = Value
        End Set
    End Property

    Public Property Sti_Dtl_Comp_Code() As Integer
        Get
            Return Prop_Dtl_Comp_Code
        End Get
        Set(ByVal Value As Integer)
            Prop_Dtl_Comp_Code = Value
        End Set
    End Property

    Public Property Sti_Dtl_Loca_Code() As Integer
        Get
            Return Prop_Dtl_Loca_Code
        End Get
        Set(ByVal Value As Integer)
            Prop_Dtl_Loca_Code = Value
        End Set
    End Property

    Public Property Sti_Dtl_Ws_Price1() As Double
        Get
            Return Prop_Dtl_Ws1
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_Ws1 = Value
        End Set
    End Property

    Public Property Sti_Dtl_Ws_Price2() As Double
        Get
            Return Prop_Dtl_Ws2
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_Ws2 = Value
        End Set
    End Property

    Public Property Sti_Dtl_Ws_Price3() As Double
        Get
            Return Prop_Dtl_Ws3
        End Get
        Set(ByVal Value As Double)
            Prop_Dtl_Ws3 = Value
        End Set
    End Property


    ''' <summary>
    ''' Builds one INSERT whose values follow GetSql_PurcHead's column order exactly, so adding or
    ''' moving a column means changing both places in step. Numbers go in through Val without
    ''' quotes, and dates go through Sql_Date_Text inside quotes. Text goes inside quotes with each
    ''' apostrophe doubled.
    ''' </summary>
    Public Function Insert_STI_Header(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim ErrMsg As String = String.Empty

        Try
            Sql_FullQuery = GetSql_PurcHead()
            Sql_FullQuery += " values "
            Sql_FullQuery += "( " & Val(Prop_Head_No)
            Sql_FullQuery += ", " & Val(Prop_Head_RefNo)
            Sql_FullQuery += ", " & Val(Prop_Head_BookType)
            Sql_FullQuery += ", '" & Sql_Date_Text(Prop_Head_Date) & "'"
            Sql_FullQuery += ", " & Val(Prop_Head_Branch_Code)
            Sql_FullQuery += ", '" & Sql_Date_Text(Prop_Head_Sto_Dt) & "'"
            ' Doubling keeps a quote inside the literal: AB'C becomes 'AB''C'. A Nothing value
            ' makes Replace return Nothing, which concatenates as an empty literal ''.
            Sql_FullQuery += ", '" & Replace(Prop_Head_Sto_no, "'", "''") & "'"
            Sql_FullQuery += ", " & Val(Prop_Head_Sto_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Net_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Basic_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Vat_Amt)

            ' Sti_Status is written as 1 for every new header, and no property changes it.
            Sql_FullQuery += ", " & 1
            Sql_FullQuery += ", " & Val(Prop_Head_Comp_Code)
            Sql_FullQuery += ", " & Val(Prop_Head_Loca_Code)
            Sql_FullQuery += ", '" & Replace(Prop_Head_User_ID, "'", "''") & "'"
            Sql_FullQuery += ", '" & Replace(Prop_Head_Ctr_Code, "'", "''") & "'"

            ' Ts takes the database server's clock from getdate(), not the client's.
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"

            Con_Tran.Execute(Sql_FullQuery)

            ' An empty string means success, and callers test the result against String.Empty.
            Return ErrMsg
        Catch ex As Exception
            ' Any failure, including one raised inside Execute, comes back as message text rather
            ' than an exception.
            Return ex.Message
        End Try

    End Function


    Private Function GetSql_PurcHead() As String
        ' Lists 17 columns ending in Ts. Insert_STI_Header pairs its values with them by position
        ' only.
        Sql_InsertQuery = "Insert into Tran_Sti_Head "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " Sti_No, Sti_Ref_No, Sti_Book_Type, Sti_Date"
        Sql_InsertQuery += ", Sti_Branch_Code, Sti_Sto_Dt, Sti_Sto_no, Sti_Sto_Amt"
        Sql_InsertQuery += ", Sti_Net_Amt, Sti_Basic_Amt, Sti_Vat_Amt"
        Sql_InsertQuery += ", Sti_Status"
        Sql_InsertQuery += ", Sti_Comp, Sti_Loca"
        Sql_InsertQuery += ", User_Id, Ctr_Code"
        Sql_InsertQuery += ", Ts)"

        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Inserts the current line into Tran_Sti_Dtl. Then, only when Prop_Dtl_Ref_No is nonzero, it
    ''' records the source line through Insert_Sti_vs_Sto_Dtl. The values pair with GetSql_PurcDtl
    ''' by position, so Tran_Id lands in Sti_BatchDtl_Code and Prev_Tran_Id lands in
    ''' Sti_Prev_BatchDtl_Code.
    ''' </summary>
    Public Function Insert_STI_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim ErrMsg As String = String.Empty
        Try

            Sql_FullQuery = GetSql_PurcDtl()
            Sql_FullQuery += " values "
            Sql_FullQuery += "( " & Val(Prop_Dtl_Tran_Id)
            Sql_FullQuery += ", " & Val(Prop_Dtl_No)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Sno)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Code)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Qty)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Cost)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Taxable_Cost)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Prev_Tran_Id)
            Sql_FullQuery += ", " & Val(Prop_Dtl_BasicAmt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Vat_Perc)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Vat_Amt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Net_Amt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Comp_Code)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Loca_Code)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Ws1)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Ws2)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Ws3)
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"

            Con_Tran.Execute(Sql_FullQuery)

            ' The link is written only after the detail statement has already run on Con_Tran. If
            ' the link fails, its message is returned but the detail row has still been executed,
            ' so any undo is up to the caller.
            If Val(Prop_Dtl_Ref_No) <> 0 Then
                ErrMsg = Insert_Sti_vs_Sto_Dtl(Con_Tran)
                ' The Throw is caught by this method's own Catch, so the link's message is
                ' returned unchanged. It only serves to leave early.
                If ErrMsg <> String.Empty Then Throw New Exception(ErrMsg)
            End If

            Return ErrMsg
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Lists 18 columns, paired by position with the values built in Insert_STI_Detail.
    ''' </summary>
    Private Function GetSql_PurcDtl() As String
        Sql_InsertQuery = "Insert into Tran_Sti_Dtl "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " Sti_BatchDtl_Code, Sti_No, Sti_Sno, Sti_Item_Code"
        Sql_InsertQuery += ", Sti_Qty, Sti_Cost"
        Sql_InsertQuery += ", Sti_Taxable_Cost, Sti_Prev_BatchDtl_Code"
        Sql_InsertQuery += ", Sti_Basic_Amt, Sti_Vat_Perc, Sti_Vat_Amt"
        Sql_InsertQuery += ", Sti_Net_Amt"
        Sql_InsertQuery += ", Sti_Comp, Sti_Loca,Sti_Ws_Price1,Sti_Ws_Price2,Sti_Ws_Price3"
        Sql_InsertQuery += ", Ts)"
        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Upserts the Mast_Branch_Item_Head row for Prop_Head_Branch_Code. It counts the rows for that
    ''' branch, inserts when the count is 0 and otherwise runs the conditional update. For example,
    ''' branch 7 with no row gets (7, Head_No, getdate()), and a later document for branch 7 goes
    ''' through Update_Branch_Item_Head. The count and the write are separate statements.
    ''' </summary>
    Public Function Find_Branch_Item_Head(ByVal Con_Tran As ZendeNo.ClsConnection) As String

        Dim Tot_Rec As Integer
        Dim ErrMsg As String = String.Empty
        Try
            Sql_FullQuery = "Select count(DistItem_Branch_Code) from Mast_Branch_Item_Head"
            Sql_FullQuery += " where DistItem_Branch_Code = " & Val(Prop_Head_Branch_Code)
            Tot_Rec = Con_Tran.GetValue(Sql_FullQuery)

            ErrMsg = String.Empty
            ' Tot_Rec & "" turns the count into text for Val. Only a count of exactly 0 takes the
            ' insert branch.
            If Val(Tot_Rec & "") = 0 Then
                ErrMsg = Insert_Branch_Item_Head(Con_Tran)
                ' As in Insert_STI_Detail, the Throw lands in this method's own Catch and the
                ' inner message is returned unchanged.
                If ErrMsg <> String.Empty Then Throw New Exception(ErrMsg)
            Else
                ErrMsg = Update_Branch_Item_Head(Con_Tran)
                If ErrMsg <> String.Empty Then Throw New Exception(ErrMsg)
            End If

            Return ErrMsg
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Public Function Insert_Sti_vs_Sto_Dtl(ByVal Con_Tran As ZendeNo.ClsConnection) As String

        Try

            Sql_FullQuery = GetSql_Sti_vs_Sto_Dtl()
            Sql_FullQuery += " values "
            Sql_FullQuery += "( 'STI'"
            Sql_FullQuery += ", " & Val(Prop_Dtl_No)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Sno)
            Sql_FullQuery += ", 'STO'"
            Sql_FullQuery += ", " & Val(Prop_Dtl_Ref_No)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Ref_Sno)
            Sql_FullQuery += ", getdate()"

            Sql_FullQuery += ")"
            Con_Tran.Execute(Sql_FullQuery)

            Return String.Empty
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Lists seven columns, matched by position with the values built in Insert_Sti_vs_Sto_Dtl.
    ''' </summary>
    Private Function GetSql_Sti_vs_Sto_Dtl() As String
        Sql_InsertQuery = "Insert into Ack_Tran_Dtl "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " Ack_Tran_Type, Ack_Tran_No, Ack_Tran_Sno"
        Sql_InsertQuery += ", Ack_Source_Tran_Type, Ack_Source_Tran_No, Ack_Source_Tran_Sno"
        Sql_InsertQuery += ", Ts)"
        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Creates the branch head row with the current header number as DistItem_Last_Tran_No. It does
    ''' not look for an existing row; that check happens in Find_Branch_Item_Head.
    ''' </summary>
    Public Function Insert_Branch_Item_Head(ByVal Con_Tran As ZendeNo.ClsConnection) As String


        Try
            Sql_FullQuery = GetSql_DistItemHead()
            Sql_FullQuery += " values "
            Sql_FullQuery += "( " & Val(Prop_Head_Branch_Code)
            Sql_FullQuery += ", " & Val(Prop_Head_No)
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"

            Con_Tran.Execute(Sql_FullQuery)

            Return String.Empty

        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Lists three columns: branch, last transaction number and Ts.
    ''' </summary>
    Private Function GetSql_DistItemHead() As String
        Sql_InsertQuery = "Insert into Mast_Branch_Item_Head "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " DistItem_Branch_Code, DistItem_Last_Tran_No"
        Sql_InsertQuery += ", Ts)"
        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Moves DistItem_Last_Tran_No forward only, because the where clause requires the stored
    ''' number to be no greater than Prop_Head_No. With 120 stored, header 130 sets it to 130, and
    ''' header 120 rewrites it with a new ts. Header 115 matches no row, so nothing changes and an
    ''' empty string is still returned. The values are concatenated here without Val.
    ''' </summary>
    Public Function Update_Branch_Item_Head(ByVal Con_Tran As ZendeNo.ClsConnection) As String

        Try
            Sql_InsertQuery = "Update Mast_Branch_Item_Head set "
            Sql_InsertQuery += " DistItem_Last_Tran_No = " & Prop_Head_No
            Sql_InsertQuery += ", ts = getdate()"
            Sql_InsertQuery += " where DistItem_Branch_Code = " & Prop_Head_Branch_Code
            Sql_InsertQuery += " and DistItem_Last_Tran_No <= " & Prop_Head_No
            Con_Tran.Execute(Sql_InsertQuery)
            Return String.Empty
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Runs the same count-then-insert-or-update pattern, keyed on branch and item. The branch
    ''' comes from the header fields and the item from the current detail line, so both must be set
    ''' for the line before this is called.
    ''' </summary>
    Public Function Find_Branch_Item_Dtl(ByVal Con_Tran As ZendeNo.ClsConnection) As String

        Dim Tot_Rec As Integer
        Dim ErrMsg As String = String.Empty
        Try
            Sql_FullQuery = "Select count(DistItem_Branch_Code) from Mast_Branch_Item_Dtl"
            Sql_FullQuery += " where DistItem_Branch_Code = " & Val(Prop_Head_Branch_Code)
            Sql_FullQuery += " and DistItem_Item_Code = " & Val(Prop_Dtl_Item_Code)
            Tot_Rec = Con_Tran.GetValue(Sql_FullQuery)

            ErrMsg = String.Empty
            If Val(Tot_Rec & "") = 0 Then
                ErrMsg = Insert_Branch_Item_Dtl(Con_Tran)
                If ErrMsg <> String.Empty Then Throw New Exception(ErrMsg)
            Else
                ErrMsg = Update_Branch_Item_Dtl(Con_Tran)
                If ErrMsg <> String.Empty Then Throw New Exception(ErrMsg)
            End If

            Return ErrMsg
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Adds a master row holding the line's VAT percentage, ROI, Tran_Id (as
    ''' DistItem_BatchDtl_Code), cost, Selling and Mrp. The row is stamped with the header number as
    ''' its last transaction.
    ''' </summary>
    Public Function Insert_Branch_Item_Dtl(ByVal Con_Tran As ZendeNo.ClsConnection) As String

        Try
            Sql_FullQuery = GetSql_DistItemDtl()
            Sql_FullQuery += " values "
            Sql_FullQuery += "( " & Val(Prop_Head_Branch_Code)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Code)
            Sql_FullQuery += ", " & Val(Prop_Head_No)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Vat_Perc)
            Sql_FullQuery += ", " & Val(Prop_Dtl_ROI)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Tran_Id)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Cost)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Selling)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Mrp)

            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"

            Con_Tran.Execute(Sql_FullQuery)

            Return String.Empty

        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Lists ten columns, matched by position with the values in Insert_Branch_Item_Dtl.
    ''' </summary>
    Private Function GetSql_DistItemDtl() As String
        Sql_InsertQuery = "Insert into Mast_Branch_Item_Dtl "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " DistItem_Branch_Code, DistItem_Item_Code, DistItem_Last_Tran_No"
        Sql_InsertQuery += ", DistItem_Vat_Perc, DistItem_ROI, DistItem_BatchDtl_Code"
        Sql_InsertQuery += ", DistItem_Cost, DistItem_Selling, DistItem_Mrp"
        Sql_InsertQuery += ", Ts)"
        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Overwrites the price and tax columns only when the stored DistItem_Last_Tran_No is no
    ''' greater than Prop_Head_No, so a document with a lower number processed later leaves the
    ''' newer values in place. For example, with 200 stored, header 180 changes nothing, while
    ''' header 210 replaces cost, selling, MRP, ROI, VAT percentage and batch code and sets the last
    ''' number to 210.
    ''' </summary>
    Public Function Update_Branch_Item_Dtl(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Try
            Sql_InsertQuery = "Update Mast_Branch_Item_Dtl set "
            Sql_InsertQuery += " DistItem_Last_Tran_No = " & Prop_Head_No
            Sql_InsertQuery += ", DistItem_Vat_Perc = " & Prop_Dtl_Vat_Perc
            Sql_InsertQuery += ", DistItem_ROI = " & Prop_Dtl_ROI
            Sql_InsertQuery += ", DistItem_Cost = " & Prop_Dtl_Cost
            Sql_InsertQuery += ", DistItem_Selling = " & Prop_Dtl_Selling
            Sql_InsertQuery += ", DistItem_Mrp = " & Prop_Dtl_Mrp
            Sql_InsertQuery += ", DistItem_BatchDtl_Code = " & Prop_Dtl_Tran_Id

            Sql_InsertQuery += ", ts = getdate()"
            Sql_InsertQuery += " where DistItem_Branch_Code = " & Prop_Head_Branch_Code
            Sql_InsertQuery += " and DistItem_Item_Code = " & Prop_Dtl_Item_Code
            ' Together with the branch and item conditions above, this limits the update to at
            ' most the one master row for this branch and item, and only if that row is not newer.
            Sql_InsertQuery += " and DistItem_Last_Tran_No <= " & Prop_Head_No
            Con_Tran.Execute(Sql_InsertQuery)
            Return String.Empty
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

End Class
