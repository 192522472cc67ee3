' Records a purchase receipt note and keeps a per-distributor master table in step with it. The
' caller fills the header properties and calls Insert_ReceiptNote_Header, which inserts the
' Tran_PurcRn_Head row and then inserts or updates the distributor's Mast_Dist_Item_Head row. For
' each line, the caller then fills the detail properties and calls Insert_ReceiptNote_Detail,
' which inserts the Tran_PurcRn_Dtl row and inserts or updates the matching Mast_Dist_Item_Dtl
' row. The detail step still reads Prop_Head_Dist_Code and Prop_Head_No, so the header properties
' must stay set while the lines are saved. All SQL is built as literal text in shared string
' fields and run through the connection object passed in, and failures from nested calls travel
' back up as message text.
Imports System.Data.SqlClient
''' <summary>
''' Holds one receipt-note header and one detail line as properties and writes them as SQL text
''' through a passed-in ZendeNo.ClsConnection. Public methods report failure as returned message
''' text, and an empty string means success.
''' </summary>
Public Class Cls_Tran_ReceiptNote

    ''' <summary>
    ''' These are scratch buffers shared by every method. Sql_InsertQuery holds the column-list
    ''' prefix from the GetSql_ helpers and also the whole UPDATE text in the two Update methods,
    ''' while Sql_FullQuery holds INSERT and SELECT text. Nested calls overwrite both, so neither
    ''' keeps its value across a call to another method of this class.
    ''' </summary>
    Dim Sql_InsertQuery As String
    Dim Sql_ValueQuery As String
    Dim Sql_FullQuery As String

#Region "RN Properties Declaration"
    ''' <summary>
    ''' The head fields feed Tran_PurcRn_Head. Prop_Head_No and Prop_Head_Dist_Code are also read by
    ''' every master-table method, including the ones reached from the detail insert.
    ''' </summary>
    Dim Prop_Head_No As Long
    Dim Prop_Head_RefNo As Long
    Dim Prop_Head_AckNo As Long = 0
    Dim Prop_Head_BookType As Integer
    Dim Prop_Head_Date As Date
    Dim Prop_Head_Dist_Code As Integer
    Dim Prop_Head_Doc_Dt As Date
    Dim Prop_Head_Doc_no As String
    Dim Prop_Head_Doc_Amt As Double
    Dim Prop_Head_Net_Amt As Double
    Dim Prop_Head_Basic_Amt As Double
    Dim Prop_Head_Item_Disc_Amt As Double
    Dim Prop_Head_Item_Disc2_Amt As Double
    Dim Prop_Head_Vat_Amt As Double
    Dim Prop_Head_Cash_Disc1_Perc As Double
    Dim Prop_Head_Cash_Disc1_Amt As Double
    Dim Prop_Head_Cash_Disc2_Perc As Double
    Dim Prop_Head_Cash_Disc2_Amt As Double
    Dim Prop_Head_Freight_Amt As Double
    Dim Prop_Head_Manual_Disc1_Amt As Double
    Dim Prop_Head_Manual_Disc2_Amt As Double
    Dim Prop_Head_Manual_Disc3_Amt As Double
    Dim Prop_Head_Manual_Add1_Amt As Double
    Dim Prop_Head_Manual_Add2_Amt As Double
    Dim Prop_Head_Manual_Add3_Amt As Double
    Dim Prop_Head_Round_Off_Amt As Double
    Dim Prop_Head_Purchase_Type As Integer
    ''' <summary>
    ''' Company and location default to 1, so a caller that never sets them still writes 1 into
    ''' PurRn_Comp and PurRn_Loca; the detail pair below has the same defaults.
    ''' </summary>
    Dim Prop_Head_Comp_Code As Integer = 1
    Dim Prop_Head_Loca_Code As Integer = 1
    Dim Prop_Head_User_ID As String
    Dim Prop_Head_Ctr_Code As String
    '--------------------------------
    Dim Prop_Dtl_Tran_Id As Integer
    ''' <summary>
    ''' The detail fields describe one line at a time and are overwritten by the caller before each
    ''' Insert_ReceiptNote_Detail call. Prop_Dtl_No is written to the line's PurRn_No, while the
    ''' master tables take their note number from Prop_Head_No instead.
    ''' </summary>
    Dim Prop_Dtl_No As Integer
    Dim Prop_Dtl_Sno As Integer
    Dim Prop_Dtl_Item_Code As Integer
    Dim Prop_Dtl_Billed_Qty As Double
    Dim Prop_Dtl_Recd_Qty As Double
    Dim Prop_Dtl_Free_Qty As Double
    Dim Prop_Dtl_Cost As Double
    ''' <summary>
    ''' Selling, Mrp and ROI, like Department below, are not columns of the detail row. They are
    ''' written only to Mast_Dist_Item_Dtl.
    ''' </summary>
    Dim Prop_Dtl_Selling As Double
    Dim Prop_Dtl_Mrp As Double
    Dim Prop_Dtl_ROI As Double
    Dim Prop_Dtl_Taxable_Cost As Double
    Dim Prop_Dtl_Prev_Tran_Id As Integer
    Dim Prop_Dtl_Formula_Id As Integer

    Dim Prop_Dtl_BasicAmt As Double

    Dim Prop_Dtl_Item_Disc_Perc As Double
    Dim Prop_Dtl_Item_Disc_Amt As Double
    Dim Prop_Dtl_Item_Disc2_Perc As Double
    Dim Prop_Dtl_Item_Disc2_Amt As Double

    Dim Prop_Dtl_Vat_Perc As Double
    Dim Prop_Dtl_Vat_Amt As Double
    Dim Prop_Dtl_Cash_Disc1_Amt As Double
    Dim Prop_Dtl_Cash_Disc2_Amt As Double
    Dim Prop_Dtl_Freight_Amt As Double
    Dim Prop_Dtl_Net_Amt As Double

    ''' <summary>
    ''' Conversion code and quantity are stored as Double but exposed through Integer properties.
    ''' Because the setters accept only Integer, the CInt in each getter returns exactly the value
    ''' that was set.
    ''' </summary>
    Dim Prop_Dtl_Conv_Code As Double = 0
    Dim Prop_Dtl_Conv_Qty As Double = 0
    Dim Prop_Dtl_Comp_Code As Integer = 1
    Dim Prop_Dtl_Loca_Code As Integer = 1
    Dim Prop_Dtl_Department As String = ""

    ''' <summary>
    ''' The note number is written as PurRn_No and as DistItem_Last_Tran_No in both master tables.
    ''' In the head master it is also the value the update guard compares against.
    ''' </summary>
    Public Property Rn_Head_No() As Long
        Get
            Return Prop_Head_No
        End Get
        Set(ByVal value As Long)
            Prop_Head_No = value
        End Set
    End Property
    Public Property Rn_Head_RefNo() As Long
        Get
            Return Prop_Head_RefNo
        End Get
        Set(ByVal value As Long)
            Prop_Head_RefNo = value
        End Set
    End Property
    Public Property Rn_Head_AckNo() As Long
        Get
            Return Prop_Head_AckNo
        End Get
        Set(ByVal value As Long)
            Prop_Head_AckNo = value
        End Set
    End Property
    Public Property Rn_Head_BookType() As Integer
        Get
            Return Prop_Head_BookType
        End Get
        Set(ByVal value As Integer)
            Prop_Head_BookType = value
        End Set
    End Property
    Public Property Rn_Head_Date() As Date
        Get
            Return Prop_Head_Date
        End Get
        Set(ByVal value As Date)
            Prop_Head_Date = value
        End Set
    End Property
    ''' <summary>
    ''' The distributor code is the key for both master tables. It is read again while detail lines
    ''' are saved, so change it only between receipt notes.
    ''' </summary>
    Public Property Rn_Head_Dist_Code() As Integer
        Get
            Return Prop_Head_Dist_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Dist_Code = value
        End Set
    End Property
    Public Property Rn_Head_Doc_Dt() As Date
        Get
            Return Prop_Head_Doc_Dt
        End Get
        Set(ByVal value As Date)
            Prop_Head_Doc_Dt = value
        End Set
    End Property
    ''' <summary>
    ''' The document number is text; single quotes in it are doubled when the INSERT is built.
    ''' </summary>
    Public Property Rn_Head_Doc_no() As String
        Get
            Return Prop_Head_Doc_no
        End Get
        Set(ByVal value As String)
            Prop_Head_Doc_no = value
        End Set
    End Property
    Public Property Rn_Head_Doc_Amt() As Double
        Get
            Return Prop_Head_Doc_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Doc_Amt = value
        End Set
    End Property
    Public Property Rn_Head_Net_Amt() As Double
        Get
            Return Prop_Head_Net_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Net_Amt = value
        End Set
    End Property
    Public Property Rn_Head_Basic_Amt() As Double
        Get
            Return Prop_Head_Basic_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Basic_Amt = value
        End Set
    End Property
    Public Property Rn_Head_Item_Disc_Amt() As Double
        Get
            Return Prop_Head_Item_Disc_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Item_Disc_Amt = value
        End Set
    End Property
    Public Property Rn_Head_Item_Disc2_Amt() As Double
        Get
            Return Prop_Head_Item_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Item_Disc2_Amt = value
        End Set
    End Property
    Public Property Rn_Head_Vat_Amt() As Double
        Get
            Return Prop_Head_Vat_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Vat_Amt = value
        End Set
    End Property
    ''' <summary>
    ''' The two cash-discount percentages are copied to the distributor master on every header save
    ''' that passes the note-number guard.
    ''' </summary>
    Public Property Rn_Head_Cash_Disc1_Perc() As Double
        Get
            Return Prop_Head_Cash_Disc1_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc1_Perc = value
        End Set
    End Property
    Public Property Rn_Head_Cash_Disc1_Amt() As Double
        Get
            Return Prop_Head_Cash_Disc1_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc1_Amt = value
        End Set
    End Property
    Public Property Rn_Head_Cash_Disc2_Perc() As Double
        Get
            Return Prop_Head_Cash_Disc2_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc2_Perc = value
        End Set
    End Property
    Public Property Rn_Head_Cash_Disc2_Amt() As Double
        Get
            Return Prop_Head_Cash_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc2_Amt = value
        End Set
    End Property
    Public Property Rn_Head_Freight_Amt() As Double
        Get
            Return Prop_Head_Freight_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Freight_Amt = value
        End Set
    End Property
    Public Property Rn_Head_Manual_Disc1_Amt() As Double
        Get
            Return Prop_Head_Manual_Disc1_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Manual_Disc1_Amt = value
        End Set
    End Property
    Public Property Rn_Head_Manual_Disc2_Amt() As Double
        Get
            Return Prop_Head_Manual_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Manual_Disc2_Amt = value
        End Set
    End Property
    Public Property Rn_Head_Manual_Disc3_Amt() As Double
        Get
            Return Prop_Head_Manual_Disc3_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Manual_Disc3_Amt = value
        End Set
    End Property
    Public Property Rn_Head_Manual_Add1_Amt() As Double
        Get
            Return Prop_Head_Manual_Add1_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Manual_Add1_Amt = value
        End Set
    End Property
    Public Property Rn_Head_Manual_Add2_Amt() As Double
        Get
            Return Prop_Head_Manual_Add2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Manual_Add2_Amt = value
        End Set
    End Property
    Public Property Rn_Head_Manual_Add3_Amt() As Double
        Get
            Return Prop_Head_Manual_Add3_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Manual_Add3_Amt = value
        End Set
    End Property
    Public Property Rn_Head_Round_Off_Amt() As Double
        Get
            Return Prop_Head_Round_Off_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Round_Off_Amt = value
        End Set
    End Property
    Public Property Rn_Head_Purchase_Type() As Integer
        Get
            Return Prop_Head_Purchase_Type
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Purchase_Type = value
        End Set
    End Property
    Public Property Rn_Head_Comp_Code() As Integer
        Get
            Return Prop_Head_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Comp_Code = value
        End Set
    End Property
    Public Property Rn_Head_Loca_Code() As Integer
        Get
            Return Prop_Head_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Loca_Code = value
        End Set
    End Property
    Public Property Rn_Head_User_ID() As String
        Get
            Return Prop_Head_User_ID
        End Get
        Set(ByVal value As String)
            Prop_Head_User_ID = value
        End Set
    End Property
    Public Property Rn_Head_Ctr_Code() As String
        Get
            Return Prop_Head_Ctr_Code
        End Get
        Set(ByVal value As String)
            Prop_Head_Ctr_Code = value
        End Set
    End Property
    ''' <summary>
    ''' The line id is stored as PurRn_BatchDtl_Code and DistItem_BatchDtl_Code.
    ''' Update_Dist_Item_Dtl compares it with the stored id, so a line with a lower id leaves the
    ''' master row as it is.
    ''' </summary>
    Public Property Rn_Dtl_Tran_Id() As Integer
        Get
            Return Prop_Dtl_Tran_Id
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Tran_Id = value
        End Set
    End Property
    Public Property Rn_Dtl_No() As Integer
        Get
            Return Prop_Dtl_No
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_No = value
        End Set
    End Property
    Public Property Rn_Dtl_Sno() As Integer
        Get
            Return Prop_Dtl_Sno
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Sno = value
        End Set
    End Property
    ''' <summary>
    ''' Together with Prop_Head_Dist_Code, the item code selects the Mast_Dist_Item_Dtl row to
    ''' insert or update.
    ''' </summary>
    Public Property Rn_Dtl_Item_Code() As Integer
        Get
            Return Prop_Dtl_Item_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Item_Code = value
        End Set
    End Property
    Public Property Rn_Dtl_Billed_Qty() As Double
        Get
            Return Prop_Dtl_Billed_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Billed_Qty = value
        End Set
    End Property
    Public Property Rn_Dtl_Recd_Qty() As Double
        Get
            Return Prop_Dtl_Recd_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Recd_Qty = value
        End Set
    End Property
    ''' <summary>
    ''' Only a free quantity above zero is written to the master as a free scheme, together with the
    ''' received quantity.
    ''' </summary>
    Public Property Rn_Dtl_Free_Qty() As Double
        Get
            Return Prop_Dtl_Free_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Free_Qty = value
        End Set
    End Property
    Public Property Rn_Dtl_Cost() As Double
        Get
            Return Prop_Dtl_Cost
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cost = value
        End Set
    End Property
    Public Property Rn_Dtl_Selling() As Double
        Get
            Return Prop_Dtl_Selling
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Selling = value
        End Set
    End Property
    Public Property Rn_Dtl_Mrp() As Double
        Get
            Return Prop_Dtl_Mrp
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Mrp = value
        End Set
    End Property

    ''' <summary>
    ''' The department reaches the master only when a distributor-item row is first inserted; later
    ''' updates leave it unchanged.
    ''' </summary>
    Public Property Rn_Dtl_Department() As String
        Get
            Return Prop_Dtl_Department
        End Get
        Set(ByVal value As String)
            Prop_Dtl_Department = value
        End Set
    End Property
    Public Property Rn_Dtl_ROI() As Double
        Get
            Return Prop_Dtl_ROI
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_ROI = value
        End Set
    End Property
    Public Property Rn_Dtl_Taxable_Cost() As Double
        Get
            Return Prop_Dtl_Taxable_Cost
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Taxable_Cost = value
        End Set
    End Property
    Public Property Rn_Dtl_Prev_Tran_Id() As Integer
        Get
            Return Prop_Dtl_Prev_Tran_Id
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Prev_Tran_Id = value
        End Set
    End Property
    Public Property Rn_Dtl_Formula_Id() As Integer
        Get
            Return Prop_Dtl_Formula_Id
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Formula_Id = value
        End Set
    End Property
    Public Property Rn_Dtl_Item_Disc_Perc() As Double
        Get
            Return Prop_Dtl_Item_Disc_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc_Perc = value
        End Set
    End Property
    Public Property Rn_Dtl_Item_Disc_Amt() As Double
        Get
            Return Prop_Dtl_Item_Disc_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc_Amt = value
        End Set
    End Property
    Public Property Rn_Dtl_Item_Disc2_Perc() As Double
        Get
            Return Prop_Dtl_Item_Disc2_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc2_Perc = value
        End Set
    End Property
    Public Property Rn_Dtl_Item_Disc2_Amt() As Double
        Get
            Return Prop_Dtl_Item_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc2_Amt = value
        End Set
    End Property
    Public Property Rn_Dtl_Vat_Perc() As Double
        Get
            Return Prop_Dtl_Vat_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Vat_Perc = value
        End Set
    End Property
    Public Property Rn_Dtl_Vat_Amt() As Double
        Get
            Return Prop_Dtl_Vat_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Vat_Amt = value
        End Set
    End Property

    Public Property Rn_Dtl_BasicAmt() As Double
        Get
            Return Prop_Dtl_BasicAmt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_BasicAmt = value
        End Set
    End Property

    Public Property Rn_Dtl_Cash_Disc1_Amt() As Double
        Get
            Return Prop_Dtl_Cash_Disc1_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cash_Disc1_Amt = value
        End Set
    End Property
    Public Property Rn_Dtl_Cash_Disc2_Amt() As Double
        Get
            Return Prop_Dtl_Cash_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cash_Disc2_Amt = value
        End Set
    End Property
    Public Property Rn_Dtl_Freight_Amt() As Double
        Get
            Return Prop_Dtl_Freight_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Freight_Amt = value
        End Set
    End Property
    Public Property Rn_Dtl_Net_Amt() As Double
        Get
            Return Prop_Dtl_Net_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Net_Amt = value
        End Set
    End Property
    Public Property Rn_Dtl_Conv_Code() As Integer
        Get
            Return CInt(Prop_Dtl_Conv_Code)
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Conv_Code = value
        End Set
    End Property
    Public Property Rn_Dtl_Conv_Qty() As Integer
        Get
            Return CInt(Prop_Dtl_Conv_Qty)
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Conv_Qty = value
        End Set
    End Property
    Public Property Rn_Dtl_Comp_Code() As Integer
        Get
            Return Prop_Dtl_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Comp_Code = value
        End Set
    End Property
    Public Property Rn_Dtl_Loca_Code() As Integer
        Get
            Return Prop_Dtl_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Loca_Code = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Builds and runs the header INSERT, then brings the distributor master up to date. It returns
    ''' empty text on success, or the first error message from any step. The header row is executed
    ''' before the master work, and this method does not remove it if a later step fails, so any
    ''' undo is left to the caller and the connection it passed.
    ''' </summary>
    Function Insert_ReceiptNote_Header(ByVal Con_Tran As ZendeNo.ClsConnection) As String

        Dim Errormail As String = String.Empty

        Try

            ' The values are appended in exactly the order of the GetSql_RnHead column list, 33 in
            ' all. A new column must be added at the same position in both places.
            Sql_FullQuery = GetSql_RnHead()

            Sql_FullQuery = Sql_FullQuery & " values "

            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Head_No)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_RefNo)
            ' PurRn_Prefix receives a fixed literal here rather than a property value.
            Sql_FullQuery = Sql_FullQuery & ", '" & "" & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_BookType)
            ' Sql_Date_Text's result is wrapped in single quotes, so the date goes in as a SQL
            ' string literal.
            Sql_FullQuery = Sql_FullQuery & ", '" & Sql_Date_Text(Prop_Head_Date) & "'"

            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Dist_Code)
            Sql_FullQuery = Sql_FullQuery & ", '" & Sql_Date_Text(Prop_Head_Doc_Dt) & "'"
            ' Doubling each single quote keeps the document number inside its SQL literal; for
            ' example, AB'12 becomes AB''12.
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Head_Doc_no, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Doc_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Net_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Basic_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Item_Disc_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Item_Disc2_Amt)

            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Vat_Amt)
            ' The percentages are formatted with the invariant culture, so their decimal separator
            ' is always a period; 2.5 becomes "2.5" whatever the thread culture.
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cash_Disc1_Perc).ToString(Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cash_Disc1_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cash_Disc2_Perc).ToString(Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cash_Disc2_Amt)

            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Freight_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Round_Off_Amt)

            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Manual_Disc1_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Manual_Disc2_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Manual_Disc3_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Manual_Add1_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Manual_Add2_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Manual_Add3_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Purchase_Type)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Comp_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Loca_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & 1 'Status 1 When Insert
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Head_User_ID, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Head_Ctr_Code, "'", "''") & "'"
            ' getdate() fills Ts from the database server's clock, not the client's.
            Sql_FullQuery = Sql_FullQuery & ", getdate()"
            Sql_FullQuery = Sql_FullQuery & ")"

            ' The header is executed before the master steps, because those steps reuse
            ' Sql_FullQuery and would overwrite this text.
            Con_Tran.Execute(Sql_FullQuery)

            ' Find_Dist_Item_Head inserts the master row when the distributor has none and updates
            ' it otherwise. A non-empty result is rethrown so the Catch below returns it
            ' unchanged.
            Errormail = Find_Dist_Item_Head(Con_Tran)
            If Errormail <> String.Empty Then Throw New Exception(Errormail)

            ' The update then runs once more. After a fresh insert the stored last number equals
            ' Prop_Head_No, so its <= condition matches and the same values are written again with
            ' a new Ts.
            Errormail = Update_Dist_Item_Head(Con_Tran)
            If Errormail <> String.Empty Then Throw New Exception(Errormail)

            ' Execution reaches this point only when every step returned empty text, so the result
            ' is String.Empty.
            Insert_ReceiptNote_Header = Errormail

        Catch ex As Exception

            ' Database exceptions and the rethrown messages both end here. Callers tell success
            ' from failure only by whether the returned text is empty.
            Insert_ReceiptNote_Header = ex.Message

        End Try

    End Function

    ''' <summary>
    ''' Returns the INSERT prefix with its column list and also leaves it in Sql_InsertQuery. The
    ''' caller appends " values (...)" in the same column order.
    ''' </summary>
    Private Function GetSql_RnHead() As String

        Sql_InsertQuery = "Insert into Tran_PurcRn_Head "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " PurRn_No, PurRn_Ref_No, PurRn_Prefix, PurRn_Book_Type, PurRn_Date"
        Sql_InsertQuery += ", PurRn_Dist_Code, PurRn_Doc_Dt, PurRn_Doc_no, PurRn_Doc_Amt"
        Sql_InsertQuery += ", PurRn_Net_Amt, PurRn_Basic_Amt, PurRn_Item_Disc_Amt, PurRn_Item_Disc2_Amt"
        Sql_InsertQuery += ", PurRn_Vat_Amt, PurRn_Cash_Disc1_Perc"
        Sql_InsertQuery += ", PurRn_Cash_Disc1_Amt, PurRn_Cash_Disc2_Perc"
        Sql_InsertQuery += ", PurRn_Cash_Disc2_Amt, PurRn_Freight_Amt"
        Sql_InsertQuery += ", PurRn_Round_Off_Amt"
        Sql_InsertQuery += ", PurRn_Manual_Disc1_Amt, PurRn_Manual_Disc2_Amt, PurRn_Manual_Disc3_Amt"
        Sql_InsertQuery += ", PurRn_Manual_Add1_Amt, PurRn_Manual_Add2_Amt, PurRn_Manual_Add3_Amt"
        Sql_InsertQuery += ", PurRn_Pur_Type, PurRn_Comp, PurRn_Loca"
        Sql_InsertQuery += ", PurRn_Status"
        Sql_InsertQuery += ", User_Id, Ctr_Code"
        Sql_InsertQuery += ", Ts)"

        Return Sql_InsertQuery

    End Function

    ''' <summary>
    ''' Builds and runs the INSERT for one detail line from the Prop_Dtl_ fields, then inserts or
    ''' updates the master row for Prop_Head_Dist_Code and this line's item code. It follows the
    ''' header's error contract: empty text on success, otherwise the first message.
    ''' </summary>
    Function Insert_ReceiptNote_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String

        Dim Errormail As String = String.Empty

        Try

            ' The 29 values match GetSql_RnDtl's column order. Tran_Id fills PurRn_BatchDtl_Code
            ' and Prev_Tran_Id fills PurRn_Prev_BatchDtl_Code.
            Sql_FullQuery = GetSql_RnDtl()

            Sql_FullQuery = Sql_FullQuery & " values "

            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Dtl_Tran_Id)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_No)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Sno)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Billed_Qty)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Recd_Qty)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Free_Qty)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Cost)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Taxable_Cost)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Prev_Tran_Id)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Formula_Id)

            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_BasicAmt)

            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Disc_Perc)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Disc_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Disc2_Perc)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Disc2_Amt)

            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Vat_Perc)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Vat_Amt)
            ' Get_GST_Amt is called twice on the same VAT amount. By position, the False result
            ' fills PurRn_Sgst_Amt and the True result fills PurRn_Cgst_Amt.
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Get_GST_Amt(Prop_Dtl_Vat_Amt, False))
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Get_GST_Amt(Prop_Dtl_Vat_Amt, True))
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Cash_Disc1_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Cash_Disc2_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Freight_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Net_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Conv_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Conv_Qty)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Comp_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Loca_Code)
            Sql_FullQuery = Sql_FullQuery & ", getdate()"
            Sql_FullQuery = Sql_FullQuery & ")"

            Con_Tran.Execute(Sql_FullQuery)

            ' Once the line row exists, the master row for this distributor and item is inserted
            ' or updated. A failure message is rethrown and then returned by the Catch.
            Errormail = Find_Dist_Item_Dtl(Con_Tran)
            If Errormail <> String.Empty Then Throw New Exception(Errormail)

            Insert_ReceiptNote_Detail = Errormail

        Catch ex As Exception

            Insert_ReceiptNote_Detail = ex.Message

        End Try

    End Function

    ''' <summary>
    ''' Column list for the detail INSERT. PurRn_No here receives Prop_Dtl_No, not Prop_Head_No.
    ''' </summary>
    Private Function GetSql_RnDtl() As String

        Sql_InsertQuery = "Insert into Tran_PurcRn_Dtl "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " PurRn_BatchDtl_Code, PurRn_No, PurRn_Sno, PurRn_Item_Code"
        Sql_InsertQuery += ", PurRn_Billed_Qty, PurRn_Recd_Qty, PurRn_Free_Qty, PurRn_Cost"
        Sql_InsertQuery += ", PurRn_Taxable_Cost, PurRn_Prev_BatchDtl_Code, PurRn_Formula_Id"
        Sql_InsertQuery += ", PurRn_Basic_Amt, PurRn_Item_Disc_Perc, PurRn_Item_Disc_Amt"
        Sql_InsertQuery += ", PurRn_Item_Disc2_Perc, PurRn_Item_Disc2_Amt"

        Sql_InsertQuery += ", PurRn_Vat_Perc, PurRn_Vat_Amt, PurRn_Sgst_Amt, PurRn_Cgst_Amt, PurRn_Cash_Disc1_Amt"
        Sql_InsertQuery += ", PurRn_Cash_Disc2_Amt, PurRn_Freight_Amt, PurRn_Net_Amt"

        Sql_InsertQuery += ", PurRn_Conv_Code, PurRn_Conv_Qty"

        Sql_InsertQuery += ", PurRn_Comp, PurRn_Loca"
        Sql_InsertQuery += ", Ts)"

        Return Sql_InsertQuery

    End Function

    'Distributor Item Master Head Insert And Update

    Function Find_Dist_Item_Head(ByVal Con_Tran As ZendeNo.ClsConnection) As String

        ' Chooses between inserting and updating the distributor's Mast_Dist_Item_Head row by
        ' counting rows with Prop_Head_Dist_Code. It returns empty text on success, or the failing
        ' step's message.
        Dim Errormail As String = String.Empty
        Dim Cnt As Integer

        Try

            Sql_FullQuery = "Select count(DistItem_Dist_Code) from Mast_Dist_Item_Head"
            Sql_FullQuery = Sql_FullQuery & " where DistItem_Dist_Code = " & Val(Prop_Head_Dist_Code)

            ' GetValue's result is assigned to an Integer; the count is zero when the distributor
            ' has no master row yet.
            Cnt = Con_Tran.GetValue(Sql_FullQuery)

            Errormail = String.Empty

            ' Cnt & "" turns the count into text and Val reads it back. A count of 0 selects
            ' insert, and any other count, including more than 1, selects update.
            If Val(Cnt & "") = 0 Then
                Errormail = Insert_Dist_Item_Head(Con_Tran)
                If Errormail <> String.Empty Then Throw New Exception(Errormail)
            Else
                Errormail = Update_Dist_Item_Head(Con_Tran)
                If Errormail <> String.Empty Then Throw New Exception(Errormail)
            End If

            Find_Dist_Item_Head = Errormail

        Catch ex As Exception

            Find_Dist_Item_Head = ex.Message

        End Try

    End Function

    ''' <summary>
    ''' Inserts the distributor's first master row with the note number, the two cash-discount
    ''' percentages and two zero columns. It returns empty text, or the exception message.
    ''' </summary>
    Function Insert_Dist_Item_Head(ByVal Con_Tran As ZendeNo.ClsConnection) As String

        Try
            Sql_FullQuery = GetSql_DistItemHead()
            Sql_FullQuery = Sql_FullQuery & " values "

            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Head_Dist_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_No)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cash_Disc1_Perc).ToString(Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cash_Disc2_Perc).ToString(Globalization.CultureInfo.InvariantCulture)
            ' These two zeros fill DistItem_Tot_Perc and DistItem_TOT_OnMrp, which no method here
            ' sets from a property.
            Sql_FullQuery = Sql_FullQuery & ",0"
            Sql_FullQuery = Sql_FullQuery & ",0"
            Sql_FullQuery = Sql_FullQuery & ", getdate()"
            Sql_FullQuery = Sql_FullQuery & ")"

            Con_Tran.Execute(Sql_FullQuery)

            Insert_Dist_Item_Head = String.Empty

        Catch ex As Exception

            Insert_Dist_Item_Head = ex.Message

        End Try

    End Function

    ''' <summary>
    ''' The seven columns match, in order, the seven values built in Insert_Dist_Item_Head.
    ''' </summary>
    Private Function GetSql_DistItemHead() As String

        Sql_InsertQuery = "Insert into Mast_Dist_Item_Head "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " DistItem_Dist_Code, DistItem_Last_Tran_No"
        Sql_InsertQuery += ", DistItem_Cash_Disc_Perc1, DistItem_Cash_Disc_Perc2,DistItem_Tot_Perc,DistItem_TOT_OnMrp"
        Sql_InsertQuery += ", Ts)"

        Return Sql_InsertQuery

    End Function

    ''' <summary>
    ''' Writes this note's number and cash-discount percentages to the distributor master, but only
    ''' where the stored last note number is not greater than Prop_Head_No.
    ''' </summary>
    Function Update_Dist_Item_Head(ByVal Con_Tran As ZendeNo.ClsConnection) As String

        Try

            Sql_InsertQuery = "Update Mast_Dist_Item_Head set "
            Sql_InsertQuery = Sql_InsertQuery & " DistItem_Last_Tran_No = " & Prop_Head_No
            Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Cash_Disc_Perc1 = " & Prop_Head_Cash_Disc1_Perc.ToString(Globalization.CultureInfo.InvariantCulture)

            Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Cash_Disc_Perc2 = " & Prop_Head_Cash_Disc2_Perc.ToString(Globalization.CultureInfo.InvariantCulture)
            Sql_InsertQuery = Sql_InsertQuery & ", ts = getdate()"
            Sql_InsertQuery = Sql_InsertQuery & " where DistItem_Dist_Code = " & Prop_Head_Dist_Code
            ' For example, with 120 stored, saving note 125 matches (120 <= 125) and stores 125.
            ' Saving note 115 afterwards matches no row, so the master keeps the percentages from
            ' note 125. An equal number also matches, so saving the same note again rewrites the
            ' row.
            Sql_InsertQuery = Sql_InsertQuery & " and DistItem_Last_Tran_No <= " & Prop_Head_No

            Con_Tran.Execute(Sql_InsertQuery)

            Update_Dist_Item_Head = String.Empty

        Catch ex As Exception

            Update_Dist_Item_Head = ex.Message

        End Try

    End Function

    'Distributor Item Master Detail Insert And Update

    Function Find_Dist_Item_Dtl(ByVal Con_Tran As ZendeNo.ClsConnection) As String

        ' Counts Mast_Dist_Item_Dtl rows for the distributor and item pair, then inserts or
        ' updates. It returns empty text on success, or the failing step's message.
        Dim Errormail As String = String.Empty
        Dim Cnt As Integer

        Try

            Sql_FullQuery = "Select count(DistItem_Dist_Code) from Mast_Dist_Item_Dtl"
            Sql_FullQuery = Sql_FullQuery & " where DistItem_Dist_Code = " & Val(Prop_Head_Dist_Code)
            ' Both keys go through Val, so the lookup sees the same numeric codes that the insert
            ' and update below write.
            Sql_FullQuery = Sql_FullQuery & " and DistItem_Item_Code = " & Val(Prop_Dtl_Item_Code)

            Cnt = Con_Tran.GetValue(Sql_FullQuery)

            Errormail = String.Empty

            ' This is the same Val round trip as the header lookup: a zero count inserts and any
            ' other count updates.
            If Val(Cnt & "") = 0 Then
                Errormail = Insert_Dist_Item_Dtl(Con_Tran)
                If Errormail <> String.Empty Then Throw New Exception(Errormail)
            Else
                Errormail = Update_Dist_Item_Dtl(Con_Tran)
                If Errormail <> String.Empty Then Throw New Exception(Errormail)
            End If

            Find_Dist_Item_Dtl = Errormail

        Catch ex As Exception

            Find_Dist_Item_Dtl = ex.Message

        End Try

    End Function

    ''' <summary>
    ''' Inserts the first master row for this distributor and item, recording the note number, the
    ''' line's rates and prices, and Prop_Dtl_Tran_Id as DistItem_BatchDtl_Code.
    ''' </summary>
    Function Insert_Dist_Item_Dtl(ByVal Con_Tran As ZendeNo.ClsConnection) As String

        Try

            Sql_FullQuery = GetSql_DistItemDtl()
            Sql_FullQuery = Sql_FullQuery & " values "

            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Head_Dist_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Code)
            ' DistItem_Last_Tran_No takes the header note number, not the line's Prop_Dtl_No.
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_No)

            ' A positive free quantity is stored as a scheme together with the quantity it came
            ' with. For example, 2 free with 10 received writes 2 to DistItem_Free_Qty and 10 to
            ' DistItem_Free_For; zero or a negative value writes 0 to both.
            If Val(Prop_Dtl_Free_Qty) > 0 Then
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Free_Qty)
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Recd_Qty)
            Else
                Sql_FullQuery = Sql_FullQuery & ", " & 0
                Sql_FullQuery = Sql_FullQuery & ", " & 0
            End If

            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Disc_Perc)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Disc2_Perc)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Vat_Perc)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_ROI)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Tran_Id)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Cost)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Selling)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Mrp)
            ' Single quotes in the department are doubled. This insert is the only place the
            ' department is written to the master.
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Dtl_Department, "'", "''") & "'"
            ' This zero fills DistItem_Tot_Perc.
            Sql_FullQuery = Sql_FullQuery & ", 0 "

            Sql_FullQuery = Sql_FullQuery & ", getdate()"
            Sql_FullQuery = Sql_FullQuery & ")"

            Con_Tran.Execute(Sql_FullQuery)

            Insert_Dist_Item_Dtl = String.Empty

        Catch ex As Exception

            Insert_Dist_Item_Dtl = ex.Message

        End Try

    End Function

    ''' <summary>
    ''' The 16 columns match, in order, the 16 values built in Insert_Dist_Item_Dtl.
    ''' </summary>
    Private Function GetSql_DistItemDtl() As String

        Sql_InsertQuery = "Insert into Mast_Dist_Item_Dtl "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " DistItem_Dist_Code, DistItem_Item_Code, DistItem_Last_Tran_No"
        Sql_InsertQuery += ", DistItem_Free_Qty, DistItem_Free_For, DistItem_Item_Disc_Perc, DistItem_Item_Disc2_Perc"
        Sql_InsertQuery += ", DistItem_Vat_Perc, DistItem_ROI, DistItem_BatchDtl_Code"
        Sql_InsertQuery += ", DistItem_Cost, DistItem_Selling, DistItem_Mrp, DistItem_Dept,DistItem_Tot_Perc"
        Sql_InsertQuery += ", Ts)"

        Return Sql_InsertQuery

    End Function

    ''' <summary>
    ''' Refreshes the distributor-item master row with this line's rates, prices and note number. A
    ''' guard on the stored batch code decides whether the row is updated at all.
    ''' </summary>
    Function Update_Dist_Item_Dtl(ByVal Con_Tran As ZendeNo.ClsConnection) As String

        Try

            Sql_InsertQuery = "Update Mast_Dist_Item_Dtl set "
            ' The note number is written unconditionally within the update, using Prop_Head_No as
            ' in the insert.
            Sql_InsertQuery = Sql_InsertQuery & " DistItem_Last_Tran_No = " & Prop_Head_No

            ' Unlike the insert, a zero or negative free quantity leaves the stored scheme
            ' untouched; only a positive quantity replaces it.
            If Val(Prop_Dtl_Free_Qty) > 0 Then
                Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Free_Qty = " & Prop_Dtl_Free_Qty
                Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Free_For = " & Prop_Dtl_Recd_Qty
            End If

            Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Item_Disc_Perc = " & Prop_Dtl_Item_Disc_Perc
            Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Item_Disc2_Perc = " & Prop_Dtl_Item_Disc2_Perc
            Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Vat_Perc = " & Prop_Dtl_Vat_Perc
            Sql_InsertQuery = Sql_InsertQuery & ", DistItem_ROI = " & Prop_Dtl_ROI
            Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Cost = " & Prop_Dtl_Cost
            Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Selling = " & Prop_Dtl_Selling
            Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Mrp = " & Prop_Dtl_Mrp
            Sql_InsertQuery = Sql_InsertQuery & ", DistItem_BatchDtl_Code = " & Prop_Dtl_Tran_Id

            Sql_InsertQuery = Sql_InsertQuery & ", ts = getdate()"
            Sql_InsertQuery = Sql_InsertQuery & " where DistItem_Dist_Code = " & Prop_Head_Dist_Code
            Sql_InsertQuery = Sql_InsertQuery & " and DistItem_Item_Code = " & Prop_Dtl_Item_Code
            Sql_InsertQuery = Sql_InsertQuery & " and DistItem_BatchDtl_Code <= " & Prop_Dtl_Tran_Id

            Con_Tran.Execute(Sql_InsertQuery)

            Update_Dist_Item_Dtl = String.Empty

        Catch ex As Exception
            ' The exception message becomes the result; without an exception the method returns
            ' String.Empty.
            Update_Dist_Item_Dtl = ex.Message
        End Try

    End Function

End Class
