' Writes one purchase order to the database as rows built from plain SQL text. Callers fill header
' and detail values through properties, then call Insert_Purchase_Order_Header or
' Insert_Purchase_Order_Detail with a connection object. Each insert method asks a private GetSql_
' helper for the INSERT column list, appends a VALUES list in the same column order, and hands the
' text to Con_Tran.Execute. Two optional side rows depend on flags: an outlet row after the header
' and a remark row after a detail line. Neither method lets an exception out; each returns an
' empty string on success or the caught exception's message.
Imports System.Data.SqlClient
Imports Bpartner.ClsMain
Public Class Cls_Tran_PurchaseOrder

#Region "Declaration"
    ''' <summary>
    ''' Scratch strings shared by the methods below. Each GetSql_ helper rebuilds Sql_InsertQuery
    ''' from its first assignment, and each insert method rebuilds Sql_FullQuery the same way, so no
    ''' statement text carries over from an earlier call.
    ''' </summary>
    Dim Sql_InsertQuery, Sql_ValueQuery As String
    Dim Sql_FullQuery As String

    ''' <summary>
    ''' Header values stay set after an insert. Reusing an instance for a second order writes any
    ''' value that was not reassigned again.
    ''' </summary>
    Dim Prop_Head_No As Long
    Dim Prop_Head_RefNo As Long
    Dim Prop_Head_Date As Date
    Dim Prop_Head_Expiry_Date As Date
    Dim Prop_Head_Dist_Code As Integer
    Dim Prop_Head_Net_Amt As Double
    Dim Prop_Head_Basic_Amt As Double
    Dim Prop_Head_Item_Disc_Amt As Double
    Dim Prop_Head_Item_Disc2_Amt As Double
    Dim Prop_Head_Vat_Amt As Double
    ''' <summary>
    ''' Cash discount percentages and amounts are stored side by side, and nothing in this class
    ''' derives one from the other, so callers must supply matching pairs.
    ''' </summary>
    Dim Prop_Head_Cash_Disc1_Perc As Double
    Dim Prop_Head_Cash_Disc1_Amt As Double
    Dim Prop_Head_Cash_Disc2_Perc As Double
    Dim Prop_Head_Cash_Disc2_Amt As Double
    Dim Prop_Head_From_Reorder As Integer
    Dim Prop_Head_Status As Integer
    ''' <summary>
    ''' Company and location codes start at 1, so a header inserted without setting them writes 1
    ''' into PurOrd_Comp and PurOrd_Loca.
    ''' </summary>
    Dim Prop_Head_Comp_Code As Integer = 1
    Dim Prop_Head_Loca_Code As Integer = 1
    Dim Prop_Head_User_ID As String
    Dim Prop_Head_Ctr_Code As String
    ''' <summary>
    ''' When True, Insert_Purchase_Order_Header adds a row linking Prop_Head_No to
    ''' Prop_Head_Outlet_Code after the header row. The default of False skips that row.
    ''' </summary>
    Dim Prop_Head_Insert_Outlet As Boolean = False
    Dim Prop_Head_Outlet_Code As Integer

    ''' <summary>
    ''' Detail-line values keep their last setting, so set each of them again for every line before
    ''' calling Insert_Purchase_Order_Detail.
    ''' </summary>
    Dim Prop_Dtl_No As Integer
    Dim Prop_Dtl_Sno As Integer
    Dim Prop_Dtl_Item_Code As Integer
    Dim Prop_Dtl_Qty As Double
    Dim Prop_Dtl_Cost As Double
    Dim Prop_Dtl_Mrp As Double
    Dim Prop_Dtl_Taxable_Cost As Double
    Dim Prop_Dtl_Formula_Id As Integer
    Dim Prop_Dtl_BasicAmt As Double
    ''' <summary>
    ''' Item discount percentages and amounts are written as given, with no calculation between them
    ''' here.
    ''' </summary>
    Dim Prop_Dtl_Item_Disc_Perc As Double
    Dim Prop_Dtl_Item_Disc_Amt As Double
    Dim Prop_Dtl_Item_Disc2_Perc As Double
    Dim Prop_Dtl_Item_Disc2_Amt As Double
    Dim Prop_Dtl_Vat_Perc As Double
    Dim Prop_Dtl_Vat_Amt As Double
    Dim Prop_Dtl_Cash_Disc1_Amt As Double
    Dim Prop_Dtl_Cash_Disc2_Amt As Double
    Dim Prop_Dtl_Net_Amt As Double
    ''' <summary>
    ''' These are separate from the header's codes, so changing PurcOrd_Head_Comp_Code or
    ''' PurcOrd_Head_Loca_Code leaves what a detail row writes unchanged (1 unless set).
    ''' </summary>
    Dim Prop_Dtl_Comp_Code As Integer = 1
    Dim Prop_Dtl_Loca_Code As Integer = 1
    ''' <summary>
    ''' Starts as an empty string, which the note insert sends as the literal '' when no remark is
    ''' given.
    ''' </summary>
    Dim Prop_Dtl_Remarks As String = ""
    ''' <summary>
    ''' When True, each detail insert also writes a remark row. The flag is not reset after use, so
    ''' it stays on for later lines until it is set to False.
    ''' </summary>
    Dim Prop_Dtl_Note As Boolean = False
#End Region

#Region "Properties"

    ''' <summary>
    ''' Every property in this region reads and writes its field directly, with no validation.
    ''' Ranges and consistency between amounts are left to the caller.
    ''' </summary>
    Public Property PurcOrd_Head_No() As Long
        Get
            Return Prop_Head_No
        End Get
        Set(ByVal value As Long)
            Prop_Head_No = value
        End Set
    End Property

    Public Property PurcOrd_Head_RefNo() As Long
        Get
            Return Prop_Head_RefNo
        End Get
        Set(ByVal value As Long)
            Prop_Head_RefNo = value
        End Set
    End Property

    Public Property PurcOrd_Head_Date() As Date
        Get
            Return Prop_Head_Date
        End Get
        Set(ByVal value As Date)
            Prop_Head_Date = value
        End Set
    End Property

    Public Property PurcOrd_Head_Expiry_Date() As Date
        Get
            Return Prop_Head_Expiry_Date
        End Get
        Set(ByVal value As Date)
            Prop_Head_Expiry_Date = value
        End Set
    End Property

    Public Property PurcOrd_Head_Dist_Code() As Integer
        Get
            Return Prop_Head_Dist_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Dist_Code = value
        End Set
    End Property

    Public Property PurcOrd_Head_Net_Amt() As Double
        Get
            Return Prop_Head_Net_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Net_Amt = value
        End Set
    End Property

    Public Property PurcOrd_Head_Basic_Amt() As Double
        Get
            Return Prop_Head_Basic_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Basic_Amt = value
        End Set
    End Property

    Public Property PurcOrd_Head_Item_Disc_Amt() As Double
        Get
            Return Prop_Head_Item_Disc_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Item_Disc_Amt = value
        End Set
    End Property

    Public Property PurcOrd_Head_Item_Disc2_Amt() As Double
        Get
            Return Prop_Head_Item_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Item_Disc2_Amt = value
        End Set
    End Property

    Public Property PurcOrd_Head_Vat_Amt() As Double
        Get
            Return Prop_Head_Vat_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Vat_Amt = value
        End Set
    End Property

    Public Property PurcOrd_Head_Cash_Disc1_Perc() As Double
        Get
            Return Prop_Head_Cash_Disc1_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc1_Perc = value
        End Set
    End Property

    Public Property PurcOrd_Head_Cash_Disc1_Amt() As Double
        Get
            Return Prop_Head_Cash_Disc1_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc1_Amt = value
        End Set
    End Property

    Public Property PurcOrd_Head_Cash_Disc2_Perc() As Double
        Get
            Return Prop_Head_Cash_Disc2_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc2_Perc = value
        End Set
    End Property

    Public Property PurcOrd_Head_Cash_Disc2_Amt() As Double
        Get
            Return Prop_Head_Cash_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc2_Amt = value
        End Set
    End Property

    Public Property PurcOrd_Head_From_Reorder() As Integer
        Get
            Return Prop_Head_From_Reorder
        End Get
        Set(ByVal value As Integer)
            Prop_Head_From_Reorder = value
        End Set
    End Property

    Public Property PurcOrd_Head_Comp_Code() As Integer
        Get
            Return Prop_Head_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Comp_Code = value
        End Set
    End Property

    Public Property PurcOrd_Head_Loca_Code() As Integer
        Get
            Return Prop_Head_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Loca_Code = value
        End Set
    End Property

    Public Property PurcOrd_Head_User_ID() As String
        Get
            Return Prop_Head_User_ID
        End Get
        Set(ByVal value As String)
            Prop_Head_User_ID = value
        End Set
    End Property

    Public Property PurcOrd_Head_Ctr_Code() As String
        Get
            Return Prop_Head_Ctr_Code
        End Get
        Set(ByVal value As String)
            Prop_Head_Ctr_Code = value
        End Set
    End Property

    Public Property PurcOrd_Dtl_No() As Integer
        Get
            Return Prop_Dtl_No
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_No = value
        End Set
    End Property

    Public Property PurcOrd_Dtl_Sno() As Integer
        Get
            Return Prop_Dtl_Sno
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Sno = value
        End Set
    End Property

    Public Property PurcOrd_Dtl_Item_Code() As Integer
        Get
            Return Prop_Dtl_Item_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Item_Code = value
        End Set
    End Property

    Public Property PurcOrd_Dtl_Qty() As Double
        Get
            Return Prop_Dtl_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Qty = value
        End Set
    End Property

    Public Property PurcOrd_Dtl_Cost() As Double
        Get
            Return Prop_Dtl_Cost
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cost = value
        End Set
    End Property

    Public Property PurcOrd_Dtl_Mrp() As Double
        Get
            Return Prop_Dtl_Mrp
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Mrp = value
        End Set
    End Property

    Public Property PurcOrd_Dtl_Taxable_Cost() As Double
        Get
            Return Prop_Dtl_Taxable_Cost
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Taxable_Cost = value
        End Set
    End Property

    Public Property PurcOrd_Dtl_Formula_Id() As Integer
        Get
            Return Prop_Dtl_Formula_Id
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Formula_Id = value
        End Set
    End Property

    Public Property PurcOrd_Dtl_Item_Disc_Perc() As Double
        Get
            Return Prop_Dtl_Item_Disc_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc_Perc = value
        End Set
    End Property

    Public Property PurcOrd_Dtl_Item_Disc_Amt() As Double
        Get
            Return Prop_Dtl_Item_Disc_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc_Amt = value
        End Set
    End Property

    Public Property PurcOrd_Dtl_Item_Disc2_Perc() As Double
        Get
            Return Prop_Dtl_Item_Disc2_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc2_Perc = value
        End Set
    End Property

    Public Property PurcOrd_Dtl_Item_Disc2_Amt() As Double
        Get
            Return Prop_Dtl_Item_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc2_Amt = value
        End Set
    End Property

    Public Property PurcOrd_Dtl_Vat_Perc() As Double
        Get
            Return Prop_Dtl_Vat_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Vat_Perc = value
        End Set
    End Property

    Public Property PurcOrd_Dtl_Vat_Amt() As Double
        Get
            Return Prop_Dtl_Vat_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Vat_Amt = value
        End Set
    End Property

    Public Property PurcOrd_Dtl_BasicAmt() As Double
        Get
            Return Prop_Dtl_BasicAmt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_BasicAmt = value
        End Set
    End Property

    Public Property PurcOrd_Dtl_Cash_Disc1_Amt() As Double
        Get
            Return Prop_Dtl_Cash_Disc1_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cash_Disc1_Amt = value
        End Set
    End Property

    Public Property PurcOrd_Dtl_Cash_Disc2_Amt() As Double
        Get
            Return Prop_Dtl_Cash_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cash_Disc2_Amt = value
        End Set
    End Property

    Public Property PurcOrd_Dtl_Net_Amt() As Double
        Get
            Return Prop_Dtl_Net_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Net_Amt = value
        End Set
    End Property

    Public Property PurcOrd_Dtl_Comp_Code() As Integer
        Get
            Return Prop_Dtl_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Comp_Code = value
        End Set
    End Property

    Public Property PurcOrd_Dtl_Loca_Code() As Integer
        Get
            Return Prop_Dtl_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Loca_Code = value
        End Set
    End Property

    Public Property PurcOrd_Dtl_Remarks() As String
        Get
            Return Prop_Dtl_Remarks
        End Get
        Set(ByVal value As String)
            Prop_Dtl_Remarks = value
        End Set
    End Property

    ''' <summary>
    ''' Exposes Prop_Dtl_Note under a name that differs from the field. Insert_Purchase_Order_Detail
    ''' reads the flag through this property.
    ''' </summary>
    Public Property Insert_Purord_Dtl_Note() As Boolean
        Get
            Return Prop_Dtl_Note
        End Get
        Set(ByVal value As Boolean)
            Prop_Dtl_Note = value
        End Set
    End Property

    ''' <summary>
    ''' Backs Prop_Head_Insert_Outlet, the switch for the outlet row in
    ''' Insert_Purchase_Order_Header.
    ''' </summary>
    Public Property Insert_Purord_Outlet_Dtl() As Boolean
        Get
            Return Prop_Head_Insert_Outlet
        End Get
        Set(ByVal value As Boolean)
            Prop_Head_Insert_Outlet = value
        End Set
    End Property

    Public Property PurcOrd_Head_Outlet_Code() As Integer
        Get
            Return Prop_Head_Outlet_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Outlet_Code = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Builds the header INSERT from the header fields and runs it through Con_Tran, then runs the
    ''' outlet row when that is enabled. Returns an empty string when every statement executes,
    ''' otherwise the exception message, so no exception escapes.
    ''' </summary>
    Public Function Insert_Purchase_Order_Header(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim AppString As String = String.Empty
        Try
            ' The VALUES list below is positional. Its 21 entries must stay in the same order as
            ' the column list from GetSql_PurcHead, so adding a column means adding its value at
            ' the matching place.
            Sql_FullQuery = Me.GetSql_PurcHead
            Sql_FullQuery = Sql_FullQuery & " values "
            ' Numeric values go in unquoted after passing through Val. For example, order 1005
            ' with reference 77 starts the list as "( 1005, 77".
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Head_No) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_RefNo) & ""
            ' Dates become single-quoted literals holding the text from Sql_Date_Text. The expiry
            ' date follows in the same form.
            Sql_FullQuery = Sql_FullQuery & ", '" & Sql_Date_Text(Prop_Head_Date) & "'"
            Sql_FullQuery = Sql_FullQuery & ", '" & Sql_Date_Text(Prop_Head_Expiry_Date) & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Dist_Code) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Net_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Basic_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Item_Disc_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Item_Disc2_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Vat_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cash_Disc1_Perc) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cash_Disc1_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cash_Disc2_Perc) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cash_Disc2_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_From_Reorder) & ""
            ' PurOrd_Status, the sixteenth column, is always written as 0 for a new header.
            Sql_FullQuery = Sql_FullQuery & ", " & 0 & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Comp_Code) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Loca_Code) & ""
            ' Text values are quoted with each apostrophe doubled so it stays inside the literal.
            ' For example, a value ab'cd is sent as 'ab''cd'.
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Head_User_ID, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Head_Ctr_Code, "'", "''") & "'"
            ' Ts takes getdate(), the database server's current date and time, not a value from
            ' this machine.
            Sql_FullQuery = Sql_FullQuery & ", getdate()"
            Sql_FullQuery = Sql_FullQuery & ")"

            ' The header row executes before the outlet statement is built. If the outlet insert
            ' then fails, the method returns a message while the header row has already gone
            ' through Con_Tran, and nothing in this method undoes it.
            Con_Tran.Execute(Sql_FullQuery)

            If Prop_Head_Insert_Outlet Then
                ' For example, order 1005 with outlet 3 produces "Insert into
                ' Tran_Purc_Ord_Outlet_Dtl ( Purc_Ord_No, Purc_Outlet_Code, Ts) values ( 1005, 3,
                ' getdate())".
                Sql_FullQuery = Me.GetSql_Outlet_PoDtl
                Sql_FullQuery = Sql_FullQuery & " values "
                Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Head_No) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Outlet_Code) & ""
                Sql_FullQuery = Sql_FullQuery & ", getdate())"
                Con_Tran.Execute(Sql_FullQuery)
            End If

            ' Reached only when every Execute returned without throwing, so the caller can treat
            ' an empty result as success.
            Insert_Purchase_Order_Header = AppString
        Catch ex As Exception
            ' Any failure, whether while building the text or while executing it, comes back as
            ' its message text instead of an exception.
            Insert_Purchase_Order_Header = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Returns the column list for Tran_PurcOrd_Head, ending just before VALUES. The order here
    ''' sets the order that Insert_Purchase_Order_Header must follow for its values.
    ''' </summary>
    Private Function GetSql_PurcHead() As String
        Sql_InsertQuery = "Insert into Tran_PurcOrd_Head "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " PurOrd_No, PurOrd_Ref_No, PurOrd_Date, PurOrd_Expiry_Date"
        Sql_InsertQuery = Sql_InsertQuery & ", PurOrd_Dist_Code"
        Sql_InsertQuery = Sql_InsertQuery & ", PurOrd_Net_Amt, PurOrd_Basic_Amt, PurOrd_Item_Disc_Amt, PurOrd_Item_Disc2_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", PurOrd_Vat_Amt, PurOrd_Cash_Disc1_Perc"
        Sql_InsertQuery = Sql_InsertQuery & ", PurOrd_Cash_Disc1_Amt, PurOrd_Cash_Disc2_Perc"
        Sql_InsertQuery = Sql_InsertQuery & ", PurOrd_Cash_Disc2_Amt, PurOrd_From_Reorder"
        Sql_InsertQuery = Sql_InsertQuery & ", PurOrd_Status"
        Sql_InsertQuery = Sql_InsertQuery & ", PurOrd_Comp, PurOrd_Loca"
        Sql_InsertQuery = Sql_InsertQuery & ", User_Id, Ctr_Code"
        Sql_InsertQuery = Sql_InsertQuery & ", Ts)"
        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Follows the header insert's pattern for one detail line. It writes the detail row and, when
    ''' the note flag is on, a remark row keyed by the same number, serial number and item code.
    ''' Returns empty text on success or the exception message.
    ''' </summary>
    Public Function Insert_Purchase_Order_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim AppString As String = String.Empty
        Try
            ' Twenty-one positional values follow, matching GetSql_PurcDtl column by column, with
            ' the closing getdate() filling Ts.
            Sql_FullQuery = Me.GetSql_PurcDtl
            Sql_FullQuery = Sql_FullQuery & " values "
            ' Prop_Dtl_No fills PurOrd_No, the same column name the header row uses, and
            ' Prop_Dtl_Sno fills PurOrd_Sno. The note row below reuses both values.
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Dtl_No) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Sno) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Code) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Qty) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Cost) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Mrp) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Taxable_Cost) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Formula_Id) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_BasicAmt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Disc_Perc) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Disc_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Disc2_Perc) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Disc2_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Vat_Perc) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Vat_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Cash_Disc1_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Cash_Disc2_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Net_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Comp_Code) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Loca_Code) & ""
            Sql_FullQuery = Sql_FullQuery & ", getdate()"
            Sql_FullQuery = Sql_FullQuery & ")"

            ' The detail row runs first. If the note insert then fails, the detail row has already
            ' executed and the method reports only the failure message.
            Con_Tran.Execute(Sql_FullQuery)

            If Insert_Purord_Dtl_Note Then
                Sql_FullQuery = Me.GetSql_PurcOrdDtl_Note
                Sql_FullQuery = Sql_FullQuery & " values "
                Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Dtl_No) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Sno) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Code) & ""
                ' Remarks are trimmed before apostrophes are doubled. For example, a remark of "
                ' don't stack " is sent as 'don''t stack'.
                Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Trim(Prop_Dtl_Remarks), "'", "''") & "'"
                Sql_FullQuery = Sql_FullQuery & ", getdate())"
                Con_Tran.Execute(Sql_FullQuery)
            End If

            Insert_Purchase_Order_Detail = AppString
        Catch ex As Exception
            Insert_Purchase_Order_Detail = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Column list for Tran_PurcOrd_Dtl. Unlike the header, it has no status, user or counter
    ''' columns, only codes, amounts and Ts.
    ''' </summary>
    Private Function GetSql_PurcDtl() As String
        Sql_InsertQuery = "Insert into Tran_PurcOrd_Dtl "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " PurOrd_No, PurOrd_Sno, PurOrd_Item_Code"
        Sql_InsertQuery = Sql_InsertQuery & ", PurOrd_Qty, PurOrd_Cost, PurOrd_MRP"
        Sql_InsertQuery = Sql_InsertQuery & ", PurOrd_Taxable_Cost, PurOrd_Formula_Id"
        Sql_InsertQuery = Sql_InsertQuery & ", PurOrd_Basic_Amt, PurOrd_Item_Disc_Perc, PurOrd_Item_Disc_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", PurOrd_Item_Disc2_Perc, PurOrd_Item_Disc2_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", PurOrd_Vat_Perc, PurOrd_Vat_Amt, PurOrd_Cash_Disc1_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", PurOrd_Cash_Disc2_Amt, PurOrd_Net_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", PurOrd_Comp, PurOrd_Loca"
        Sql_InsertQuery = Sql_InsertQuery & ", Ts)"
        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Column list for Tran_PurcOrd_Dtl_Note. Its first three columns repeat the detail row's
    ''' PurOrd_No, PurOrd_Sno and PurOrd_Item_Code values.
    ''' </summary>
    Private Function GetSql_PurcOrdDtl_Note() As String
        Sql_InsertQuery = "Insert into Tran_PurcOrd_Dtl_Note "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " PurOrd_No, PurOrd_Sno, PurOrd_Item_Code"
        Sql_InsertQuery = Sql_InsertQuery & ", PurOrd_Remarks"
        Sql_InsertQuery = Sql_InsertQuery & ", Ts)"
        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Column list for the outlet row, which Insert_Purchase_Order_Header fills with Prop_Head_No,
    ''' Prop_Head_Outlet_Code and getdate().
    ''' </summary>
    Private Function GetSql_Outlet_PoDtl() As String
        Sql_InsertQuery = "Insert into Tran_Purc_Ord_Outlet_Dtl "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " Purc_Ord_No, Purc_Outlet_Code"
        Sql_InsertQuery = Sql_InsertQuery & ", Ts)"
        Return Sql_InsertQuery
    End Function

End Class
