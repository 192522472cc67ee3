' Holds the values of one purchase entry (header totals, the current detail line and a
' unit-of-measure price row) and turns them into SQL text that runs through the connection object
' passed to each method. The caller fills the Purc_Head_* properties and calls
' Insert_Purchase_Header. For each line it then fills the Purc_Dtl_* properties on the same
' instance and calls Insert_Purchase_Detail, and Insert_Purchase_Detail_weight where needed,
' because the detail path still reads the header's distributor code and purchase number. Besides
' the purchase rows, the header path links an acknowledgement row and a Tran_Lr_Dtl row, and both
' paths keep the distributor's Mast_Dist_Item_Head and Mast_Dist_Item_Dtl rows current. Each
' public function returns an empty string on success or an exception message on failure, and none
' of them commits or rolls back, so undoing partial writes is left to whoever owns the connection.
Imports Bpartner.Cls_Main
Imports Bpartner.Cls_Main.ClsItem
Public Class Cls_Tran_Purchase
#Region "Declaration"
    ''' <summary>
    ''' Scratch buffers shared by every method. The GetSql_* helpers and the update methods write
    ''' Sql_InsertQuery, and the insert methods assemble Sql_FullQuery from it. Nested calls
    ''' overwrite both buffers, which works only because each outer method has already executed its
    ''' own statement before it calls the next helper.
    ''' </summary>
    Dim Sql_InsertQuery As String
    Dim Sql_ValueQuery As String
    Dim Sql_FullQuery As String
#End Region
#Region "Property Declaration : Purchase Head"
    ''' <summary>
    ''' Header fields. The Dtl fields further down describe only the current detail line and are
    ''' rewritten by the caller for each line, while the detail methods still read
    ''' Prop_Head_Dist_Code and Prop_Head_No from here.
    ''' </summary>
    Private Prop_Head_No As Long
    Private Prop_Head_RefNo As Long
    ''' <summary>
    ''' Zero means there is no acknowledgement to link; Insert_Purchase_Header calls
    ''' Update_Purchase_Acknowledgement only when this value is nonzero.
    ''' </summary>
    Private Prop_Head_AckNo As Long = 0
    Private Prop_Head_BookType As Int32
    Private Prop_Head_Date As Date
    Private Prop_Head_Dist_Code As Int32
    Private Prop_Head_Inv_Dt As Date
    Private Prop_Head_Inv_no As String
    Private Prop_Head_Inv_Amt As Double
    Private Prop_Head_Net_Amt As Double
    Private Prop_Head_Basic_Amt As Double
    Private Prop_Head_Item_Disc_Amt As Double
    Private Prop_Head_Item_Disc2_Amt As Double
    Private Prop_Head_Vat_Amt As Double
    Private Prop_Head_Cess_Perc As Double
    Private Prop_Head_Cess_Amt As Double
    Private Prop_Head_AddlCess_Perc As Double
    Private Prop_Head_AddlCess_Amt As Double
    Private Prop_Head_Cash_Disc1_Perc As Double
    Private Prop_Head_Cash_Disc1_Amt As Double
    Private Prop_Head_Cash_Disc2_Perc As Double
    Private Prop_Head_Cash_Disc2_Amt As Double
    Private Prop_Head_Freight_Amt As Double
    Private Prop_Head_Packing_Amt As Double
    Private Prop_Head_LevyTax_Amt As Double
    Private Prop_Head_Manual_Disc1_Amt As Double
    Private Prop_Head_Manual_Disc2_Amt As Double
    Private Prop_Head_Manual_Disc3_Amt As Double
    Private Prop_Head_Manual_Add1_Amt As Double
    Private Prop_Head_Manual_Add2_Amt As Double
    Private Prop_Head_Manual_Add3_Amt As Double
    Private Prop_Head_TOT_Perc As Double
    Private Prop_Head_TOT_onMRP As Int32
    Private Prop_Head_Round_Off_Amt As Double
    Private Prop_Head_Purchase_Type As Int32
    Private Prop_Head_Freight_Payable As Int64
    Private Prop_Head_Packing_Payable As Int64
    Private Prop_Head_Remarks As String
    ''' <summary>
    ''' Company and location start at 1 and are written into Purc_Comp and Purc_Loca unchanged
    ''' unless the caller sets them.
    ''' </summary>
    Private Prop_Head_Comp_Code As Int32 = 1
    Private Prop_Head_Loca_Code As Int32 = 1
    Private Prop_Head_User_ID As String
    Private Prop_Head_Ctr_Code As String
    ''' <summary>
    ''' As with the acknowledgement number, zero here skips Update_LrEntry, so the bundle count is
    ''' stored only when this value is nonzero.
    ''' </summary>
    Private Prop_Head_LrNo As Long = 0
    Private Prop_Head_Lr_Bundles_Count As Int32 = 0
    ''' <summary>
    ''' Concatenated into the header insert as its plain Int64 text, without passing through Val
    ''' like the other numeric values.
    ''' </summary>
    Private Prop_Head_AGent_code As Int64 = 0
    Private Prop_Head_Tcs_Amt As Double = 0
    Private Prop_Head_Tcs_Perc As Double = 0
    Private Prop_Head_ExDuty_Perc As Double = 0
    Private Prop_Head_Exduty_Amt As Double = 0
    'UOM Declaration
    Private Prop_Head_Uom_Code As Int32 = 0
    ''' <summary>
    ''' The Uom fields feed only Insert_Uom_Detail and Update_Uom_Details; the header and detail
    ''' inserts never read them.
    ''' </summary>
    Private Prop_Head_Uom_Batch_code As Int32
    Private Prop_Head_Uom_Item_code As Int32
    Private Prop_Head_Uom_Selling As Double
    Private Prop_Head_Uom_Mrp As Double
    Private Prop_Head_Uom_Ws1 As Double
    Private Prop_Head_Uom_Ws2 As Double
    Private Prop_Head_Uom_Ws3 As Double
    ''' <summary>
    ''' Detail-line fields. Prop_Dtl_Tran_Id is written to Purc_BatchDtl_Code and
    ''' DistItem_BatchDtl_Code, Prop_Dtl_Prev_Tran_Id to Purc_Prev_BatchDtl_Code, and Prop_Dtl_No to
    ''' the detail row's Purc_No.
    ''' </summary>
    Private Prop_Dtl_Tran_Id As Int32
    Private Prop_Dtl_No As Int32
    Private Prop_Dtl_Sno As Int32
    Private Prop_Dtl_Item_Code As Int32
    Private Prop_Dtl_Billed_Qty As Double
    Private Prop_Dtl_Recd_Qty As Double
    Private Prop_Dtl_Free_Qty As Double
    Private Prop_Dtl_Cost As Double
    Private Prop_Dtl_Selling As Double
    Private Prop_Dtl_Mrp As Double
    Private Prop_Dtl_ROI As Double
    Private Prop_Dtl_Taxable_Cost As Double
    Private Prop_Dtl_Prev_Tran_Id As Int32
    Private Prop_Dtl_Formula_Id As Int32
    Private Prop_Dtl_BasicAmt As Double
    Private Prop_Dtl_Item_Disc_Perc As Double
    Private Prop_Dtl_Item_Disc_Amt As Double
    Private Prop_Dtl_Item_Disc2_Perc As Double
    Private Prop_Dtl_Item_Disc2_Amt As Double
    Private Prop_Dtl_Vat_Perc As Double
    Private Prop_Dtl_Vat_Amt As Double
    Private Prop_Dtl_Cess_Amt As Double
    Private Prop_Dtl_AddlCess_Amt As Double
    Private Prop_Dtl_Cash_Disc1_Amt As Double
    Private Prop_Dtl_Cash_Disc2_Amt As Double
    Private Prop_Dtl_TOT_Perc As Double
    Private Prop_Dtl_Freight_Amt As Double
    Private Prop_Dtl_Packing_Amt As Double
    Private Prop_Dtl_LevyTax_Amt As Double
    Private Prop_Dtl_Net_Amt As Double
    ''' <summary>
    ''' Stored as Double but exposed through Int32 properties, so only whole values go in through
    ''' those properties and the getters convert back to Int32.
    ''' </summary>
    Private Prop_Dtl_Conv_Code As Double = 0
    Private Prop_Dtl_Conv_Qty As Double = 0
    ''' <summary>
    ''' Starts at -1, which is the value written to Purc_Stock_Conf for any line where the caller
    ''' never sets Purc_Dtl_Stock_Conf.
    ''' </summary>
    Private Prop_Dtl_Stock_Conf As Int32 = -1
    Private Prop_Dtl_Comp_Code As Int32 = 1
    Private Prop_Dtl_Loca_Code As Int32 = 1
    ''' <summary>
    ''' Written to DistItem_Dept only when a new Mast_Dist_Item_Dtl row is inserted;
    ''' Update_Dist_Item_Dtl leaves the stored department as it was.
    ''' </summary>
    Private Prop_Dtl_Department As String = ""
    Private Prop_Dtl_Tcs_Amt As Double = 0
    Private Prop_Dtl_ExDuty_Amt As Double = 0
#End Region
#Region "Property Procedure : Purchase Head"
    ''' <summary>
    ''' The purchase number becomes Purc_No and the last-transaction number in both distributor
    ''' master tables, and it is the value linked into the acknowledgement and Tran_Lr_Dtl rows. The
    ''' &lt;= guards in both distributor update methods compare against it.
    ''' </summary>
    Public Property Purc_Head_No As Long
        Get
            Return Prop_Head_No
        End Get
        Set(value As Long)
            Prop_Head_No = value
        End Set
    End Property
    Public Property Purc_Head_RefNo As Long
        Get
            Return Prop_Head_RefNo
        End Get
        Set(value As Long)
            Prop_Head_RefNo = value
        End Set
    End Property
    Public Property Purc_Head_AckNo As Long
        Get
            Return Prop_Head_AckNo
        End Get
        Set(value As Long)
            Prop_Head_AckNo = value
        End Set
    End Property
    Public Property Purc_Head_BookType As Int32
        Get
            Return Prop_Head_BookType
        End Get
        Set(value As Int32)
            Prop_Head_BookType = value
        End Set
    End Property
    Public Property Purc_Head_Date As Date
        Get
            Return Prop_Head_Date
        End Get
        Set(value As Date)
            Prop_Head_Date = value
        End Set
    End Property
    ''' <summary>
    ''' The distributor code keys the Mast_Dist_Item_Head lookup and also the Mast_Dist_Item_Dtl
    ''' lookups made while detail lines are inserted, so it must stay set on this instance until
    ''' every line has been written.
    ''' </summary>
    Public Property Purc_Head_Dist_Code As Int32
        Get
            Return Prop_Head_Dist_Code
        End Get
        Set(value As Int32)
            Prop_Head_Dist_Code = value
        End Set
    End Property
    Public Property Purc_Head_Inv_Dt As Date
        Get
            Return Prop_Head_Inv_Dt
        End Get
        Set(value As Date)
            Prop_Head_Inv_Dt = value
        End Set
    End Property
    ''' <summary>
    ''' The invoice number is quote-escaped wherever it is embedded. It must equal the stored text
    ''' exactly for the acknowledgement and Tran_Lr_Dtl updates to find their rows.
    ''' </summary>
    Public Property Purc_Head_Inv_no As String
        Get
            Return Prop_Head_Inv_no
        End Get
        Set(value As String)
            Prop_Head_Inv_no = value
        End Set
    End Property
    Public Property Purc_Head_Inv_Amt As Double
        Get
            Return Prop_Head_Inv_Amt
        End Get
        Set(value As Double)
            Prop_Head_Inv_Amt = value
        End Set
    End Property
    Public Property Purc_Head_Net_Amt As Double
        Get
            Return Prop_Head_Net_Amt
        End Get
        Set(value As Double)
            Prop_Head_Net_Amt = value
        End Set
    End Property
    Public Property Purc_Head_Basic_Amt As Double
        Get
            Return Prop_Head_Basic_Amt
        End Get
        Set(value As Double)
            Prop_Head_Basic_Amt = value
        End Set
    End Property
    Public Property Purc_Head_Item_Disc_Amt As Double
        Get
            Return Prop_Head_Item_Disc_Amt
        End Get
        Set(value As Double)
            Prop_Head_Item_Disc_Amt = value
        End Set
    End Property
    Public Property Purc_Head_Item_Disc2_Amt As Double
        Get
            Return Prop_Head_Item_Disc2_Amt
        End Get
        Set(value As Double)
            Prop_Head_Item_Disc2_Amt = value
        End Set
    End Property
    Public Property Purc_Head_Vat_Amt As Double
        Get
            Return Prop_Head_Vat_Amt
        End Get
        Set(value As Double)
            Prop_Head_Vat_Amt = value
        End Set
    End Property
    Public Property Purc_Head_Cess_Perc As Double
        Get
            Return Prop_Head_Cess_Perc
        End Get
        Set(value As Double)
            Prop_Head_Cess_Perc = value
        End Set
    End Property
    Public Property Purc_Head_Cess_Amt As Double
        Get
            Return Prop_Head_Cess_Amt
        End Get
        Set(value As Double)
            Prop_Head_Cess_Amt = value
        End Set
    End Property
    Public Property Purc_Head_AddlCess_Perc As Double
        Get
            Return Prop_Head_AddlCess_Perc
        End Get
        Set(value As Double)
            Prop_Head_AddlCess_Perc = value
        End Set
    End Property
    Public Property Purc_Head_AddlCess_Amt As Double
        Get
            Return Prop_Head_AddlCess_Amt
        End Get
        Set(value As Double)
            Prop_Head_AddlCess_Amt = value
        End Set
    End Property
    ''' <summary>
    ''' The two cash-discount percents are the only header values formatted with the invariant
    ''' culture, both in the header insert and in both distributor-head statements.
    ''' </summary>
    Public Property Purc_Head_Cash_Disc1_Perc As Double
        Get
            Return Prop_Head_Cash_Disc1_Perc
        End Get
        Set(value As Double)
            Prop_Head_Cash_Disc1_Perc = value
        End Set
    End Property
    Public Property Purc_Head_Cash_Disc1_Amt As Double
        Get
            Return Prop_Head_Cash_Disc1_Amt
        End Get
        Set(value As Double)
            Prop_Head_Cash_Disc1_Amt = value
        End Set
    End Property
    Public Property Purc_Head_Cash_Disc2_Perc As Double
        Get
            Return Prop_Head_Cash_Disc2_Perc
        End Get
        Set(value As Double)
            Prop_Head_Cash_Disc2_Perc = value
        End Set
    End Property
    Public Property Purc_Head_Cash_Disc2_Amt As Double
        Get
            Return Prop_Head_Cash_Disc2_Amt
        End Get
        Set(value As Double)
            Prop_Head_Cash_Disc2_Amt = value
        End Set
    End Property
    Public Property Purc_Head_Freight_Amt As Double
        Get
            Return Prop_Head_Freight_Amt
        End Get
        Set(value As Double)
            Prop_Head_Freight_Amt = value
        End Set
    End Property
    Public Property Purc_Head_Packing_Amt As Double
        Get
            Return Prop_Head_Packing_Amt
        End Get
        Set(value As Double)
            Prop_Head_Packing_Amt = value
        End Set
    End Property
    Public Property Purc_Head_LevyTax_Amt As Double
        Get
            Return Prop_Head_LevyTax_Amt
        End Get
        Set(value As Double)
            Prop_Head_LevyTax_Amt = value
        End Set
    End Property
    Public Property Purc_Head_Manual_Disc1_Amt As Double
        Get
            Return Prop_Head_Manual_Disc1_Amt
        End Get
        Set(value As Double)
            Prop_Head_Manual_Disc1_Amt = value
        End Set
    End Property
    Public Property Purc_Head_Manual_Disc2_Amt As Double
        Get
            Return Prop_Head_Manual_Disc2_Amt
        End Get
        Set(value As Double)
            Prop_Head_Manual_Disc2_Amt = value
        End Set
    End Property
    Public Property Purc_Head_Manual_Disc3_Amt As Double
        Get
            Return Prop_Head_Manual_Disc3_Amt
        End Get
        Set(value As Double)
            Prop_Head_Manual_Disc3_Amt = value
        End Set
    End Property
    Public Property Purc_Head_Manual_Add1_Amt As Double
        Get
            Return Prop_Head_Manual_Add1_Amt
        End Get
        Set(value As Double)
            Prop_Head_Manual_Add1_Amt = value
        End Set
    End Property
    Public Property Purc_Head_Manual_Add2_Amt As Double
        Get
            Return Prop_Head_Manual_Add2_Amt
        End Get
        Set(value As Double)
            Prop_Head_Manual_Add2_Amt = value
        End Set
    End Property
    Public Property Purc_Head_Manual_Add3_Amt As Double
        Get
            Return Prop_Head_Manual_Add3_Amt
        End Get
        Set(value As Double)
            Prop_Head_Manual_Add3_Amt = value
        End Set
    End Property
    ''' <summary>
    ''' The TOT percent and the TOT_onMRP flag reach Mast_Dist_Item_Head only when its row is first
    ''' inserted. Update_Dist_Item_Head does not rewrite them, and the Tran_Purc_Head insert does
    ''' not store them at all.
    ''' </summary>
    Public Property Purc_Head_TOT_Perc As Double
        Get
            Return Prop_Head_TOT_Perc
        End Get
        Set(value As Double)
            Prop_Head_TOT_Perc = value
        End Set
    End Property
    Public Property Purc_Head_TOT_onMRP As Int32
        Get
            Return Prop_Head_TOT_onMRP
        End Get
        Set(value As Int32)
            Prop_Head_TOT_onMRP = value
        End Set
    End Property
    Public Property Purc_Head_Round_Off_Amt As Double
        Get
            Return Prop_Head_Round_Off_Amt
        End Get
        Set(value As Double)
            Prop_Head_Round_Off_Amt = value
        End Set
    End Property
    Public Property Purc_Head_Purchase_Type As Int32
        Get
            Return Prop_Head_Purchase_Type
        End Get
        Set(value As Int32)
            Prop_Head_Purchase_Type = value
        End Set
    End Property
    Public Property Purc_Head_Freight_Payable As Int64
        Get
            Return Prop_Head_Freight_Payable
        End Get
        Set(value As Int64)
            Prop_Head_Freight_Payable = value
        End Set
    End Property
    Public Property Purc_Head_Packing_Payable As Int64
        Get
            Return Prop_Head_Packing_Payable
        End Get
        Set(value As Int64)
            Prop_Head_Packing_Payable = value
        End Set
    End Property
    Public Property Purc_Head_Remarks As String
        Get
            Return Prop_Head_Remarks
        End Get
        Set(value As String)
            Prop_Head_Remarks = value
        End Set
    End Property
    Public Property Purc_Head_Comp_Code As Int32
        Get
            Return Prop_Head_Comp_Code
        End Get
        Set(value As Int32)
            Prop_Head_Comp_Code = value
        End Set
    End Property
    Public Property Purc_Head_Loca_Code As Int32
        Get
            Return Prop_Head_Loca_Code
        End Get
        Set(value As Int32)
            Prop_Head_Loca_Code = value
        End Set
    End Property
    Public Property Purc_Head_User_ID As String
        Get
            Return Prop_Head_User_ID
        End Get
        Set(value As String)
            Prop_Head_User_ID = value
        End Set
    End Property
    Public Property Purc_Head_Ctr_Code As String
        Get
            Return Prop_Head_Ctr_Code
        End Get
        Set(value As String)
            Prop_Head_Ctr_Code = value
        End Set
    End Property
    Public Property Purc_Head_LrNo As Long
        Get
            Return Prop_Head_LrNo
        End Get
        Set(value As Long)
            Prop_Head_LrNo = value
        End Set
    End Property
    ''' <summary>
    ''' Exposed as Long but stored in an Int32 field, so the setter narrows the value. It is written
    ''' to Lr_No_Of_Packages by Update_LrEntry.
    ''' </summary>
    Public Property Purc_Head_Lr_Bundles_Count As Long
        Get
            Return Prop_Head_Lr_Bundles_Count
        End Get
        Set(value As Long)
            Prop_Head_Lr_Bundles_Count = value
        End Set
    End Property
    Public Property Purc_Head_AgentCode As Long
        Get
            Return Prop_Head_AGent_code
        End Get
        Set(value As Long)
            Prop_Head_AGent_code = value
        End Set
    End Property
    Public Property Purc_Head_Tcs_Amt As Double
        Get
            Return Prop_Head_Tcs_Amt
        End Get
        Set(value As Double)
            Prop_Head_Tcs_Amt = value
        End Set
    End Property
    Public Property Purc_Head_Tcs_Perc As Double
        Get
            Return Prop_Head_Tcs_Perc
        End Get
        Set(value As Double)
            Prop_Head_Tcs_Perc = value
        End Set
    End Property
    Public Property Purc_Head_Exduty_Amt As Double
        Get
            Return Prop_Head_Exduty_Amt
        End Get
        Set(value As Double)
            Prop_Head_Exduty_Amt = value
        End Set
    End Property
    Public Property Purc_Head_ExDuty_Perc As Double
        Get
            Return Prop_Head_ExDuty_Perc
        End Get
        Set(value As Double)
            Prop_Head_ExDuty_Perc = value
        End Set
    End Property
    ''' <summary>
    ''' With the other Uom properties, this identifies the row for Update_Uom_Details together with
    ''' the batch code; the item code is used only on insert.
    ''' </summary>
    Public Property Purc_Head_Uom_code As Int32
        Get
            Return Prop_Head_Uom_Code
        End Get
        Set(value As Int32)
            Prop_Head_Uom_Code = value
        End Set
    End Property
    Public Property Purc_Head_Uom_Batch_code As Int32
        Get
            Return Prop_Head_Uom_Batch_code
        End Get
        Set(value As Int32)
            Prop_Head_Uom_Batch_code = value
        End Set
    End Property
    Public Property Purc_Head_Uom_Item_code As Int32
        Get
            Return Prop_Head_Uom_Item_code
        End Get
        Set(value As Int32)
            Prop_Head_Uom_Item_code = value
        End Set
    End Property
    Public Property Purc_Head_Uom_Selling As Double
        Get
            Return Prop_Head_Uom_Selling
        End Get
        Set(value As Double)
            Prop_Head_Uom_Selling = value
        End Set
    End Property
    Public Property Purc_Head_Uom_Mrp As Double
        Get
            Return Prop_Head_Uom_Mrp
        End Get
        Set(value As Double)
            Prop_Head_Uom_Mrp = value
        End Set
    End Property
    Public Property Purc_Head_Uom_Ws1 As Double
        Get
            Return Prop_Head_Uom_Ws1
        End Get
        Set(value As Double)
            Prop_Head_Uom_Ws1 = value
        End Set
    End Property
    Public Property Purc_Head_Uom_Ws2 As Double
        Get
            Return Prop_Head_Uom_Ws2
        End Get
        Set(value As Double)
            Prop_Head_Uom_Ws2 = value
        End Set
    End Property
    Public Property Purc_Head_Uom_Ws3 As Double
        Get
            Return Prop_Head_Uom_Ws3
        End Get
        Set(value As Double)
            Prop_Head_Uom_Ws3 = value
        End Set
    End Property
    Public Property Purc_Dtl_Tran_Id As Int32
        Get
            Return Prop_Dtl_Tran_Id
        End Get
        Set(value As Int32)
            Prop_Dtl_Tran_Id = value
        End Set
    End Property
    Public Property Purc_Dtl_No As Int32
        Get
            Return Prop_Dtl_No
        End Get
        Set(value As Int32)
            Prop_Dtl_No = value
        End Set
    End Property
    Public Property Purc_Dtl_Sno As Int32
        Get
            Return Prop_Dtl_Sno
        End Get
        Set(value As Int32)
            Prop_Dtl_Sno = value
        End Set
    End Property
    Public Property Purc_Dtl_Item_Code As Int32
        Get
            Return Prop_Dtl_Item_Code
        End Get
        Set(value As Int32)
            Prop_Dtl_Item_Code = value
        End Set
    End Property
    Public Property Purc_Dtl_Billed_Qty As Double
        Get
            Return Prop_Dtl_Billed_Qty
        End Get
        Set(value As Double)
            Prop_Dtl_Billed_Qty = value
        End Set
    End Property
    ''' <summary>
    ''' The received quantity also serves as DistItem_Free_For in the distributor detail row and as
    ''' PurWeight_Weight in the weight insert.
    ''' </summary>
    Public Property Purc_Dtl_Recd_Qty As Double
        Get
            Return Prop_Dtl_Recd_Qty
        End Get
        Set(value As Double)
            Prop_Dtl_Recd_Qty = value
        End Set
    End Property
    ''' <summary>
    ''' A free quantity above zero makes the distributor detail statements record this line's free
    ''' scheme. Zero or less writes 0 and 0 on insert and leaves the stored scheme alone on update.
    ''' </summary>
    Public Property Purc_Dtl_Free_Qty As Double
        Get
            Return Prop_Dtl_Free_Qty
        End Get
        Set(value As Double)
            Prop_Dtl_Free_Qty = value
        End Set
    End Property
    Public Property Purc_Dtl_Cost As Double
        Get
            Return Prop_Dtl_Cost
        End Get
        Set(value As Double)
            Prop_Dtl_Cost = value
        End Set
    End Property
    Public Property Purc_Dtl_Selling As Double
        Get
            Return Prop_Dtl_Selling
        End Get
        Set(value As Double)
            Prop_Dtl_Selling = value
        End Set
    End Property
    Public Property Purc_Dtl_Mrp As Double
        Get
            Return Prop_Dtl_Mrp
        End Get
        Set(value As Double)
            Prop_Dtl_Mrp = value
        End Set
    End Property
    Public Property Purc_Dtl_Department As String
        Get
            Return Prop_Dtl_Department
        End Get
        Set(value As String)
            Prop_Dtl_Department = value
        End Set
    End Property
    Public Property Purc_Dtl_ROI As Double
        Get
            Return Prop_Dtl_ROI
        End Get
        Set(value As Double)
            Prop_Dtl_ROI = value
        End Set
    End Property
    Public Property Purc_Dtl_Taxable_Cost As Double
        Get
            Return Prop_Dtl_Taxable_Cost
        End Get
        Set(value As Double)
            Prop_Dtl_Taxable_Cost = value
        End Set
    End Property
    Public Property Purc_Dtl_Prev_Tran_Id As Int32
        Get
            Return Prop_Dtl_Prev_Tran_Id
        End Get
        Set(value As Int32)
            Prop_Dtl_Prev_Tran_Id = value
        End Set
    End Property
    Public Property Purc_Dtl_Formula_Id As Int32
        Get
            Return Prop_Dtl_Formula_Id
        End Get
        Set(value As Int32)
            Prop_Dtl_Formula_Id = value
        End Set
    End Property
    Public Property Purc_Dtl_Item_Disc_Perc As Double
        Get
            Return Prop_Dtl_Item_Disc_Perc
        End Get
        Set(value As Double)
            Prop_Dtl_Item_Disc_Perc = value
        End Set
    End Property
    Public Property Purc_Dtl_Item_Disc_Amt As Double
        Get
            Return Prop_Dtl_Item_Disc_Amt
        End Get
        Set(value As Double)
            Prop_Dtl_Item_Disc_Amt = value
        End Set
    End Property
    Public Property Purc_Dtl_Item_Disc2_Perc As Double
        Get
            Return Prop_Dtl_Item_Disc2_Perc
        End Get
        Set(value As Double)
            Prop_Dtl_Item_Disc2_Perc = value
        End Set
    End Property
    Public Property Purc_Dtl_Item_Disc2_Amt As Double
        Get
            Return Prop_Dtl_Item_Disc2_Amt
        End Get
        Set(value As Double)
            Prop_Dtl_Item_Disc2_Amt = value
        End Set
    End Property
    Public Property Purc_Dtl_Vat_Perc As Double
        Get
            Return Prop_Dtl_Vat_Perc
        End Get
        Set(value As Double)
            Prop_Dtl_Vat_Perc = value
        End Set
    End Property
    ''' <summary>
    ''' The VAT amount is also the input to Get_GST_Amt for the Purc_Sgst_Amt and Purc_Cgst_Amt
    ''' columns of the detail row.
    ''' </summary>
    Public Property Purc_Dtl_Vat_Amt As Double
        Get
            Return Prop_Dtl_Vat_Amt
        End Get
        Set(value As Double)
            Prop_Dtl_Vat_Amt = value
        End Set
    End Property
    Public Property Purc_Dtl_BasicAmt As Double
        Get
            Return Prop_Dtl_BasicAmt
        End Get
        Set(value As Double)
            Prop_Dtl_BasicAmt = value
        End Set
    End Property
    Public Property Purc_Dtl_Cess_Amt As Double
        Get
            Return Prop_Dtl_Cess_Amt
        End Get
        Set(value As Double)
            Prop_Dtl_Cess_Amt = value
        End Set
    End Property
    Public Property Purc_Dtl_AddlCess_Amt As Double
        Get
            Return Prop_Dtl_AddlCess_Amt
        End Get
        Set(value As Double)
            Prop_Dtl_AddlCess_Amt = value
        End Set
    End Property
    Public Property Purc_Dtl_Cash_Disc1_Amt As Double
        Get
            Return Prop_Dtl_Cash_Disc1_Amt
        End Get
        Set(value As Double)
            Prop_Dtl_Cash_Disc1_Amt = value
        End Set
    End Property
    Public Property Purc_Dtl_Cash_Disc2_Amt As Double
        Get
            Return Prop_Dtl_Cash_Disc2_Amt
        End Get
        Set(value As Double)
            Prop_Dtl_Cash_Disc2_Amt = value
        End Set
    End Property
    Public Property Purc_Dtl_TOT_Perc As Double
        Get
            Return Prop_Dtl_TOT_Perc
        End Get
        Set(value As Double)
            Prop_Dtl_TOT_Perc = value
        End Set
    End Property
    Public Property Purc_Dtl_Freight_Amt As Double
        Get
            Return Prop_Dtl_Freight_Amt
        End Get
        Set(value As Double)
            Prop_Dtl_Freight_Amt = value
        End Set
    End Property
    Public Property Purc_Dtl_Packing_Amt As Double
        Get
            Return Prop_Dtl_Packing_Amt
        End Get
        Set(value As Double)
            Prop_Dtl_Packing_Amt = value
        End Set
    End Property
    Public Property Purc_Dtl_LevyTax_Amt As Double
        Get
            Return Prop_Dtl_LevyTax_Amt
        End Get
        Set(value As Double)
            Prop_Dtl_LevyTax_Amt = value
        End Set
    End Property
    Public Property Purc_Dtl_Net_Amt As Double
        Get
            Return Prop_Dtl_Net_Amt
        End Get
        Set(value As Double)
            Prop_Dtl_Net_Amt = value
        End Set
    End Property
    ''' <summary>
    ''' The setter widens the Int32 into the Double field, and the getter converts it back. For
    ''' anything stored through this property the round trip keeps the same whole number.
    ''' </summary>
    Public Property Purc_Dtl_Conv_Code As Int32
        Get
            Return Prop_Dtl_Conv_Code
        End Get
        Set(value As Int32)
            Prop_Dtl_Conv_Code = value
        End Set
    End Property
    ''' <summary>
    ''' Same Int32-over-Double pairing as Purc_Dtl_Conv_Code, so a conversion quantity set here is
    ''' always a whole number when it reaches Purc_Conv_Qty.
    ''' </summary>
    Public Property Purc_Dtl_Conv_Qty As Int32
        Get
            Return Prop_Dtl_Conv_Qty
        End Get
        Set(value As Int32)
            Prop_Dtl_Conv_Qty = value
        End Set
    End Property
    Public Property Purc_Dtl_Stock_Conf As Int32
        Get
            Return Prop_Dtl_Stock_Conf
        End Get
        Set(value As Int32)
            Prop_Dtl_Stock_Conf = value
        End Set
    End Property
    Public Property Purc_Dtl_Comp_Code As Int32
        Get
            Return Prop_Dtl_Comp_Code
        End Get
        Set(value As Int32)
            Prop_Dtl_Comp_Code = value
        End Set
    End Property
    Public Property Purc_Dtl_Loca_Code As Int32
        Get
            Return Prop_Dtl_Loca_Code
        End Get
        Set(value As Int32)
            Prop_Dtl_Loca_Code = value
        End Set
    End Property
    Public Property Purc_Dtl_Tcs_Amt As Double
        Get
            Return Prop_Dtl_Tcs_Amt
        End Get
        Set(value As Double)
            Prop_Dtl_Tcs_Amt = value
        End Set
    End Property
    Public Property Purc_Dtl_ExDuty_Amt As Double
        Get
            Return Prop_Dtl_ExDuty_Amt
        End Get
        Set(value As Double)
            Prop_Dtl_ExDuty_Amt = value
        End Set
    End Property
#End Region

#Region "Function : Adding Transactions"
    ''' <summary>
    ''' Writes one Tran_Purc_Head row, then runs the dependent updates in a fixed order:
    ''' acknowledgement link, Tran_Lr_Dtl link, distributor-head insert or update, and a final
    ''' distributor-head update. The first nonempty message from any step is thrown, caught below
    ''' and returned, so later steps are skipped. Earlier writes, including the header row itself,
    ''' stay on the connection.
    ''' </summary>
    Public Function Insert_Purchase_Header(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim ErrDesc As String = String.Empty
        Try
            ' The value list must follow the column order from GetSql_PurcHead exactly: 48 columns
            ' and 48 values. Adding a column means adding its value at the same position here.
            Sql_FullQuery = GetSql_PurcHead()
            Sql_FullQuery = Sql_FullQuery & " values "
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Head_No)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_RefNo)
            ' Purc_Prefix is written as an empty text literal and Purc_AccVouc_No as 0; neither
            ' value comes from a property.
            Sql_FullQuery = Sql_FullQuery & ", " & "'" & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & 0
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_BookType)
            ' Dates go in as invariant text (Sql_Date_Text), whatever the client's culture.
            Sql_FullQuery = Sql_FullQuery & ", " & "'" & Sql_Date_Text(Prop_Head_Date) & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Dist_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & "'" & Sql_Date_Text(Prop_Head_Inv_Dt) & "'"
            ' Single quotes are doubled, so an invoice number typed as AB'12 is stored as AB'12
            ' instead of ending the SQL literal early.
            Sql_FullQuery = Sql_FullQuery & ", " & "'" & Replace(Prop_Head_Inv_no, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Inv_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Net_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Basic_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Item_Disc_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Item_Disc2_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Vat_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cess_Perc)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cess_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_AddlCess_Perc)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_AddlCess_Amt)
            ' Invariant formatting keeps a period as the decimal separator, so 2.5 is written as
            ' 2.5 and not 2,5 under a culture that uses commas.
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cash_Disc1_Perc).ToString(Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cash_Disc1_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cash_Disc2_Perc).ToString(Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cash_Disc2_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Freight_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Packing_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_LevyTax_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Round_Off_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Manual_Disc1_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Manual_Disc2_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Manual_Disc3_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Manual_Add1_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Manual_Add2_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Manual_Add3_Amt)
            ' Purchase type, freight-payable and packing-payable flags go straight into Purc_Type,
            ' Purc_Freight_Payable and Purc_Packing_Payable as numbers.
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Purchase_Type)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Freight_Payable)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Packing_Payable)
            Sql_FullQuery = Sql_FullQuery & ", " & "'" & Replace(Prop_Head_Remarks, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Comp_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Loca_Code)
            ' Purc_Status is always inserted as 1; no property controls it.
            Sql_FullQuery = Sql_FullQuery & ", " & 1
            Sql_FullQuery = Sql_FullQuery & ", " & "'" & Replace(Prop_Head_User_ID, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & "'" & Replace(Prop_Head_Ctr_Code, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Prop_Head_AGent_code & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Tcs_Perc)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Tcs_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_ExDuty_Perc)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Exduty_Amt)
            ' Ts takes the database server's clock through getdate(), not the client's clock.
            Sql_FullQuery = Sql_FullQuery & ", " & "getdate()" & ""
            Sql_FullQuery = Sql_FullQuery & ")"

            ' The header row is executed before the dependent updates because those updates reuse
            ' Sql_FullQuery and Sql_InsertQuery and would overwrite this statement if it had not
            ' yet run.
            Con_Tran.Execute(Sql_FullQuery)

            ' The acknowledgement link also needs Purc_Head_Inv_no and Purc_Head_Inv_Dt to match
            ' the stored acknowledgement. Otherwise the update changes no rows and still returns
            ' an empty string.
            If Val(Prop_Head_AckNo) <> 0 Then
                ErrDesc = Update_Purchase_Acknowledgement(Con_Tran)
                If ErrDesc <> String.Empty Then
                    Throw New Exception(ErrDesc)
                End If
            End If

            If Val(Prop_Head_LrNo) <> 0 Then
                ErrDesc = Update_LrEntry(Con_Tran)
                If ErrDesc <> String.Empty Then
                    Throw New Exception(ErrDesc)
                End If
            End If

            ' Find_Dist_Item_Head inserts the distributor-head row when it is missing and updates
            ' it when it is present.
            ErrDesc = Find_Dist_Item_Head(Con_Tran)
            If ErrDesc <> String.Empty Then
                Throw New Exception(ErrDesc)
            End If
            ' This update runs whichever branch Find_Dist_Item_Head took. After a fresh insert,
            ' Last_Tran_No equals Purc_Head_No, so the <= guard still matches and the same values
            ' are written again.
            ErrDesc = Update_Dist_Item_Head(Con_Tran)
            If ErrDesc <> String.Empty Then
                Throw New Exception(ErrDesc)
            End If
            ' Reaching this point means ErrDesc is empty, which is the success signal callers test
            ' for.
            Insert_Purchase_Header = ErrDesc
        Catch ex As Exception
            ' Any exception, including a database error raised by Execute, becomes the return
            ' value instead of propagating to the caller.
            Insert_Purchase_Header = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Returns the column list for Tran_Purc_Head. The text also stays in Sql_InsertQuery, so the
    ''' caller copies it into Sql_FullQuery before building anything else.
    ''' </summary>
    Private Function GetSql_PurcHead() As String
        Sql_InsertQuery = "Insert into Tran_Purc_Head "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " Purc_No, Purc_Ref_No, Purc_Prefix, Purc_AccVouc_No, Purc_Book_Type, Purc_Date"
        Sql_InsertQuery = Sql_InsertQuery & ", Purc_Dist_Code, Purc_Inv_Dt, Purc_Inv_no, Purc_Inv_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", Purc_Net_Amt, Purc_Basic_Amt, Purc_Item_Disc_Amt, Purc_Item_Disc2_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", Purc_Vat_Amt, Purc_Cess_Perc, Purc_Cess_Amt, Purc_AddlCess_Perc, Purc_AddlCess_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", Purc_Cash_Disc1_Perc, Purc_Cash_Disc1_Amt, Purc_Cash_Disc2_Perc"
        Sql_InsertQuery = Sql_InsertQuery & ", Purc_Cash_Disc2_Amt, Purc_Freight_Amt, Purc_Packing_Amt, Purc_LevyTax_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", Purc_Round_Off_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", Purc_Manual_Disc1_Amt, Purc_Manual_Disc2_Amt, Purc_Manual_Disc3_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", Purc_Manual_Add1_Amt, Purc_Manual_Add2_Amt, Purc_Manual_Add3_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", Purc_Type, Purc_Freight_Payable, Purc_Packing_Payable, Purc_Remarks, Purc_Comp, Purc_Loca"
        Sql_InsertQuery = Sql_InsertQuery & ", Purc_Status"
        Sql_InsertQuery = Sql_InsertQuery & ", User_Id, Ctr_Code"
        Sql_InsertQuery = Sql_InsertQuery & ", Purc_Agent_Code"
        Sql_InsertQuery = Sql_InsertQuery & ", Purc_Tcs_Perc"
        Sql_InsertQuery = Sql_InsertQuery & ", Purc_Tcs_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", Purc_ExDuty_Perc"
        Sql_InsertQuery = Sql_InsertQuery & ", Purc_ExDuty_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", Ts)"
        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Writes the current detail line to Tran_Purc_Dtl and then inserts or updates the matching
    ''' Mast_Dist_Item_Dtl row. Call it once per line after setting the Dtl properties; it also
    ''' reads Prop_Head_Dist_Code and Prop_Head_No, so the header values must still be set on this
    ''' instance.
    ''' </summary>
    Public Function Insert_Purchase_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim ErrDesc As String = String.Empty
        Try
            ' Values follow the 38 columns of GetSql_PurcDtl in order, so a new column needs its
            ' value inserted at the matching position.
            Sql_FullQuery = GetSql_PurcDtl()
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
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Selling)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Mrp)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Prev_Tran_Id)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Formula_Id)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_BasicAmt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Disc_Perc)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Disc_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Disc2_Perc)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Disc2_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Vat_Perc)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Vat_Amt)
            ' Get_GST_Amt is called twice with the VAT amount. The False result fills
            ' Purc_Sgst_Amt and the True result fills Purc_Cgst_Amt, matching the column-list
            ' order.
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Get_GST_Amt(Prop_Dtl_Vat_Amt, False))
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Get_GST_Amt(Prop_Dtl_Vat_Amt, True))
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Cess_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_AddlCess_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Cash_Disc1_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Cash_Disc2_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Freight_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Packing_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_LevyTax_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Net_Amt)
            ' Conversion code and quantity come from Double fields that are only set through Int32
            ' properties, so whole numbers reach these columns.
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Conv_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Conv_Qty)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Stock_Conf)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Comp_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Loca_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Tcs_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_ExDuty_Amt)
            ' As in the header, Ts takes the server time, so all rows written in one save carry
            ' timestamps from the same clock.
            Sql_FullQuery = Sql_FullQuery & ", " & "getdate()" & ""
            Sql_FullQuery = Sql_FullQuery & ")"

            ' The row is executed before Find_Dist_Item_Dtl reuses the shared query buffers.
            Con_Tran.Execute(Sql_FullQuery)
            ' If this step fails, the Tran_Purc_Dtl row has already been written while the message
            ' is returned.
            ErrDesc = Find_Dist_Item_Dtl(Con_Tran)
            If ErrDesc <> String.Empty Then
                Throw New Exception(ErrDesc)
            End If

            Insert_Purchase_Detail = ErrDesc
        Catch ex As Exception
            Insert_Purchase_Detail = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Column list for Tran_Purc_Dtl. The 21st and 22nd columns, the Sgst and Cgst amounts, are
    ''' derived in Insert_Purchase_Detail rather than taken from their own properties.
    ''' </summary>
    Private Function GetSql_PurcDtl() As String
        Sql_InsertQuery = "Insert into Tran_Purc_Dtl "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " Purc_BatchDtl_Code, Purc_No, Purc_Sno, Purc_Item_Code"
        Sql_InsertQuery = Sql_InsertQuery & ", Purc_Billed_Qty, Purc_Recd_Qty, Purc_Free_Qty, Purc_Cost"
        Sql_InsertQuery = Sql_InsertQuery & ", Purc_Taxable_Cost, Purc_Selling, Purc_Mrp"
        Sql_InsertQuery = Sql_InsertQuery & ", Purc_Prev_BatchDtl_Code, Purc_Formula_Id"
        Sql_InsertQuery = Sql_InsertQuery & ", Purc_Basic_Amt, Purc_Item_Disc_Perc, Purc_Item_Disc_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", Purc_Item_Disc2_Perc, Purc_Item_Disc2_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", Purc_Vat_Perc, Purc_Vat_Amt, Purc_Sgst_Amt, Purc_Cgst_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", Purc_Cess_Amt, Purc_AddlCess_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", Purc_Cash_Disc1_Amt, Purc_Cash_Disc2_Amt, Purc_Freight_Amt, Purc_Packing_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", Purc_LevyTax_Amt, Purc_Net_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", Purc_Conv_Code, Purc_Conv_Qty"
        Sql_InsertQuery = Sql_InsertQuery & ", Purc_Stock_Conf"
        Sql_InsertQuery = Sql_InsertQuery & ", Purc_Comp, Purc_Loca, Purc_Tcs_Amt,Purc_ExDuty_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", Ts)"
        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Writes a Tran_Purc_Dtl_Weight row from the same detail fields, with the received quantity as
    ''' the weight. Unlike Insert_Purchase_Detail, it has no Ts column and does not touch the
    ''' distributor master tables, so callers that need both rows must call both methods.
    ''' </summary>
    Public Function Insert_Purchase_Detail_weight(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim ErrDesc As String = String.Empty
        Try
            Sql_FullQuery = GetSql_PurcDtl_Weight()
            Sql_FullQuery = Sql_FullQuery & " values "
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Dtl_Tran_Id)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_No)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Sno)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Code)
            ' The received quantity is the value that lands in PurWeight_Weight.
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Recd_Qty)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Cost)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Selling)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Mrp)
            Sql_FullQuery = Sql_FullQuery & ")"

            Con_Tran.Execute(Sql_FullQuery)

            Insert_Purchase_Detail_weight = ErrDesc
        Catch ex As Exception
            Insert_Purchase_Detail_weight = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Eight columns, matched one for one by the values built in Insert_Purchase_Detail_weight.
    ''' </summary>
    Private Function GetSql_PurcDtl_Weight() As String
        Sql_InsertQuery = "Insert into Tran_Purc_Dtl_Weight "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " PurWeight_BatchDtl_Code, PurWeight_No, PurWeight_Sno, PurWeight_Item_Code"
        Sql_InsertQuery = Sql_InsertQuery & ", PurWeight_Weight, PurWeight_Cost, PurWeight_Selling, PurWeight_Mrp"
        Sql_InsertQuery = Sql_InsertQuery & ")"
        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Chooses between inserting and updating the Mast_Dist_Item_Head row for the header's
    ''' distributor by counting existing rows. For distributor 25 with no row, the count is 0 and
    ''' Insert_Dist_Item_Head runs; with one or more rows, Update_Dist_Item_Head runs instead.
    ''' </summary>
    Public Function Find_Dist_Item_Head(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim ErrDesc As String = String.Empty
        Dim Dist_Exists As Int32
        Try
            'Checking with already distributor Exists or not
            Sql_FullQuery = "Select count(DistItem_Dist_Code) from Mast_Dist_Item_Head"
            Sql_FullQuery = Sql_FullQuery & " where DistItem_Dist_Code = " & Val(Prop_Head_Dist_Code)
            ' A COUNT query yields one row even when nothing matches, so the value read here is 0
            ' for a distributor seen for the first time.
            Dist_Exists = CInt(Con_Tran.GetValue(Sql_FullQuery))
            ErrDesc = String.Empty
            ' Any count other than zero takes the update path, and that update touches every row
            ' with this distributor code.
            If Val(Dist_Exists & "") = 0 Then
                ErrDesc = Insert_Dist_Item_Head(Con_Tran)
                If ErrDesc <> String.Empty Then
                    Throw New Exception(ErrDesc)
                End If
            Else
                ErrDesc = Update_Dist_Item_Head(Con_Tran)
                If ErrDesc <> String.Empty Then
                    Throw New Exception(ErrDesc)
                End If
            End If
            Find_Dist_Item_Head = ErrDesc
        Catch ex As Exception
            Find_Dist_Item_Head = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Creates the distributor-head row with this purchase as its last transaction, plus the
    ''' header's two cash-discount percents and its TOT values.
    ''' </summary>
    Public Function Insert_Dist_Item_Head(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim ErrDesc As String = String.Empty
        Try
            Sql_FullQuery = GetSql_DistItemHead()
            Sql_FullQuery = Sql_FullQuery & " values "
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Head_Dist_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_No)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cash_Disc1_Perc).ToString(Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cash_Disc2_Perc).ToString(Globalization.CultureInfo.InvariantCulture)
            ' TOT_Perc and TOT_onMRP are written only here; later updates keep whatever was first
            ' inserted.
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_TOT_Perc)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_TOT_onMRP)
            Sql_FullQuery = Sql_FullQuery & ", " & "getdate()" & ""
            Sql_FullQuery = Sql_FullQuery & ")"
            Con_Tran.Execute(Sql_FullQuery)
            ErrDesc = String.Empty
            Insert_Dist_Item_Head = ErrDesc
        Catch ex As Exception
            Insert_Dist_Item_Head = ex.Message
        End Try
    End Function
    Private Function GetSql_DistItemHead() As String
        Sql_InsertQuery = "Insert into Mast_Dist_Item_Head "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " DistItem_Dist_Code, DistItem_Last_Tran_No"
        Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Cash_Disc_Perc1, DistItem_Cash_Disc_Perc2"
        Sql_InsertQuery = Sql_InsertQuery & ", DistItem_TOT_Perc, DistItem_TOT_OnMRP"
        Sql_InsertQuery = Sql_InsertQuery & ", Ts)"
        Return Sql_InsertQuery
    End Function
    ''' <summary>
    ''' Moves the distributor-head row forward to this purchase by setting the last transaction
    ''' number and both cash-discount percents. The guard means a row already at purchase 120 is not
    ''' changed when purchase 115 is posted, with no error for the zero affected rows, while posting
    ''' 120 again does match.
    ''' </summary>
    Public Function Update_Dist_Item_Head(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim ErrDesc As String = String.Empty
        Try
            Sql_InsertQuery = "Update Mast_Dist_Item_Head set "
            ' Values here are concatenated directly without Val; the purchase number and
            ' distributor code are integer types, so their text has no decimal separator.
            Sql_InsertQuery = Sql_InsertQuery & " DistItem_Last_Tran_No = " & Prop_Head_No
            Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Cash_Disc_Perc1 = " & Prop_Head_Cash_Disc1_Perc.ToString(Globalization.CultureInfo.InvariantCulture)
            Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Cash_Disc_Perc2 = " & Prop_Head_Cash_Disc2_Perc.ToString(Globalization.CultureInfo.InvariantCulture)
            Sql_InsertQuery = Sql_InsertQuery & ", ts = getdate()"
            Sql_InsertQuery = Sql_InsertQuery & " where DistItem_Dist_Code = " & Prop_Head_Dist_Code
            Sql_InsertQuery = Sql_InsertQuery & " and DistItem_Last_Tran_No <= " & Prop_Head_No
            Con_Tran.Execute(Sql_InsertQuery)
            ErrDesc = String.Empty
            Update_Dist_Item_Head = ErrDesc
        Catch ex As Exception
            Update_Dist_Item_Head = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Makes the same insert-or-update choice as Find_Dist_Item_Head, but per distributor and item,
    ''' keyed on Prop_Head_Dist_Code and Prop_Dtl_Item_Code.
    ''' </summary>
    Public Function Find_Dist_Item_Dtl(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim ErrDesc As String = String.Empty
        Dim Dist_Exists As Int32
        Try
            'Checking with already distributor Exists or not
            Sql_FullQuery = "Select count(DistItem_Dist_Code) from Mast_Dist_Item_Dtl"
            Sql_FullQuery = Sql_FullQuery & " where DistItem_Dist_Code = " & Val(Prop_Head_Dist_Code)
            Sql_FullQuery = Sql_FullQuery & " and DistItem_Item_Code = " & Val(Prop_Dtl_Item_Code)
            Dist_Exists = CInt(Con_Tran.GetValue(Sql_FullQuery))
            ErrDesc = String.Empty
            ' As in the head check, any nonzero count, including more than one row for the pair,
            ' goes to the update, which changes every matching row.
            If Val(Dist_Exists & "") = 0 Then
                ErrDesc = Insert_Dist_Item_Dtl(Con_Tran)
                If ErrDesc <> String.Empty Then
                    Throw New Exception(ErrDesc)
                End If
            Else
                ErrDesc = Update_Dist_Item_Dtl(Con_Tran)
                If ErrDesc <> String.Empty Then
                    Throw New Exception(ErrDesc)
                End If
            End If
            Find_Dist_Item_Dtl = ErrDesc
        Catch ex As Exception
            Find_Dist_Item_Dtl = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Creates the distributor-item row from the current line: discounts, VAT, ROI, prices,
    ''' department and TOT percent, with this purchase and its Tran_Id recorded as the latest.
    ''' </summary>
    Public Function Insert_Dist_Item_Dtl(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim ErrDesc As String = String.Empty
        Try
            Sql_FullQuery = GetSql_DistItemDtl()
            Sql_FullQuery = Sql_FullQuery & " values "
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Head_Dist_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_No)
            ' The free-goods scheme is captured only when the line carries free quantity. For
            ' example, 2 free on 10 received stores Free_Qty 2 and Free_For 10, while a line with
            ' 0 free stores 0 and 0.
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
            ' Prop_Dtl_Tran_Id goes to DistItem_BatchDtl_Code, tying the master row to this line's
            ' batch-detail code.
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Tran_Id)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Cost)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Selling)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Mrp)
            ' The department is quote-escaped like the other text values before it is placed
            ' inside the literal.
            Sql_FullQuery = Sql_FullQuery & ", " & "'" & Replace(Prop_Dtl_Department, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_TOT_Perc)
            Sql_FullQuery = Sql_FullQuery & ", " & "getdate()" & ""
            Sql_FullQuery = Sql_FullQuery & ")"
            Con_Tran.Execute(Sql_FullQuery)
            ErrDesc = String.Empty
            Insert_Dist_Item_Dtl = ErrDesc
        Catch ex As Exception
            Insert_Dist_Item_Dtl = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Sixteen columns, with DistItem_Free_Qty and DistItem_Free_For in fourth and fifth place to
    ''' line up with the conditional pair in Insert_Dist_Item_Dtl.
    ''' </summary>
    Private Function GetSql_DistItemDtl() As String
        Sql_InsertQuery = "Insert into Mast_Dist_Item_Dtl "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " DistItem_Dist_Code, DistItem_Item_Code, DistItem_Last_Tran_No"
        Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Free_Qty, DistItem_Free_For, DistItem_Item_Disc_Perc, DistItem_Item_Disc2_Perc"
        Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Vat_Perc, DistItem_ROI, DistItem_BatchDtl_Code"
        Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Cost, DistItem_Selling, DistItem_Mrp, DistItem_Dept"
        Sql_InsertQuery = Sql_InsertQuery & ", DistItem_TOT_Perc"
        Sql_InsertQuery = Sql_InsertQuery & ", Ts)"
        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Refreshes the distributor-item row from the current line when this purchase is not older
    ''' than the one the row last recorded. It uses the same &lt;= guard on DistItem_Last_Tran_No as
    ''' the head update, so an older purchase entered late changes nothing and returns success.
    ''' </summary>
    Public Function Update_Dist_Item_Dtl(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim ErrDesc As String = String.Empty
        Try
            Sql_InsertQuery = "Update Mast_Dist_Item_Dtl set "
            Sql_InsertQuery = Sql_InsertQuery & " DistItem_Last_Tran_No = " & Prop_Head_No
            ' Unlike the insert, a line without free quantity leaves the stored free scheme
            ' untouched, so an earlier scheme of 2 free for 10 survives a purchase with no free
            ' goods.
            If Val(Prop_Dtl_Free_Qty) > 0 Then
                Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Free_Qty = " & Prop_Dtl_Free_Qty
                Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Free_For = " & Prop_Dtl_Recd_Qty
            End If
            ' Detail values are concatenated without Val or invariant formatting. The department
            ' and TOT percent are not part of this update.
            Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Item_Disc_Perc = " & Prop_Dtl_Item_Disc_Perc
            Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Item_Disc2_Perc = " & Prop_Dtl_Item_Disc2_Perc
            Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Vat_Perc = " & Prop_Dtl_Vat_Perc
            Sql_InsertQuery = Sql_InsertQuery & ", DistItem_ROI = " & Prop_Dtl_ROI
            Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Cost = " & Prop_Dtl_Cost
            Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Selling = " & Prop_Dtl_Selling
            Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Mrp = " & Prop_Dtl_Mrp
            ' The batch-detail code is moved to this line's Tran_Id, so the master row follows the
            ' newest batch bought from this distributor.
            Sql_InsertQuery = Sql_InsertQuery & ", DistItem_BatchDtl_Code = " & Prop_Dtl_Tran_Id
            Sql_InsertQuery = Sql_InsertQuery & ", ts = getdate()"
            Sql_InsertQuery = Sql_InsertQuery & " where DistItem_Dist_Code = " & Prop_Head_Dist_Code
            Sql_InsertQuery = Sql_InsertQuery & " and DistItem_Item_Code = " & Prop_Dtl_Item_Code
            Sql_InsertQuery = Sql_InsertQuery & " and DistItem_Last_Tran_No <= " & Prop_Head_No
            Con_Tran.Execute(Sql_InsertQuery)
            ErrDesc = String.Empty
            Update_Dist_Item_Dtl = ErrDesc
        Catch ex As Exception
            Update_Dist_Item_Dtl = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Links the acknowledgement to this purchase by writing Purc_Head_No into PurAck_Purc_No on
    ''' each Tran_PurAck_Dtl row whose number, distributor, invoice number and invoice date all
    ''' match. If any of them differs, zero rows change and the method still returns an empty
    ''' string.
    ''' </summary>
    Public Function Update_Purchase_Acknowledgement(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim ErrDesc As String = String.Empty
        Try
            Sql_InsertQuery = "Update Tran_PurAck_Dtl set "
            Sql_InsertQuery = Sql_InsertQuery & " PurAck_Purc_No = " & Prop_Head_No
            Sql_InsertQuery = Sql_InsertQuery & " where PurAck_No = " & Prop_Head_AckNo
            Sql_InsertQuery = Sql_InsertQuery & " and PurAck_Dist_Code = " & Prop_Head_Dist_Code
            Sql_InsertQuery = Sql_InsertQuery & " and PurAck_Inv_No = '" & Replace(Prop_Head_Inv_no, "'", "''") & "'"
            ' The invoice date is matched in the same Sql_Date_Text form used when the header is
            ' inserted, so both sides compare identically formatted text.
            Sql_InsertQuery = Sql_InsertQuery & " and PurAck_Inv_Date = '" & Sql_Date_Text(Prop_Head_Inv_Dt) & "'"
            Con_Tran.Execute(Sql_InsertQuery)
            ErrDesc = String.Empty
            Update_Purchase_Acknowledgement = ErrDesc
        Catch ex As Exception
            Update_Purchase_Acknowledgement = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Marks the Tran_Lr_Dtl row identified by Purc_Head_LrNo and the invoice number as used by
    ''' this purchase. It stores the purchase number, sets Lr_Status to 1 and records the bundle
    ''' count as Lr_No_Of_Packages.
    ''' </summary>
    Public Function Update_LrEntry(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim ErrDesc As String = String.Empty
        Try
            Sql_InsertQuery = "Update Tran_Lr_Dtl set "
            Sql_InsertQuery = Sql_InsertQuery & " Lr_Purc_No = " & Prop_Head_No
            Sql_InsertQuery = Sql_InsertQuery & " ,Lr_Status=1"
            Sql_InsertQuery = Sql_InsertQuery & ", Lr_No_Of_Packages = " & Prop_Head_Lr_Bundles_Count
            Sql_InsertQuery = Sql_InsertQuery & " where Lr_Seq_No = " & Prop_Head_LrNo
            ' The invoice number must match as well, so a sequence number paired with a different
            ' invoice leaves the row unchanged without an error.
            Sql_InsertQuery = Sql_InsertQuery & " and Lr_Inv_No = '" & Replace(Prop_Head_Inv_no, "'", "''") & "'"
            Con_Tran.Execute(Sql_InsertQuery)
            ErrDesc = String.Empty
            Update_LrEntry = ErrDesc
        Catch ex As Exception
            Update_LrEntry = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Column list for Mast_Item_UOM_Batch, matched in order by the eight values in
    ''' Insert_Uom_Detail.
    ''' </summary>
    Private Function GetSql_Uom_Insert() As String
        Sql_InsertQuery = "Insert into Mast_Item_UOM_Batch "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " Uom_Item_Code, Uom_Code"
        Sql_InsertQuery = Sql_InsertQuery & ", Uom_Batch_Code, UOM_Selling"
        Sql_InsertQuery = Sql_InsertQuery & ", UOM_MRP, UOM_WS_Price1,UOM_WS_Price2,UOM_WS_Price3"
        Sql_InsertQuery = Sql_InsertQuery & " )"
        Return Sql_InsertQuery
    End Function
    ''' <summary>
    ''' Adds a unit-of-measure price row for an item batch from the Uom properties. Nothing in this
    ''' class calls it or Update_Uom_Details, so the caller decides which of the two applies.
    ''' </summary>
    Public Function Insert_Uom_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim ErrDesc As String = String.Empty
        Try
            Sql_FullQuery = GetSql_Uom_Insert()
            Sql_FullQuery = Sql_FullQuery & " values "
            ' Item code, UOM code and batch code lead the value list, matching the first three
            ' columns of GetSql_Uom_Insert.
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Head_Uom_Item_code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Uom_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Uom_Batch_code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Uom_Selling)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Uom_Mrp)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Uom_Ws1)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Uom_Ws2)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Uom_Ws3)
            Sql_FullQuery = Sql_FullQuery & ")"
            Con_Tran.Execute(Sql_FullQuery)
            ErrDesc = String.Empty
            Insert_Uom_Detail = ErrDesc
        Catch ex As Exception
            Insert_Uom_Detail = ex.Message
        End Try

    End Function
    ''' <summary>
    ''' Rewrites the selling price, MRP and three wholesale prices of the unit-of-measure row
    ''' identified by batch code and UOM code.
    ''' </summary>
    Public Function Update_Uom_Details(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim ErrDesc As String = String.Empty
        Try
            Sql_FullQuery = "Update MAst_Item_Uom_Batch Set"
            Sql_FullQuery &= " Uom_Selling=" & Val(Prop_Head_Uom_Selling)
            Sql_FullQuery &= ", Uom_Mrp=" & Val(Prop_Head_Uom_Mrp)
            Sql_FullQuery &= ", Uom_Ws_Price1=" & Val(Prop_Head_Uom_Ws1)
            Sql_FullQuery &= ", Uom_Ws_Price2=" & Val(Prop_Head_Uom_Ws2)
            Sql_FullQuery &= ", Uom_Ws_Price3=" & Val(Prop_Head_Uom_Ws3)
            ' The item code is not part of the match, so every row with this batch and UOM code is
            ' updated. A missing row gives zero updates and still an empty return.
            Sql_FullQuery &= " Where Uom_Batch_code=" & Val(Prop_Head_Uom_Batch_code)
            Sql_FullQuery &= " And Uom_Code=" & Val(Prop_Head_Uom_Code)
            Con_Tran.Execute(Sql_FullQuery)
            ErrDesc = String.Empty
            Update_Uom_Details = ErrDesc
        Catch ex As Exception
            Update_Uom_Details = ex.Message
        End Try
    End Function

#End Region

End Class
