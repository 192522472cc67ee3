' Writes the detail sections of an offer whose master code is already known. The sections are
' happy-hour windows, customer types, flyer images, the bill range, bought products with their
' category and variant members, and issued items with theirs. Each function copies one section
' from the form's controls into fields of the shared Cls_Mast_Offers object and calls that
' object's matching insert on the connection Con once per row. It returns an empty string on
' success, or the first error message. Prop_Offer_Type picks which grid feeds each section and
' which sections are skipped. Category rows are tied to their sub rows by the row's serial number
' made negative, so the main and sub writers must run with the same Code and the same grid
' contents.
Imports System.Data.SqlClient
Imports System.IO
Imports Bp_Panel
Imports ZendeNo
Partial Public Class FrmOffers
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds one PictureBox per flyer slot. Insert_Offer_Mast_Image casts its children by index, so
    ''' each of the first Lbl_Flyer.Tag children must be a PictureBox.
    ''' </summary>
    Private Pan_Image As New System.Windows.Forms.Panel
    ''' <summary>
    ''' Its Tag carries the number of flyer slots to save. A missing or non-numeric Tag reads as 0,
    ''' and then no images are saved.
    ''' </summary>
    Private Lbl_Flyer As New System.Windows.Forms.Label
    Dim Txt_Bill_From_Value As New ZendeNo.Bp_TextBox
    Dim Txt_Bill_To_Value As New ZendeNo.Bp_TextBox
    Dim Txt_Bill_Notify_Value As New ZendeNo.Bp_TextBox
    Dim Txt_Bill_Value As New ZendeNo.Bp_TextBox
    ''' <summary>
    ''' When any of these three boxes is cleared, its section writer returns an empty string at once
    ''' and writes no rows.
    ''' </summary>
    Dim Chk_Happy_Hours As New System.Windows.Forms.CheckBox
    Dim Chk_Cust_Type As New System.Windows.Forms.CheckBox
    Dim Chk_Flyer As New System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Both combos hold items with an itemdata_id. Its numeric value is stored as the bill operator
    ''' or the bill issue offer type, so each combo needs a selected item before saving.
    ''' </summary>
    Dim Cmb_Bill_Operator As New System.Windows.Forms.ComboBox
    Dim Cmb_Bill_Offer_Type As New System.Windows.Forms.ComboBox
    Dim Dgv_Happy_Hours As New Bp_Dgv
    Dim Clb_Cust_Type As New System.Windows.Forms.CheckedListBox 'Cust_type
    ''' <summary>
    ''' Holds the values of Prop_Offer_Type. OT_Bill skips every product and issue section.
    ''' OT_Customized makes the issue writers read Dgv_Get and stores the "ALL" and "COM" markers.
    ''' </summary>
    Enum Enum_Offer_Type As Integer
        OT_Bill = 1
        OT_Product = 2
        OT_Category = 3
        OT_Customized = 4
        OT_Variant = 5
    End Enum
    ''' <summary>
    ''' The grid column indices used with Dgv.Item (Sub New gives them their values).
    ''' </summary>
    Dim FlexHH_From_Time As Integer
    Dim FlexHH_To_Time As Integer
    Dim FlexBuy_Sno As Integer
    Dim FlexBuy_Buy_From_Qty As Integer
    Dim FlexBuy_Buy_To_Qty As Integer
    Dim FlexBuy_Get_Extra_Qty As Integer
    Dim FlexBuy_Get_Qty As Integer
    Dim FlexBuy_Buy_Code As Integer
    Dim FlexBuy_Buy_Prod_Code As Integer
    Dim FlexBuy_Get_Code As Integer
    Dim FlexBuy_Get_Prod_Code As Integer
    Dim FlexBuy_Buy_Offer_On_Code As Integer
    Dim FlexBuy_Buy_Operator_code As Integer
    Dim FlexBuy_Get_Offer_Type_code As Integer
    Dim FlexBuy_Get_Offer_Extra_Code As Integer
    ''' <summary>
    ''' This is the Dgv_Variant column that holds the batch code. The variant branches of both sub
    ''' writers skip rows where it reads 0.
    ''' </summary>
    Dim FlexVar_Batch_Code As Integer
    ''' <summary>
    ''' Writes one happy-hour row per grid row, each under the given offer Code.
    ''' </summary>
    Private Function Insert_Offer_Mast_Happy_Hours(Offer_Mast As Cls_Mast_Offers, Code As Long) As String
        Dim Str_Error As String = String.Empty
        Try
            If Chk_Happy_Hours.Checked = False Then Return Str_Error

            With Offer_Mast
                Dim I As Integer
                For I = 0 To Dgv_Happy_Hours.RowCount - 1
                    ' Rows missing either time are silently skipped rather than reported as
                    ' errors.
                    If Dgv_Happy_Hours.Item(FlexHH_From_Time, I).Value <> "" And Dgv_Happy_Hours.Item(FlexHH_To_Time, I).Value <> "" Then
                        ' The same object is reused for every row, and only these fields are reset
                        ' before each insert.
                        .Offer_HH_Offer_Code = Code
                        .Offer_HH_From_Time = Dgv_Happy_Hours.Item(FlexHH_From_Time, I).Value
                        .Offer_HH_To_Time = Dgv_Happy_Hours.Item(FlexHH_To_Time, I).Value
                        Str_Error = .Insert_Offer_Mast_Happy_Hours(Con)
                        ' The loop stops at the first failing row. Rows already inserted are not
                        ' undone here; the message is returned through the Catch.
                        If Str_Error <> String.Empty Then Throw New Exception(Str_Error)
                    End If
                Next
            End With
            Return Str_Error
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Writes every customer type in the list, checked or not. Checked types get status 1 and the
    ''' rest get 0, so the table holds the whole list for the offer.
    ''' </summary>
    Private Function Insert_Offer_Mast_Cust_Type(Offer_Mast As Cls_Mast_Offers, Code As Long) As String
        Dim Str_Error As String = String.Empty
        Try
            If Chk_Cust_Type.Checked = False Then Return Str_Error
            With Offer_Mast
                Dim I As Integer
                For I = 0 To Clb_Cust_Type.Items.Count - 1
                    .Offer_CT_Offer_Code = Code
                    ' Val turns the item's itemdata_id into the numeric type code. A non-numeric
                    ' id gives 0.
                    .Offer_CT_Type_Code = Val(Clb_Cust_Type.Items(I).itemdata_id)
                    .Offer_CT_Status = 0
                    If Clb_Cust_Type.GetItemChecked(I) = True Then .Offer_CT_Status = 1
                    Str_Error = .Insert_Offer_Mast_CustType(Con)
                    If Str_Error <> String.Empty Then Throw New Exception(Str_Error)
                Next
            End With
            Return Str_Error
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    Private Function Insert_Offer_Mast_Image(Offer_Mast As Cls_Mast_Offers, Code As Long) As String
        Dim Str_Error As String = String.Empty
        Dim FileName As String = ""
        Try
            ' Appending "" makes a Nothing Tag read as an empty string, so Val returns 0 and the
            ' method exits.
            If Chk_Flyer.Checked = False Or Val(Lbl_Flyer.Tag & "") = 0 Then Return Str_Error
            With Offer_Mast
                Dim I As Integer
                For I = 0 To Val(Lbl_Flyer.Tag & "") - 1
                    If CType(Pan_Image.Controls(I), PictureBox).Image IsNot Nothing Then
                        ' For example, Code 12 and the first slot (I = 0) give MyappPath &
                        ' "/Off_Flyer_12_1.Jpeg", and 1 is stored as the Sno. Slots without an
                        ' image are skipped, so the stored Sno values can have gaps.
                        FileName = ModConnect.MyappPath & "/Off_Flyer_" & Code & "_" & I + 1 & ".Jpeg"
                        ' Deleting the file first lets a second save for the same offer code
                        ' replace the earlier image.
                        If File.Exists(FileName) Then File.Delete(FileName)
                        CType(Pan_Image.Controls(I), PictureBox).Image.Save(FileName, Imaging.ImageFormat.Jpeg)
                        .Offer_Img_Offer_Code = Code
                        .Offer_Img_Sno = I + 1
                        .Offer_Img_FileName = FileName
                        Str_Error = .Insert_Offer_Mast_Image(Con)
                        If Str_Error <> String.Empty Then Throw New Exception(Str_Error)
                    End If
                Next
            End With
            Return Str_Error
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Writes the single bill-range row. Unlike the other writers it has no Try, so an exception
    ''' raised here reaches the caller instead of coming back as a message.
    ''' </summary>
    Private Function Insert_Offer_Mast_Bill(Offer_Mast As Cls_Mast_Offers, Code As Long) As String
        Dim Str_Error As String = String.Empty
        ' The section is skipped only when both amounts are 0. A range with just one bound set is
        ' still written.
        If Val(Txt_Bill_From_Value.Text & "") = 0 And Val(Txt_Bill_To_Value.Text & "") = 0 Then Return Str_Error
        With Offer_Mast
            .Offer_Bill_Offer_Code = Code
            .Offer_Bill_From_Amt = Val(Txt_Bill_From_Value.Text & "")
            .Offer_Bill_Notify_Amt = Val(Txt_Bill_Notify_Value.Text & "")
            ' Reads the selected combo item. This assumes SelectedIndex points at an existing
            ' item.
            .Offer_Bill_Operator = Val(Cmb_Bill_Operator.Items(Cmb_Bill_Operator.SelectedIndex).itemdata_id)
            .Offer_Bill_Satisfied = ""
            .Offer_Bill_To_Amt = Val(Txt_Bill_To_Value.Text & "")
            ' Customized offers mark the bill row with "COM". Every other type leaves it empty.
            If Prop_Offer_Type = Enum_Offer_Type.OT_Customized Then .Offer_Bill_Satisfied = "COM"
            Str_Error = .Insert_Offer_Mast_Bill(Con)
            Return Str_Error
        End With
    End Function
    ''' <summary>
    ''' Writes one product row per Dgv_Buy row. Bill offers have no product rows.
    ''' </summary>
    Private Function Insert_Offer_Mast_Product(Offer_Mast As Cls_Mast_Offers, Code As Long) As String
        Dim Str_Error As String = String.Empty
        Try
            If Prop_Offer_Type = Enum_Offer_Type.OT_Bill Then Return Str_Error
            Dim Str_On As String
            Dim Item_Code As Long
            With Offer_Mast
                For I As Integer = 0 To Dgv_Buy.RowCount - 1
                    Str_On = "DIRECT"
                    Item_Code = Val(Dgv_Buy.Item(FlexBuy_Buy_Prod_Code, I).Value)
                    ' Buy codes 1 to 5 mark a category row. The item code becomes the negative
                    ' Sno, so Sno 3 is stored as -3. Insert_Offer_Mast_Sub_Product uses the same
                    ' value as Sub_Code for that row's real product.
                    If Val(Dgv_Buy.Item(FlexBuy_Buy_Code, I).Value) >= 1 And Val(Dgv_Buy.Item(FlexBuy_Buy_Code, I).Value) <= 5 Then
                        Item_Code = Val(Dgv_Buy.Item(FlexBuy_Sno, I).Value) * -1
                    End If
                    ' Buy code 0 stores "ALL" for customized offers and "DIRECT" otherwise. Codes
                    ' 1 to 5 store "CATEGORY" and code 6 stores "VARIANT". Any other code keeps
                    ' the "DIRECT" default.
                    If Val(Dgv_Buy.Item(FlexBuy_Buy_Code, I).Value) = 0 Then
                        If Prop_Offer_Type = Enum_Offer_Type.OT_Customized Then Str_On = "ALL" Else Str_On = "DIRECT"
                    ElseIf Val(Dgv_Buy.Item(FlexBuy_Buy_Code, I).Value) >= 1 And Val(Dgv_Buy.Item(FlexBuy_Buy_Code, I).Value) <= 5 Then
                        Str_On = "CATEGORY"
                    ElseIf Val(Dgv_Buy.Item(FlexBuy_Buy_Code, I).Value) = 6 Then
                        Str_On = "VARIANT"
                    End If
                    .Offer_Prod_Exception = 0
                    .Offer_Prod_From_Value = Val(Dgv_Buy.Item(FlexBuy_Buy_From_Qty, I).Value)
                    .Offer_Prod_Item_Code = Val(Item_Code)
                    .Offer_Prod_Offer_Based_On = Val(Dgv_Buy.Item(FlexBuy_Buy_Offer_On_Code, I).Value)
                    .Offer_Prod_Offer_Code = Code
                    .Offer_Prod_Offer_On = Str_On
                    .Offer_Prod_Offer_Operator = Val(Dgv_Buy.Item(FlexBuy_Buy_Operator_code, I).Value)
                    .Offer_Prod_Sno = Val(Dgv_Buy.Item(FlexBuy_Sno, I).Value)
                    .Offer_Prod_To_Value = Val(Dgv_Buy.Item(FlexBuy_Buy_To_Qty, I).Value)
                    ' An offer-on code of 5 turns the row into an exception entry. Whatever the
                    ' grid held, the operator is forced to 1 and both bounds to 0.
                    If Val(Dgv_Buy.Item(FlexBuy_Buy_Offer_On_Code, I).Value) = 5 Then
                        .Offer_Prod_Exception = 1
                        .Offer_Prod_Offer_Operator = 1
                        .Offer_Prod_From_Value = 0
                        .Offer_Prod_To_Value = 0
                    End If
                    Str_Error = .Insert_Offer_Mast_Product(Con)
                    If Str_Error <> String.Empty Then Throw New Exception(Str_Error)
                Next
            End With
            Return Str_Error
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Writes the members behind category and variant rows of Dgv_Buy. Plain product rows add
    ''' nothing here.
    ''' </summary>
    Private Function Insert_Offer_Mast_Sub_Product(Offer_Mast As Cls_Mast_Offers, Code As Long) As String
        Dim Str_Error As String = String.Empty
        Dim Variant_Saved As Boolean = False
        Try
            If Prop_Offer_Type = Enum_Offer_Type.OT_Bill Then Return Str_Error
            With Offer_Mast
                For I As Integer = 0 To Dgv_Buy.RowCount - 1
                    If Val(Dgv_Buy.Item(FlexBuy_Buy_Code, I).Value) = 6 Then
                        ' The variant tags belong to the offer, not to a row (sub code -1), so
                        ' only the first variant row writes them.
                        If Variant_Saved Then Continue For
                        Variant_Saved = True
                        For K As Integer = 0 To Dgv_Variant.RowCount - 1
                            If Val(Dgv_Variant.Item(FlexVar_Batch_Code, K).Value) <> 0 Then
                                .Offer_SubProd_Offer_Code = Code
                                ' The category id stored here is the buy code, which is 6 in this
                                ' branch. Each variant batch code becomes its own sub row.
                                .Offer_SubProd_Category_Id = Val(Dgv_Buy.Item(FlexBuy_Buy_Code, I).Value)
                                .Offer_SubProd_Item_Code = Val(Dgv_Variant.Item(FlexVar_Batch_Code, K).Value)
                                .Offer_SubProd_Sub_Code = -1
                                Str_Error = .Insert_Offer_Mast_SubProduct(Con)
                                If Str_Error <> String.Empty Then Throw New Exception(Str_Error)
                            End If
                        Next
                    Else
                        ' For a category row, the real product code goes into the sub row.
                        ' Sub_Code repeats the negative Sno that the product row stored as its
                        ' item code, which is how the two rows are matched.
                        If Val(Dgv_Buy.Item(FlexBuy_Buy_Code, I).Value) >= 1 And Val(Dgv_Buy.Item(FlexBuy_Buy_Code, I).Value) <= 5 Then
                            .Offer_SubProd_Offer_Code = Code
                            .Offer_SubProd_Category_Id = Val(Dgv_Buy.Item(FlexBuy_Buy_Code, I).Value)
                            .Offer_SubProd_Item_Code = Val(Dgv_Buy.Item(FlexBuy_Buy_Prod_Code, I).Value)
                            .Offer_SubProd_Sub_Code = Val(Dgv_Buy.Item(FlexBuy_Sno, I).Value) * -1
                            Str_Error = .Insert_Offer_Mast_SubProduct(Con)
                            If Str_Error <> String.Empty Then Throw New Exception(Str_Error)
                        End If
                    End If
                Next
            End With
            Return Str_Error
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Writes one issue row that applies to the whole bill. It is skipped when the bill value box
    ''' reads 0.
    ''' </summary>
    Private Function Insert_Offer_Mast_Bill_Issue(Offer_Mast As Cls_Mast_Offers, Code As Long) As String
        Dim Str_Error As String = String.Empty
        Dim Str_On As String
        Dim Item_Code As Long
        Dim Offer_Type As Integer
        Dim Value As Integer
        Dim Extra_Code As Integer
        Dim Extra_Qty As Integer
        Try
            If Val(Txt_Bill_Value.Text) = 0 Then Return Str_Error
            With Offer_Mast
                ' Item code 0 with "All" means the issue is not tied to a product. Sno 1 is
                ' reserved for this row.
                Item_Code = 0 : Str_On = "All"
                Offer_Type = Val(Cmb_Bill_Offer_Type.Items(Cmb_Bill_Offer_Type.SelectedIndex).itemdata_id)
                Value = Val(Txt_Bill_Value.Text)
                ' Extra code 1 with extra quantity 0 gives this row no extra component.
                Extra_Code = 1 : Extra_Qty = 0
                .Offer_Issue_Offer_Code = Code
                .Offer_Issue_Sno = 1
                .Offer_Issue_Item_Code = Item_Code
                .Offer_Issue_Offer_On = Str_On
                .Offer_Issue_Offer_Satisfied = "All"
                .Offer_Issue_Offer_Type = Offer_Type
                .Offer_Issue_Value = Value
                .Offer_Issue_Extra_Code = Extra_Code
                .Offer_Issue_Extra_Qty = Extra_Qty
                Str_Error = .Insert_Offer_Mast_Issue(Con)
                If Str_Error <> String.Empty Then Throw New Exception(Str_Error)
            End With
            Return Str_Error
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Writes one issue row per row of the chosen grid. Its serial numbers are shifted so they fit
    ''' after the bill issue row.
    ''' </summary>
    Private Function Insert_Offer_Mast_Issue(Offer_Mast As Cls_Mast_Offers, Code As Long) As String
        Dim Str_Error As String = String.Empty
        Dim Str_On As String
        Dim Item_Code As Long
        Dim Offer_Type As Integer
        Dim Value As Double
        Dim Extra_Code As Integer
        Dim Extra_Qty As Integer
        Dim Bill_Value As Integer = 0
        Dim Dgv As New Bp_Dgv
        Try
            If Prop_Offer_Type = Enum_Offer_Type.OT_Bill Then Return Str_Error
            ' Product, category and variant offers read their issue data from Dgv_Buy. Customized
            ' offers read from Dgv_Get.
            If Prop_Offer_Type = Enum_Offer_Type.OT_Product Or Prop_Offer_Type = Enum_Offer_Type.OT_Category Or Prop_Offer_Type = Enum_Offer_Type.OT_Variant Then
                Dgv = Dgv_Buy
            Else
                Dgv = Dgv_Get
            End If
            ' When a bill value is entered, Bill_Value becomes 1 and shifts every row's Sno by
            ' one. A grid row with Sno 1 is stored as 2, leaving 1 to the bill issue row.
            If Val(Txt_Bill_Value.Text) <> 0 Then Bill_Value = 1
            With Offer_Mast
                For I As Integer = 0 To Dgv.RowCount - 1
                    ' The Get column indices are read even when Dgv is Dgv_Buy, so both grids must
                    ' have columns at those positions.
                    Item_Code = Val(Dgv.Item(FlexBuy_Get_Prod_Code, I).Value)
                    Str_On = "DIRECT"
                    Offer_Type = Val(Dgv.Item(FlexBuy_Get_Offer_Type_code, I).Value)
                    Value = Val(Dgv.Item(FlexBuy_Get_Qty, I).Value)
                    Extra_Code = Val(Dgv.Item(FlexBuy_Get_Offer_Extra_Code, I).Value)
                    Extra_Qty = Val(Dgv.Item(FlexBuy_Get_Extra_Qty, I).Value)
                    ' For offer type 3 the extra quantity becomes the value. For example, Get_Qty
                    ' 10 with Extra_Qty 2 and Extra_Code 1 stores Value 2 and Extra_Qty 0. With
                    ' any other extra code, Extra_Qty 2 is also kept.
                    If Offer_Type = 3 Then
                        Value = Extra_Qty
                        If Extra_Code = 1 Then Extra_Qty = 0
                    End If
                    ' Category issue rows take the negative Sno as their item code, the same link
                    ' scheme used for product rows. Insert_Offer_Mast_Sub_Issue writes the
                    ' matching Sub_Code.
                    If Val(Dgv.Item(FlexBuy_Get_Code, I).Value) >= 1 And Val(Dgv.Item(FlexBuy_Get_Code, I).Value) <= 5 Then
                        Item_Code = Val(Dgv.Item(FlexBuy_Sno, I).Value) * -1
                    End If
                    ' Offer_On is chosen from the get code by the same rules as the product rows,
                    ' including the "ALL" marker for customized offers.
                    If Val(Dgv.Item(FlexBuy_Get_Code, I).Value) = 0 Then
                        If Prop_Offer_Type = Enum_Offer_Type.OT_Customized Then Str_On = "ALL" Else Str_On = "DIRECT"
                    ElseIf Val(Dgv.Item(FlexBuy_Get_Code, I).Value) >= 1 And Val(Dgv.Item(FlexBuy_Get_Code, I).Value) <= 5 Then
                        Str_On = "CATEGORY"
                    ElseIf Val(Dgv.Item(FlexBuy_Get_Code, I).Value) = 6 Then
                        Str_On = "VARIANT"
                    End If
                    .Offer_Issue_Offer_Code = Code
                    .Offer_Issue_Sno = Val(Dgv.Item(FlexBuy_Sno, I).Value) + Val(Bill_Value)
                    .Offer_Issue_Item_Code = Item_Code
                    .Offer_Issue_Offer_On = Str_On
                    .Offer_Issue_Offer_Satisfied = "All"
                    .Offer_Issue_Offer_Type = Offer_Type
                    .Offer_Issue_Value = Value
                    .Offer_Issue_Extra_Code = Extra_Code
                    .Offer_Issue_Extra_Qty = Extra_Qty
                    Str_Error = .Insert_Offer_Mast_Issue(Con)
                    If Str_Error <> String.Empty Then Throw New Exception(Str_Error)
                Next
            End With
            Return Str_Error
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Writes the members behind category and variant issue rows. The grid is picked by the same
    ''' offer-type rule as Insert_Offer_Mast_Issue.
    ''' </summary>
    Private Function Insert_Offer_Mast_Sub_Issue(Offer_Mast As Cls_Mast_Offers, Code As Long) As String
        Dim Str_Error As String = String.Empty
        Dim Dgv As New Bp_Dgv
        Dim Variant_Saved As Boolean = False
        Try
            If Prop_Offer_Type = Enum_Offer_Type.OT_Bill Then Return Str_Error
            If Prop_Offer_Type = Enum_Offer_Type.OT_Product Or Prop_Offer_Type = Enum_Offer_Type.OT_Category Or Prop_Offer_Type = Enum_Offer_Type.OT_Variant Then
                Dgv = Dgv_Buy
            Else
                Dgv = Dgv_Get
            End If
            With Offer_Mast
                For I As Integer = 0 To Dgv.RowCount - 1
                    ' This test reads the first row's buy code for every I. When that code is 6,
                    ' the variant tags are written on the first pass and every later row is
                    ' skipped. Otherwise each row goes to the category branch.
                    If Val(Dgv.Item(FlexBuy_Buy_Code, 0).Value) = 6 Then
                        ' As for the sub products, the variant tags are written once.
                        If Variant_Saved Then Continue For
                        Variant_Saved = True
                        For K As Integer = 0 To Dgv_Variant.RowCount - 1
                            If Val(Dgv_Variant.Item(FlexVar_Batch_Code, K).Value) <> 0 Then
                                .Offer_SubIssue_Offer_Code = Code
                                ' The category id comes from the first row of Dgv_Buy, even when
                                ' Dgv is Dgv_Get.
                                .Offer_SubIssue_Sub_Category_Id = Val(Dgv_Buy.Item(FlexBuy_Buy_Code, 0).Value)
                                .Offer_SubIssue_Sub_Item_Code = Val(Dgv_Variant.Item(FlexVar_Batch_Code, K).Value)
                                .Offer_SubIssue_Sub_Code = -1
                                Str_Error = .Insert_Offer_Mast_SubIssue(Con)
                                If Str_Error <> String.Empty Then Throw New Exception(Str_Error)

                            End If
                        Next
                    Else
                        ' A category row stores its real product with Sub_Code set to the negative
                        ' Sno. This matches the item code that Insert_Offer_Mast_Issue wrote for
                        ' the same row, for example -2 for Sno 2.
                        If Val(Dgv.Item(FlexBuy_Get_Code, I).Value) >= 1 And Val(Dgv.Item(FlexBuy_Get_Code, I).Value) <= 5 Then
                            .Offer_SubIssue_Offer_Code = Code
                            .Offer_SubIssue_Sub_Category_Id = Val(Dgv.Item(FlexBuy_Get_Code, I).Value)
                            .Offer_SubIssue_Sub_Item_Code = Val(Dgv.Item(FlexBuy_Get_Prod_Code, I).Value)
                            .Offer_SubIssue_Sub_Code = Val(Dgv.Item(FlexBuy_Sno, I).Value) * -1
                            Str_Error = .Insert_Offer_Mast_SubIssue(Con)
                            If Str_Error <> String.Empty Then Throw New Exception(Str_Error)
                        End If
                    End If
                Next
            End With
            Return Str_Error
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
End Class
