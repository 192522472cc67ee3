' Holds one sales-order header and one detail line in private fields behind pass-through
' properties, and writes them to SQL tables by building literal INSERT statements and handing each
' to the caller's ZendeNo.ClsConnection through Execute. Each public Insert_ function pairs with a
' private GetSql_ builder that supplies the table and column list, then appends a VALUES list
' whose items must match those columns in order and count. No Insert_ function lets an exception
' escape: each returns an empty string on success or the exception message on failure, so callers
' must test the returned text. The detail fields describe one line at a time, so writing several
' lines means setting them again before each Insert_SalesOrd_Detail call, and the salesman inserts
' read header and detail fields together.
Imports System.Data.SqlClient

Public Class Cls_Tran_SalesOrder

    ''' <summary>
    ''' Scratch buffers shared by the Insert_ and GetSql_ methods: a GetSql_ builder fills
    ''' Sql_InsertQuery, the Insert_ method copies it into Sql_FullQuery and appends the values, and
    ''' every call overwrites what the previous call left behind.
    ''' </summary>
    Dim Sql_InsertQuery As String
    Dim Sql_ValueQuery As String
    Dim Sql_FullQuery As String

    ''' <summary>
    ''' Header values for Tran_SalesOrd_Head; Prop_Head_No and Prop_Head_SalesMan are also read by
    ''' the note and salesman inserts, so they must be set before those are called.
    ''' </summary>
    Dim Prop_Head_No As Long
    Dim Prop_Head_RefNo As Long
    Dim Prop_Head_Date As Date
    Dim Prop_Head_Cust_Code As Integer
    Dim Prop_Head_Advance_Amt As Double
    Dim Prop_Head_Net_Amt As Double
    Dim Prop_Head_Basic_Amt As Double
    Dim Prop_Head_Item_Disc_Amt As Double
    Dim Prop_Head_Vat_Amt As Double
    Dim Prop_Head_Cash_Disc1_Perc As Double
    Dim Prop_Head_Cash_Disc1_Amt As Double
    Dim Prop_Head_Paym_SrvChrg_Amt As Double
    Dim Prop_Head_Round_Off_Amt As Double
    Dim Prop_Head_Total_Qty As Double
    Dim Prop_Head_is_Online As Integer
    Dim Prop_Head_Paym_Type As String
    Dim Prop_Head_Time As String
    Dim Prop_Head_Note As String
    Dim Prop_Head_Status As Integer
    ''' <summary>
    ''' Company and location start at 1, so the header row is written with 1 for both unless a
    ''' caller sets SalesOrd_Head_Comp_Code or SalesOrd_Head_Loca_Code.
    ''' </summary>
    Dim Prop_Head_Comp_Code As Integer = 1
    Dim Prop_Head_Loca_Code As Integer = 1
    Dim Prop_Head_User_ID As String
    Dim Prop_Head_Ctr_Code As String

    Dim Prop_Head_SalesMan As Long

    ''' <summary>
    ''' Values for a single Tran_SalesOrd_Dtl row; Prop_Dtl_No is separate from Prop_Head_No, so the
    ''' detail row's SalOrd_No is whatever was set through SalesOrd_Dtl_No, not the header number.
    ''' </summary>
    Dim Prop_Dtl_Tran_Sum_Id As Integer
    Dim Prop_Dtl_No As Integer
    Dim Prop_Dtl_Sno As Integer
    Dim Prop_Dtl_Item_Code As Integer
    Dim Prop_Dtl_Qty As Double
    Dim Prop_Dtl_Mtr As Double
    Dim Prop_Dtl_Selling As Double
    Dim Prop_Dtl_Taxable_Selling As Double
    Dim Prop_Dtl_Taxable_PurcAmt As Double
    Dim Prop_Dtl_Mast_Selling As Double
    Dim Prop_Dtl_Mrp As Double
    Dim Prop_Dtl_Cust_Offer As String
    ''' <summary>
    ''' Price level starts at 0, so a detail line with no price level set is written with
    ''' SalOrd_Pl_Code 0.
    ''' </summary>
    Dim Prop_Dtl_PriceLevel_Code As Long = 0
    Dim Prop_Dtl_Formula_Id As Integer
    Dim Prop_Dtl_BasicAmt As Double
    Dim Prop_Dtl_Item_Disc_Perc As Double
    Dim Prop_Dtl_Item_Disc_Amt As Double
    Dim Prop_Dtl_Vat_Perc As Double
    Dim Prop_Dtl_Vat_Amt As Double
    Dim Prop_Dtl_Cash_Disc1_Amt As Double
    Dim Prop_Dtl_Net_Amt As Double
    ''' <summary>
    ''' As with the header, detail company and location default to 1 and are independent of the
    ''' header's Comp and Loca values.
    ''' </summary>
    Dim Prop_Dtl_Comp_Code As Integer = 1
    Dim Prop_Dtl_Loca_Code As Integer = 1

    Public Property SalesOrd_Head_No() As Long
        Get
            Return Prop_Head_No
        End Get
        Set(ByVal value As Long)
            Prop_Head_No = value
        End Set
    End Property

    Public Property SalesOrd_Head_RefNo() As Long
        Get
            Return Prop_Head_RefNo
        End Get
        Set(ByVal value As Long)
            Prop_Head_RefNo = value
        End Set
    End Property

    Public Property SalesOrd_Head_Date() As Date
        Get
            Return Prop_Head_Date
        End Get
        Set(ByVal value As Date)
            Prop_Head_Date = value
        End Set
    End Property

    Public Property SalesOrd_Head_Cust_Code() As Integer
        Get
            Return Prop_Head_Cust_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Cust_Code = value
        End Set
    End Property

    Public Property SalesOrd_Head_Advance_Amt() As Double
        Get
            Return Prop_Head_Advance_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Advance_Amt = value
        End Set
    End Property

    Public Property SalesOrd_Head_Net_Amt() As Double
        Get
            Return Prop_Head_Net_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Net_Amt = value
        End Set
    End Property

    Public Property SalesOrd_Head_Basic_Amt() As Double
        Get
            Return Prop_Head_Basic_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Basic_Amt = value
        End Set
    End Property

    Public Property SalesOrd_Head_Item_Disc_Amt() As Double
        Get
            Return Prop_Head_Item_Disc_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Item_Disc_Amt = value
        End Set
    End Property

    Public Property SalesOrd_Head_Vat_Amt() As Double
        Get
            Return Prop_Head_Vat_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Vat_Amt = value
        End Set
    End Property

    Public Property SalesOrd_Head_Cash_Disc1_Perc() As Double
        Get
            Return Prop_Head_Cash_Disc1_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc1_Perc = value
        End Set
    End Property

    Public Property SalesOrd_Head_Cash_Disc1_Amt() As Double
        Get
            Return Prop_Head_Cash_Disc1_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc1_Amt = value
        End Set
    End Property

    Public Property SalesOrd_Head_Paym_SrvChrg_Amt() As Double
        Get
            Return Prop_Head_Paym_SrvChrg_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Paym_SrvChrg_Amt = value
        End Set
    End Property

    Public Property SalesOrd_Head_Round_Off_Amt() As Double
        Get
            Return Prop_Head_Round_Off_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Round_Off_Amt = value
        End Set
    End Property

    Public Property SalesOrd_Head_Total_Qty() As Double
        Get
            Return Prop_Head_Total_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Head_Total_Qty = value
        End Set
    End Property

    Public Property SalesOrd_Head_is_Online() As Integer
        Get
            Return Prop_Head_is_Online
        End Get
        Set(ByVal value As Integer)
            Prop_Head_is_Online = value
        End Set
    End Property

    Public Property SalesOrd_Head_Time() As String
        Get
            Return Prop_Head_Time
        End Get
        Set(ByVal value As String)
            Prop_Head_Time = value
        End Set
    End Property

    Public Property SalesOrd_Head_Note() As String
        Get
            Return Prop_Head_Note
        End Get
        Set(ByVal value As String)
            Prop_Head_Note = value
        End Set
    End Property

    Public Property SalesOrd_Head_Status() As Integer
        Get
            Return Prop_Head_Status
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Status = value
        End Set
    End Property

    Public Property SalesOrd_Head_Paym_Type() As String
        Get
            Return Prop_Head_Paym_Type
        End Get
        Set(ByVal value As String)
            Prop_Head_Paym_Type = value
        End Set
    End Property

    Public Property SalesOrd_Head_Comp_Code() As Integer
        Get
            Return Prop_Head_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Comp_Code = value
        End Set
    End Property

    Public Property SalesOrd_Head_Loca_Code() As Integer
        Get
            Return Prop_Head_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Loca_Code = value
        End Set
    End Property

    Public Property SalesOrd_Head_User_ID() As String
        Get
            Return Prop_Head_User_ID
        End Get
        Set(ByVal value As String)
            Prop_Head_User_ID = value
        End Set
    End Property

    Public Property SalesOrd_Head_Ctr_Code() As String
        Get
            Return Prop_Head_Ctr_Code
        End Get
        Set(ByVal value As String)
            Prop_Head_Ctr_Code = value
        End Set
    End Property

    Public Property SalesOrd_Head_SalesMan() As Long
        Get
            Return Prop_Head_SalesMan
        End Get
        Set(ByVal value As Long)
            Prop_Head_SalesMan = value
        End Set
    End Property

    Public Property SalesOrd_Dtl_Tran_SumId() As Integer
        Get
            Return Prop_Dtl_Tran_Sum_Id
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Tran_Sum_Id = value
        End Set
    End Property

    Public Property SalesOrd_Dtl_No() As Integer
        Get
            Return Prop_Dtl_No
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_No = value
        End Set
    End Property

    Public Property SalesOrd_Dtl_Sno() As Integer
        Get
            Return Prop_Dtl_Sno
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Sno = value
        End Set
    End Property

    Public Property SalesOrd_Dtl_Item_Code() As Integer
        Get
            Return Prop_Dtl_Item_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Item_Code = value
        End Set
    End Property

    Public Property SalesOrd_Dtl_Qty() As Double
        Get
            Return Prop_Dtl_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Qty = value
        End Set
    End Property

    Public Property SalesOrd_Dtl_Mtr() As Double
        Get
            Return Prop_Dtl_Mtr
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Mtr = value
        End Set
    End Property

    Public Property SalesOrd_Dtl_Selling() As Double
        Get
            Return Prop_Dtl_Selling
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Selling = value
        End Set
    End Property

    Public Property SalesOrd_Dtl_Taxable_Selling() As Double
        Get
            Return Prop_Dtl_Taxable_Selling
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Taxable_Selling = value
        End Set
    End Property

    Public Property SalesOrd_Dtl_Taxable_PurcAmt() As Double
        Get
            Return Prop_Dtl_Taxable_PurcAmt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Taxable_PurcAmt = value
        End Set
    End Property

    Public Property SalesOrd_Dtl_Mast_Selling() As Double
        Get
            Return Prop_Dtl_Mast_Selling
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Mast_Selling = value
        End Set
    End Property

    Public Property SalesOrd_Dtl_Mrp() As Double
        Get
            Return Prop_Dtl_Mrp
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Mrp = value
        End Set
    End Property

    Public Property SalesOrd_Dtl_Cust_Offer() As String
        Get
            Return Prop_Dtl_Cust_Offer
        End Get
        Set(ByVal value As String)
            Prop_Dtl_Cust_Offer = value
        End Set
    End Property

    Public Property SalesOrd_Dtl_PriceLevel_Code() As Long
        Get
            Return Prop_Dtl_PriceLevel_Code
        End Get
        Set(ByVal value As Long)
            Prop_Dtl_PriceLevel_Code = value
        End Set
    End Property

    Public Property SalesOrd_Dtl_Formula_Id() As Integer
        Get
            Return Prop_Dtl_Formula_Id
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Formula_Id = value
        End Set
    End Property

    Public Property SalesOrd_Dtl_BasicAmt() As Double
        Get
            Return Prop_Dtl_BasicAmt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_BasicAmt = value
        End Set
    End Property

    Public Property SalesOrd_Dtl_Item_Disc_Perc() As Double
        Get
            Return Prop_Dtl_Item_Disc_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc_Perc = value
        End Set
    End Property

    Public Property SalesOrd_Dtl_Item_Disc_Amt() As Double
        Get
            Return Prop_Dtl_Item_Disc_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc_Amt = value
        End Set
    End Property

    Public Property SalesOrd_Dtl_Vat_Perc() As Double
        Get
            Return Prop_Dtl_Vat_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Vat_Perc = value
        End Set
    End Property

    Public Property SalesOrd_Dtl_Vat_Amt() As Double
        Get
            Return Prop_Dtl_Vat_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Vat_Amt = value
        End Set
    End Property

    Public Property SalesOrd_Dtl_Cash_Disc1_Amt() As Double
        Get
            Return Prop_Dtl_Cash_Disc1_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cash_Disc1_Amt = value
        End Set
    End Property

    Public Property SalesOrd_Dtl_Net_Amt() As Double
        Get
            Return Prop_Dtl_Net_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Net_Amt = value
        End Set
    End Property

    Public Property SalesOrd_Dtl_Comp_Code() As Integer
        Get
            Return Prop_Dtl_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Comp_Code = value
        End Set
    End Property

    Public Property SalesOrd_Dtl_Loca_Code() As Integer
        Get
            Return Prop_Dtl_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Loca_Code = value
        End Set
    End Property

    ''' <summary>
    ''' Writes the header row, then a note row only when the note holds non-blank text, and returns
    ''' an empty string when both succeed or the first error message otherwise. The header statement
    ''' has already been executed when the note insert runs, so a note failure does not undo the
    ''' header row in this method.
    ''' </summary>
    Public Function Insert_SalesOrd_Header(ByVal Con_Tran As ZendeNo.ClsConnection) As String

        Dim RtnMsg As String = String.Empty

        Try
            Sql_FullQuery = GetSql_SalesOrdHead()
            Sql_FullQuery = Sql_FullQuery & " values "
            ' Val turns each numeric field into a Double before it is appended as text; a Long
            ' order number of 1052 comes out as 1052 with no decimal part.
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Head_No)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_RefNo)
            ' The date goes in as invariant text (Sql_Date_Text), whatever the client's culture.
            Sql_FullQuery = Sql_FullQuery & ", '" & Sql_Date_Text(Prop_Head_Date) & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cust_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Advance_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Net_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Basic_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Item_Disc_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Vat_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cash_Disc1_Perc)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cash_Disc1_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Paym_SrvChrg_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Round_Off_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Total_Qty)
            ' Doubling single quotes keeps text inside its SQL literal: a payment type of it's is
            ' written as 'it''s'. Header text is not trimmed, so leading and trailing spaces are
            ' stored as given.
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Head_Paym_Type, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Head_Time, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Status)
            ' This literal 0 is the eighteenth value and fills SalOrd_AccVouc_No, so every header
            ' row is stored with a zero voucher number; adding or removing a column in
            ' GetSql_SalesOrdHead needs a matching change in this list.
            Sql_FullQuery = Sql_FullQuery & ", " & 0
            ' Is_Online is appended as the raw Integer, without Val and without quotes.
            Sql_FullQuery = Sql_FullQuery & ", " & Prop_Head_is_Online
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Comp_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Loca_Code)
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Head_User_ID, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Head_Ctr_Code, "'", "''") & "'"
            ' Ts takes the database server's clock through getdate(), not the client's time.
            Sql_FullQuery = Sql_FullQuery & ", getdate()"
            Sql_FullQuery = Sql_FullQuery & ")"
            ' Any exception from Execute skips the note step and is returned by the Catch as the
            ' message text.
            Con_Tran.Execute(Sql_FullQuery)

            ' Appending "" turns a Nothing note into an empty string before Trim; a blank or
            ' whitespace-only note skips the note table entirely.
            If Trim(Prop_Head_Note & "") <> "" Then
                RtnMsg = Insert_SalesOrd_Header_Note(Con_Tran)
                If RtnMsg <> "" Then
                    ' Throwing sends the note's error through the Catch below, which returns that
                    ' same message as this method's result.
                    Throw New Exception(RtnMsg)
                End If
            End If

            Insert_SalesOrd_Header = RtnMsg

        Catch ex As Exception
            Insert_SalesOrd_Header = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Builds the 24-column list for Tran_SalesOrd_Head, ending with Ts; its order is the order
    ''' Insert_SalesOrd_Header must append values in.
    ''' </summary>
    Private Function GetSql_SalesOrdHead() As String
        Sql_InsertQuery = "Insert into Tran_SalesOrd_Head "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " SalOrd_No, SalOrd_Ref_No, SalOrd_Date"
        Sql_InsertQuery = Sql_InsertQuery & ", SalOrd_Cust_Code, SalOrd_Advance_Amt, SalOrd_Net_Amt, SalOrd_Basic_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", SalOrd_Item_Disc_Amt, SalOrd_Vat_Amt, SalOrd_Cash_Disc1_Perc"
        Sql_InsertQuery = Sql_InsertQuery & ", SalOrd_Cash_Disc1_Amt, SalOrd_Paym_SrvChrg_Amt, SalOrd_Round_Off_Amt, SalOrd_Total_Qty"
        Sql_InsertQuery = Sql_InsertQuery & ", SalOrd_Paym_Type, SalOrd_Time, SalOrd_Status, SalOrd_AccVouc_No"
        Sql_InsertQuery = Sql_InsertQuery & ", SalOrd_Is_Online"
        Sql_InsertQuery = Sql_InsertQuery & ", SalOrd_Comp, SalOrd_Loca"
        Sql_InsertQuery = Sql_InsertQuery & ", User_Id, Ctr_Code"
        Sql_InsertQuery = Sql_InsertQuery & ", Ts)"
        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Writes one Tran_SalesOrd_Detail row from the current Prop_Dtl_ fields, returning an empty
    ''' string on success or the exception message. It reads no header field, so the caller links
    ''' the line to its order only through SalesOrd_Dtl_No and SalesOrd_Dtl_TranSumId.
    ''' </summary>
    Public Function Insert_SalesOrd_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String

        Dim RtnMsg As String = String.Empty

        Try

            Sql_FullQuery = GetSql_SalesOrdDtl()
            Sql_FullQuery = Sql_FullQuery & " values "
            ' By column order, Prop_Dtl_Tran_Sum_Id fills SalOrd_Batch_Code.
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Dtl_Tran_Sum_Id)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_No)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Sno)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Qty)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Mtr)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Selling)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Taxable_Selling)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Taxable_PurcAmt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Mast_Selling)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Mrp)
            ' Only this text field is trimmed before its quotes are doubled: an offer of "  10%
            ' off " is stored as '10% off'.
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Trim(Prop_Dtl_Cust_Offer), "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_PriceLevel_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Formula_Id)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_BasicAmt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Disc_Perc)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Disc_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Vat_Perc)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Vat_Amt)
            ' The same VAT amount goes to Mod_WebService.Get_GST_Amt twice; by column order the
            ' False result fills SalOrd_Sgst_Amt and the True result fills SalOrd_Cgst_Amt, so
            ' swapping the flags would swap the two columns.
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Mod_WebService.Get_GST_Amt(Prop_Dtl_Vat_Amt, False))
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Mod_WebService.Get_GST_Amt(Prop_Dtl_Vat_Amt, True))
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Cash_Disc1_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Net_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Comp_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Loca_Code)
            ' As in the header, Ts is stamped by getdate() on the server.
            Sql_FullQuery = Sql_FullQuery & ", getdate()"
            Sql_FullQuery = Sql_FullQuery & ")"
            Con_Tran.Execute(Sql_FullQuery)

            ' Reached only when Execute did not throw, so RtnMsg is still the empty string set at
            ' the start.
            Insert_SalesOrd_Detail = RtnMsg

        Catch ex As Exception
            Insert_SalesOrd_Detail = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Builds the 26-column list for Tran_SalesOrd_Dtl; the two GST columns sit between
    ''' SalOrd_Vat_Amt and SalOrd_Cash_Disc1_Amt, matching the two Get_GST_Amt values in
    ''' Insert_SalesOrd_Detail.
    ''' </summary>
    Private Function GetSql_SalesOrdDtl() As String
        Sql_InsertQuery = "Insert into Tran_SalesOrd_Dtl "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " SalOrd_Batch_Code, SalOrd_No, SalOrd_Sno"
        Sql_InsertQuery = Sql_InsertQuery & ", SalOrd_Item_Code, SalOrd_Qty, SalOrd_Meter"
        Sql_InsertQuery = Sql_InsertQuery & ", SalOrd_Selling, SalOrd_Taxable_Selling, SalOrd_Taxable_PurcAmt"
        Sql_InsertQuery = Sql_InsertQuery & ", SalOrd_Mast_Selling, SalOrd_MRP, SalOrd_Cust_Offer"
        Sql_InsertQuery = Sql_InsertQuery & ", SalOrd_Pl_Code, SalOrd_Formula_Id, SalOrd_Basic_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", SalOrd_Item_Disc_Perc, SalOrd_Item_Disc_Amt, SalOrd_Vat_Perc"
        Sql_InsertQuery = Sql_InsertQuery & ", SalOrd_Vat_Amt, SalOrd_Sgst_Amt, SalOrd_Cgst_Amt, SalOrd_Cash_Disc1_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", SalOrd_Net_Amt"

        Sql_InsertQuery = Sql_InsertQuery & ", SalOrd_Comp, SalOrd_Loca"

        Sql_InsertQuery = Sql_InsertQuery & ", Ts)"

        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Writes the note against Prop_Head_No in its own table. Insert_SalesOrd_Header calls it only
    ''' for a non-blank note, but a direct call performs no such check and writes whatever
    ''' Prop_Head_Note holds.
    ''' </summary>
    Public Function Insert_SalesOrd_Header_Note(ByVal Con_Tran As ZendeNo.ClsConnection) As String

        Dim RtnMsg As String = String.Empty

        Try
            Sql_FullQuery = GetSql_SalesOrdHeadNote()
            Sql_FullQuery = Sql_FullQuery & " values "
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Head_No)
            ' The note keeps its inner spaces and line breaks; only single quotes are doubled so
            ' the text stays one SQL literal.
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Head_Note, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ")"
            Con_Tran.Execute(Sql_FullQuery)

            Insert_SalesOrd_Header_Note = RtnMsg

        Catch ex As Exception
            ' Returns the exception text rather than throwing; Insert_SalesOrd_Header turns a
            ' non-empty result back into an exception.
            Insert_SalesOrd_Header_Note = ex.Message
        End Try


    End Function

    ''' <summary>
    ''' Two columns only: the order number and the note text.
    ''' </summary>
    Private Function GetSql_SalesOrdHeadNote() As String
        Sql_InsertQuery = "Insert into Tran_SalesOrd_Head_Note "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " SalOrd_No, SalOrd_Note)"
        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Writes one Tran_SalesManOrd_Head row linking the order number, stored as SalesMan_Bill_No,
    ''' to Prop_Head_SalesMan, with the commission fixed at 0. It returns an empty string on success
    ''' or the exception message.
    ''' </summary>
    Public Function Insert_SalesMan_Header(ByVal Con_Tran As ZendeNo.ClsConnection) As String

        Dim RtnMsg As String = String.Empty

        Try

            Sql_FullQuery = GetSql_SalesManHead()
            Sql_FullQuery = Sql_FullQuery & " values "
            ' SalesMan_Bill_No takes the header number, so SalesOrd_Head_No must be set even when
            ' only the salesman rows are being written.
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Head_No)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_SalesMan)
            Sql_FullQuery = Sql_FullQuery & ", " & 0   '  SalesMan_Commission
            Sql_FullQuery = Sql_FullQuery & ")"
            Con_Tran.Execute(Sql_FullQuery)

            Insert_SalesMan_Header = RtnMsg

        Catch ex As Exception
            Insert_SalesMan_Header = ex.Message
        End Try


    End Function

    ''' <summary>
    ''' Column order here decides that the first value is the order number and the second is the
    ''' salesman code.
    ''' </summary>
    Private Function GetSql_SalesManHead() As String

        Sql_InsertQuery = "Insert into Tran_SalesManOrd_Head "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " SalesMan_Bill_No, SalesMan_Code, SalesMan_Commission)"

        Return Sql_InsertQuery

    End Function

    ''' <summary>
    ''' Writes one Tran_SalesManOrd_Dtl row for a single line, combining the header's order number
    ''' and salesman with the detail's Prop_Dtl_Sno. SalesOrd_Dtl_Sno must hold the current line's
    ''' number before this call, or the row repeats the previous line's number. Prop_Dtl_No is not
    ''' read here, so the order link comes from Prop_Head_No alone.
    ''' </summary>
    Public Function Insert_SalesMan_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String

        Dim RtnMsg As String = String.Empty


        Try

            Sql_FullQuery = GetSql_SalesManDtl()
            Sql_FullQuery = Sql_FullQuery & " values "
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Head_No)
            ' The line number is read from the detail fields while the order and salesman come
            ' from the header fields; this is the only insert that reads both groups.
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Sno)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_SalesMan)
            Sql_FullQuery = Sql_FullQuery & ", " & 0   '  SalesMan_Commission
            Sql_FullQuery = Sql_FullQuery & ")"

            ' As in the other inserts, a failure here is caught and returned as the message
            ' instead of being raised.
            Con_Tran.Execute(Sql_FullQuery)

            Insert_SalesMan_Detail = RtnMsg

        Catch ex As Exception
            Insert_SalesMan_Detail = ex.Message
        End Try


    End Function

    ''' <summary>
    ''' Four columns, in the same order as the values appended in Insert_SalesMan_Detail.
    ''' </summary>
    Private Function GetSql_SalesManDtl() As String

        Sql_InsertQuery = "Insert into Tran_SalesManOrd_Dtl "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " SalesMan_Bill_No, SalesMan_Bill_Sno, SalesMan_Code, SalesMan_Commission)"

        Return Sql_InsertQuery

    End Function


End Class
