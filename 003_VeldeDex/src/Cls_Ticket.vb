' Builds a point-of-sale ticket panel whose public properties are a thin layer over its child
' controls and a totals grid, Bp_InvTotal. Header figures such as discounts, service tax, service
' charge and loyalty values are kept both in Prop_ fields and in column 1 of Bp_InvTotal, at row
' indexes written as an offset plus 39. New_Ticket resets the ticket fields and header cells, then
' Ticket_Calc_Header recomputes totals from the item grid, shows only the summary labels whose
' values are nonzero, and refreshes tender details. Action methods such as Settle_Ticket pass the
' matching bottom button to Obj_Button_Selected, so calls from code take the same path as that
' button.
Imports System.ComponentModel
Imports VeldeDex.ClsTransaction
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports ZendeNo
Partial Public Class Cls_Ticket
    Inherits Panel
    ''' <summary>
    ''' Used only by the default Item property, which replaces it with a new Panel on every read.
    ''' </summary>
    Private Pan_Hold As Panel

    Private Pan_Top As Bp_Panel.Bp_Panel

    Private Pan_Status As Bp_Panel.Bp_Panel

    Private Pan_Order As Bp_Panel.Bp_Panel
    Private Order_lbl_Ord_No As Label
    Private Pan_Bottom As Panel

    Private Pan_Fill As Panel
    Private Pan_Item As Cls_ItemPanel
    Private Bp_Item As Bp_dataGridView
    ''' <summary>
    ''' Header cells are addressed as (column 1, offset + 39), e.g. Ticket_Dis_Perc writes (1, 43)
    ''' and Ticket_Dis_Amt writes (1, 44).
    ''' </summary>
    Private Bp_InvTotal As Bp_dataGridViewTotal



    '-----------------------
    Dim Prop_TenderType As String
    ''' <summary>
    ''' Backing values for the header properties below; most setters copy the value into a
    ''' Bp_InvTotal cell as well.
    ''' </summary>
    Dim Prop_Split_Count As Integer
    Dim Prop_Cash_Disc_Perc As Double
    Dim Prop_Cash_Disc_Amt As Double
    Dim Prop_SrvTax_Perc As Double
    Dim Prop_SrvTax_Amt As Double
    Dim Prop_SrvChrg_Perc As Double
    Dim Prop_SrvChrg_Amt As Double
    Dim Prop_Redeem_Dis As Double
    Dim Prop_Loyalty_Redeemed As Double
    Dim Prop_LoyaltyCode As Long
    Dim Prop_LoyaltyName As Long
    Dim Prop_Tax_Amt As Double
    Dim Prop_RoundOff_Amt As Double
    Dim Prop_Voucher_Code As Integer
    Dim Prop_Bill_No As Long
    Dim Prop_Ticket_No As Long
    Dim Prop_Bill_time As DateTime
    Dim Prop_Ticket_Paym_Result As String
    Dim Prop_Order_Type As Integer
    Dim Prop_Order_Type_Code As Integer
    Dim Prop_Is_Bill As Boolean
    Dim Prop_With_KOT As Integer

    ''' <summary>
    ''' Only one of the three conditions checked by Ticket_Loylaty_Avail; the other two come from
    ''' the customer view.
    ''' </summary>
    Dim Prop_Loylaty_Avail As Boolean
    Dim Prop_Show_Stock As Boolean
    '----------------------

    Dim XmlDir As String
    Dim XmlFileName As String
    ''' <summary>
    ''' Returns the total text box's raw string, not a parsed number.
    ''' </summary>
    Public ReadOnly Property Ticket_Net_Amount As Object
        Get
            Ticket_Net_Amount = Bot_Txt_Total.Text
        End Get
    End Property
    ''' <summary>
    ''' Positive means still owed, negative means change to return: total 250 and collected 300 give
    ''' -50.
    ''' </summary>
    Public ReadOnly Property Tender_Balance As Object
        Get
            Tender_Balance = Val(Bot_Txt_Total.Text) - Val(Bot_Txt_Collected.Text)
        End Get
    End Property

    ''' <summary>
    ''' Setting this also redraws the balance line, so assign it after Bot_Txt_Total holds the
    ''' current total.
    ''' </summary>
    Public Property Tender_Collected As Object
        Get
            Tender_Collected = Bot_Txt_Collected.Text
        End Get
        Set(value As Object)
            Bot_Txt_Collected.Text = value
            ' The balance is shown unsigned; the sign only picks the label below. Total 250 and
            ' collected 200 give 50 with "Pending :" in red, while collected 300 gives 50 with
            ' "Return :".
            Bot_Txt_Balance.Text = Format(Math.Abs(Val(Bot_Txt_Total.Text) - Val(Bot_Txt_Collected.Text)), Format_AmtWithPaise)
            If Val(Bot_Txt_Total.Text) - Val(Bot_Txt_Collected.Text) > 0 Then
                Bot_Lbl_Balance.ForeColor = Color.Red
                Bot_Txt_Balance.ForeColor = Color.Red
                Bot_Lbl_Balance.Text = "Pending :"
            Else
                Bot_Lbl_Balance.ForeColor = MyTheme.UserColourBoldBackColor
                Bot_Txt_Balance.ForeColor = MyTheme.UserColourBoldBackColor
                Bot_Lbl_Balance.Text = "Return :"
            End If
            Bot_Pan_Balance.Controls("Panlbl_Total").Visible = True
            Bot_Pan_Balance.Controls("PanLbl_Balance").Visible = True
            Bot_Pan_Balance.Controls("PanLbl_Collected").Visible = True

            ' Val("") is 0, so clearing the collected amount also takes this branch: only the
            ' balance line stays visible, relabelled "Total".
            If Val(value) = 0 Then
                Bot_Pan_Balance.Controls("Panlbl_Total").Visible = False
                Bot_Pan_Balance.Controls("PanLbl_Collected").Visible = False
                Bot_Lbl_Balance.ForeColor = Color.Red
                Bot_Txt_Balance.ForeColor = Color.Red
                Bot_Lbl_Balance.Text = "Total"
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the collected label's text rather than the stored Prop_TenderType, so a
    ''' value set here is read back only through that label.
    ''' </summary>
    Public Property Tender_Type As Object
        Get
            Tender_Type = Bot_Lbl_Collected.Text
        End Get
        Set(value As Object)
            Prop_TenderType = value
            Show_TenderDetails()
        End Set
    End Property

    Public Property Show_Stock As Boolean
        Get
            Show_Stock = Prop_Show_Stock
        End Get
        Set(value As Boolean)
            Prop_Show_Stock = value
        End Set
    End Property

    Public Property Ticket_Dis_Perc As Double
        Get
            Ticket_Dis_Perc = Prop_Cash_Disc_Perc
        End Get
        Set(value As Double)
            ' When this check fails, both the field and the grid cell keep their old values; the
            ' same guard is used by each discount, tax, charge and loyalty setter.
            If Not Is_Pan_Item_Enabled() Then Exit Property
            Prop_Cash_Disc_Perc = Val(value)

            ' Row 43 holds the cash discount percentage.
            Bp_InvTotal(1, 4 + 39).Value = Prop_Cash_Disc_Perc
        End Set
    End Property

    Public Property Ticket_Dis_Amt As Double
        Get
            Ticket_Dis_Amt = Prop_Cash_Disc_Amt
        End Get
        Set(value As Double)
            If Not Is_Pan_Item_Enabled() Then Exit Property
            Prop_Cash_Disc_Amt = value

            Dim Dis_Perc As Double
            ' The percentage is derived only when an amount is given and no percentage is already
            ' held. With amount 25 and a gross of 500 in row 40, it is 25 * 100 / 500 = 5.
            ' Otherwise Dis_Perc keeps its default 0, and that 0 is what is written to row 43.
            If Val(Prop_Cash_Disc_Amt) <> 0 And Val(Prop_Cash_Disc_Perc) = 0 Then
                ' Val returns Double, so an empty or zero row 40 gives Infinity here rather than
                ' an exception.
                Dis_Perc = Val(Prop_Cash_Disc_Amt) * 100 / Val(Bp_InvTotal(1, 1 + 39).Value)
                Dis_Perc = Math.Round(Dis_Perc, 4)
            End If


            Bp_InvTotal(1, 4 + 39).Value = Dis_Perc
            Bp_InvTotal(1, 5 + 39).Value = Prop_Cash_Disc_Amt

            ' Tags the amount row "Edit" to mark that it was set through this property.
            Bp_InvTotal.Rows(5 + 39).Tag = "Edit"
        End Set
    End Property

    Public Property Ticket_SrvTax_Perc As Double
        Get
            Ticket_SrvTax_Perc = Prop_SrvTax_Perc
        End Get
        Set(value As Double)
            If Not Is_Pan_Item_Enabled() Then Exit Property
            Prop_SrvTax_Perc = Val(value)
            Bp_InvTotal(1, 18 + 39).Value = Prop_SrvTax_Perc
        End Set
    End Property

    Public Property Ticket_SrvChrg_Perc As Double
        Get
            Ticket_SrvChrg_Perc = Prop_SrvChrg_Perc
        End Get
        Set(value As Double)
            If Not Is_Pan_Item_Enabled() Then Exit Property
            Prop_SrvChrg_Perc = Val(value)
            Bp_InvTotal(1, 38 + 39).Value = Prop_SrvChrg_Perc
        End Set
    End Property

    Public Property Ticket_Redeem_Dis As Double
        Get
            Ticket_Redeem_Dis = Prop_Redeem_Dis
        End Get
        Set(value As Double)
            If Not Is_Pan_Item_Enabled() Then Exit Property
            Prop_Redeem_Dis = value
            Bp_InvTotal(1, 42 + 39).Value = Prop_Redeem_Dis
        End Set
    End Property

    Public Property Ticket_Loyalty_Redeemed As Double
        Get
            Ticket_Loyalty_Redeemed = Prop_Loyalty_Redeemed
        End Get
        Set(value As Double)
            If Not Is_Pan_Item_Enabled() Then Exit Property
            Prop_Loyalty_Redeemed = value
            Bp_InvTotal(1, 62 + 39).Value = Prop_Loyalty_Redeemed
        End Set
    End Property

    Public Property Ticket_LoyaltyCode As Long
        Get
            Ticket_LoyaltyCode = Prop_LoyaltyCode
        End Get
        Set(value As Long)
            If Not Is_Pan_Item_Enabled() Then Exit Property
            Prop_LoyaltyCode = value
            ' -14 + 39 gives row 25, which lies outside the 40 to 91 range that New_Ticket blanks;
            ' the same holds for row 26 below and for row 101 used by Ticket_Loyalty_Redeemed.
            Bp_InvTotal(1, -14 + 39).Value = Prop_LoyaltyCode
        End Set
    End Property
    Public Property Ticket_LoyaltyName As Long
        Get
            Ticket_LoyaltyName = Prop_LoyaltyName
        End Get
        Set(value As Long)
            If Not Is_Pan_Item_Enabled() Then Exit Property
            Prop_LoyaltyName = value
            Bp_InvTotal(1, -13 + 39).Value = Prop_LoyaltyName
        End Set
    End Property

    Public Property Ticket_is_DelivChrg As Boolean
        Get
            Ticket_is_DelivChrg = Prop_is_DelivChrg
        End Get
        Set(value As Boolean)
            If Not Is_Pan_Item_Enabled() Then Exit Property
            ' Any nonzero Val result is stored as True.
            Prop_is_DelivChrg = If(Val(value) = 0, False, True)
        End Set
    End Property
    ''' <summary>
    ''' Disables the top and item areas together, leaving the bottom panel usable.
    ''' </summary>
    Public Property Ticket_Enable As Boolean
        Get
            Ticket_Enable = Pan_Top.Enabled
        End Get
        Set(value As Boolean)
            Pan_Top.Enabled = value
            Pan_Fill.Enabled = value
        End Set
    End Property

    Public Property Split_Count As Integer
        Get
            Split_Count = Prop_Split_Count
        End Get
        Set(value As Integer)
            Prop_Split_Count = value
            Show_TenderDetails()
        End Set
    End Property

    ''' <summary>
    ''' The note line in the balance panel is shown only while the text is non-empty;
    ''' Ticket_Unlock_Reason uses the same rule for its own line.
    ''' </summary>
    Public Property Ticket_Note As String
        Get
            Ticket_Note = Bot_Txt_Note.Text
        End Get
        Set(value As String)
            Bot_Txt_Note.Text = value
            If value <> "" Then
                Bot_Pan_Balance.Controls("Panlbl_Note").Visible = True
            Else
                Bot_Pan_Balance.Controls("Panlbl_Note").Visible = False
            End If
        End Set
    End Property

    Public Property Ticket_Unlock_Reason As String
        Get
            Ticket_Unlock_Reason = Bot_Txt_Unlock.Text
        End Get
        Set(value As String)
            Bot_Txt_Unlock.Text = value
            If value <> "" Then
                Bot_Pan_Balance.Controls("Panlbl_Unlock").Visible = True
            Else
                Bot_Pan_Balance.Controls("Panlbl_Unlock").Visible = False
            End If
        End Set
    End Property

    Public ReadOnly Property Item_Note As String
        Get
            Item_Note = Get_ItemNote()
        End Get
    End Property

    Public Property Table_Dv As DataView
        Get
            Table_Dv = Prop_Table_Dv
        End Get
        Set(value As DataView)
            Prop_Table_Dv = value
            Show_Table_Data()
        End Set
    End Property

    Public Property Cust_Dv As DataView
        Get
            Cust_Dv = Prop_Cust_Dv
        End Get
        Set(value As DataView)
            Prop_Cust_Dv = value
            Show_Table_Data()
        End Set
    End Property

    Public Property Tran_Date As DateTime
        Get
            Tran_Date = DtpBillDt.Value
        End Get
        Set(value As DateTime)
            ' The date is set first, then replaced by the first session row's Sess_Date when
            ' Check_Session_Exist returns any row, so an open session takes priority over the
            ' caller's date.
            DtpBillDt.Value = value
            Dim Dv_Sess As New DataView
            Dv_Sess = Check_Session_Exist() ' Get Session Date
            If Dv_Sess.Count > 0 Then DtpBillDt.Value = Dv_Sess(0)("Sess_Date")
        End Set
    End Property

    ''' <summary>
    ''' Assigning a bill number immediately calls Fill_Bill_Data with the new value.
    ''' </summary>
    Public Property Bill_No As Long
        Get
            Bill_No = Prop_Bill_No
        End Get
        Set(value As Long)
            Prop_Bill_No = value
            Fill_Bill_Data()
        End Set
    End Property

    Public Property Ticket_Paym_Result As String
        Get
            Ticket_Paym_Result = Prop_Ticket_Paym_Result
        End Get
        Set(value As String)
            Prop_Ticket_Paym_Result = value
        End Set
    End Property

    Public Property Ticket_Is_Bill As Boolean
        Get
            Ticket_Is_Bill = Prop_Is_Bill
        End Get
        Set(value As Boolean)
            Prop_Is_Bill = value
        End Set
    End Property

    Public Property Ticket_Is_EditBill As Boolean
        Get
            Ticket_Is_EditBill = Prop_Is_EditBill
        End Get
        Set(value As Boolean)
            Prop_Is_EditBill = value
        End Set
    End Property

    Public Property Ticket_With_KOT As Integer
        Get
            Ticket_With_KOT = Prop_With_KOT
        End Get
        Set(value As Integer)
            Prop_With_KOT = value
        End Set
    End Property

    ''' <summary>
    ''' Set Ticket_With_KOT before this property, because the button caption below reads
    ''' Prop_With_KOT at the moment of assignment.
    ''' </summary>
    Public Property Ticket_Order_Type As Integer
        Get
            Ticket_Order_Type = Prop_Order_Type
        End Get
        Set(value As Integer)
            Prop_Order_Type = value
            If Top_lbl_Table IsNot Nothing Then
                ' Order type 1 labels the top field "Table :"; every other type labels it "Stew
                ' :".
                If Prop_Order_Type = 1 Then
                    Top_lbl_Table.Text = "Table :"
                Else
                    Top_lbl_Table.Text = "Stew :"
                End If
            End If
            Bot_Btn_Update.Label_Text = "F6 Confirm KOT"
            ' With KOT 0 or order type 3 the F6 button reads "F6 Update"; otherwise it stays "F6
            ' Confirm KOT".
            If Prop_With_KOT = 0 Or Prop_Order_Type = 3 Then Bot_Btn_Update.Label_Text = "F6 Update"
        End Set
    End Property
    Public Property Ticket_Order_Type_Code As Integer
        Get
            Ticket_Order_Type_Code = Prop_Order_Type_Code
        End Get
        Set(value As Integer)
            Prop_Order_Type_Code = value
        End Set
    End Property
    Public Property Steward_Dv As DataView
        Get
            Steward_Dv = Prop_Steward_Dv
        End Get
        Set(value As DataView)
            Prop_Steward_Dv = value
        End Set
    End Property

    Public ReadOnly Property Ticket_No As Long
        Get
            ' Round-trips the Long through Val's Double before returning it as Long.
            Ticket_No = Val(Prop_Ticket_No)
        End Get

    End Property
    Public ReadOnly Property Ticket_Loylaty_Avail As Boolean
        Get
            ' And does not short-circuit, so Prop_Cust_Dv must have at least one row even when
            ' Prop_Loylaty_Avail is False. Appending "" turns DBNull into "", which Val reads as
            ' 0.
            If Prop_Loylaty_Avail = True And Val(Prop_Cust_Dv(0)("Cust_Code") & "") > 0 And Val(Prop_Cust_Dv(0)("Cust_Loyalty_Allowed") & "") = 1 Then
                Ticket_Loylaty_Avail = True
            Else
                Ticket_Loylaty_Avail = False
            End If
        End Get
    End Property
    ''' <summary>
    ''' Order matters: totals are recomputed from the Qty column into Bp_InvTotal first, then the
    ''' summary labels and tender details are redrawn from the refreshed state.
    ''' </summary>
    Sub Ticket_Calc_Header()
        CalcTotal(Bp_Item, Bp_Item.Get_Column_Index("Qty"), 0, "", Bp_InvTotal, True, True, 2, False, "")
        Show_Hide_Header_panel()
        Show_TenderDetails()
    End Sub
    ''' <summary>
    ''' Each summary line is visible exactly when its stored value is nonzero; for discount, either
    ''' the percentage or the amount is enough.
    ''' </summary>
    Private Sub Show_Hide_Header_panel()
        If Val(Prop_Cash_Disc_Perc) <> 0 Or Val(Prop_Cash_Disc_Amt) <> 0 Then
            Bot_Pan_Balance.Controls("Panlbl_Discount").Visible = True
        Else : Bot_Pan_Balance.Controls("Panlbl_Discount").Visible = False
        End If
        If Val(Prop_Redeem_Dis) <> 0 Then
            Bot_Pan_Balance.Controls("Panlbl_LoyRedeem").Visible = True
        Else : Bot_Pan_Balance.Controls("Panlbl_LoyRedeem").Visible = False
        End If
        If Val(Prop_SrvTax_Perc) <> 0 Then
            Bot_Pan_Balance.Controls("Panlbl_ServiceTax").Visible = True
        Else : Bot_Pan_Balance.Controls("Panlbl_ServiceTax").Visible = False
        End If
        If Val(Prop_SrvChrg_Perc) <> 0 Then
            Bot_Pan_Balance.Controls("Panlbl_ServiceCharge").Visible = True
        Else : Bot_Pan_Balance.Controls("Panlbl_ServiceCharge").Visible = False

        End If
        If Val(Prop_Tax_Amt) <> 0 Then
            Bot_Pan_Balance.Controls("Panlbl_Tax").Visible = True
        Else : Bot_Pan_Balance.Controls("Panlbl_Tax").Visible = False
        End If
        If Val(Prop_RoundOff_Amt) <> 0 Then
            Bot_Pan_Balance.Controls("Panlbl_RoundOff").Visible = True
        Else : Bot_Pan_Balance.Controls("Panlbl_RoundOff").Visible = False
        End If

    End Sub
    Public Sub New_Ticket()
        Ticket_Is_Bill = False
        ' This reads the previous ticket's payment result before it is cleared at the end of this
        ' method, so keep it ahead of that reset.
        If Ticket_Paym_Result <> "" Then Ticket_Is_Bill = True

        Prop_Is_EditBill = False
        Prop_Ticket_No = 0
        Prop_Bill_No = 0
        Prop_TenderType = ""

        Pan_Status.Controls("Panlbl_FirstOrder").Visible = False
        Pan_Status.Controls("Panlbl_LastOrder").Visible = False
        Top_lbl_OrdNo.Tag = "" ' bill code
        Top_lbl_OrdNo.Text = ""
        Top_Txt_Status.Text = "New"
        Top_Txt_Status.Tag = ""
        Ticket_Enable = True
        ' These resets go through the guarded setters, so they take effect only when
        ' Is_Pan_Item_Enabled returns True.
        Ticket_Dis_Amt = 0
        Ticket_Dis_Perc = 0
        Ticket_SrvTax_Perc = 0
        Ticket_SrvChrg_Perc = 0
        Ticket_Redeem_Dis = 0
        Ticket_Loyalty_Redeemed = 0
        Ticket_LoyaltyCode = 0
        Ticket_LoyaltyName = 0
        Ticket_Note = ""
        Ticket_Unlock_Reason = ""
        Split_Count = 0
        ' Assigning "" runs the Tender_Collected setter's zero branch, which leaves only the
        ' "Total" line in the balance panel.
        Tender_Collected = ""
        Tender_Type = ""
        Ticket_Paym_Result = ""

        ' Removes every control in the fill panel and empties the item grid before totals are
        ' recomputed.
        Pan_Fill.Controls.Clear()
        Bp_Item.RowCount = 0

        Bot_Txt_Balance.Text = ""
        Bot_Txt_Total.Text = ""
        Bot_Lbl_Discount.Text = ""
        Bot_Txt_Discount.Text = ""
        Bot_Txt_LoyRedeem.Text = ""
        Bot_Txt_Tax.Text = ""
        Bot_Txt_RoundOff.Text = ""
        With Bp_InvTotal
            ' Ensures column 1 exists before the loop writes to it.
            .ColumnCount = 2
            ' Blanks header rows 40 to 91; rows 25, 26 and 101, used by the loyalty setters, are
            ' reset only through those setters.
            For i As Integer = 40 To 91 'header total
                .Item(1, i).Value = ""
            Next
        End With
        ' Recomputes on the emptied grid so the summary labels and tender details match a blank
        ' ticket.
        Ticket_Calc_Header()

        Check_Selected(True)
    End Sub

    ''' <summary>
    ''' Each of these wrappers passes its button and an empty DataView to Obj_Button_Selected, the
    ''' same routine used for that button.
    ''' </summary>
    Sub Settle_Ticket()
        Obj_Button_Selected(Bot_Btn_Settle, New DataView)
    End Sub
    Sub Exit_Ticket()
        Obj_Button_Selected(Bot_Btn_Exit, New DataView)
    End Sub

    Sub Update_Ticket()
        Obj_Button_Selected(Bot_Btn_Update, New DataView)
    End Sub

    Sub Add_Ticket()
        Obj_Button_Selected(Bot_Btn_NewTicket, New DataView)
    End Sub
    Sub Print_Ticket()
        Obj_Button_Selected(Bot_Btn_Print, New DataView)
    End Sub
    Sub Clear_Ticket()
        Obj_Button_Selected(Bot_Btn_Clear, New DataView)
    End Sub

    ''' <summary>
    ''' Does not look up an existing control: every read creates a new empty Panel with the given
    ''' name.
    ''' </summary>
    Default Friend ReadOnly Property Item(ByVal _Name As String) As Object
        Get
            Pan_Hold = New Panel
            With Pan_Hold
                .Name = _Name
            End With
            Item = Pan_Hold
        End Get
    End Property
    ''' <summary>
    ''' Category and Description only group and describe these events in the designer's property
    ''' grid; they do not change how the events are raised.
    ''' </summary>
    <Category("BP Event"), Description("On form Save Selection Event")>
    Public Event Ticket_Exit As Ticket_ExitEventHandler
    <Category("BP Event"), Description("On form exit")>
    Public Event Settlment_Selected As Settlment_SelectedEventHandler
    <Category("BP Event"), Description("On form exit")>
    Public Event Ticket_Function As Ticket_FunctionEventHandler
    <Category("BP Event"), Description("On form exit")>
    Public Event Ticket_Status As Ticket_StatusEventHandler
    <Category("BP Event"), Description("On form exit")>
    Public Event Ticket_Total As Ticket_TotalEventHandler

    <Category("BP Event"), Description("On form exit")>
    Public Event Ticket_Cust_Dv As Ticket_Cust_DvEventHandler
End Class
