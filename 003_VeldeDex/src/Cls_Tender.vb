' Takes payment for a bill. After the host sets the total and options and calls On_CreateControl,
' the panel builds one of two layouts: a full one with denomination, keypad, tender and
' discount/split/exact/close buttons, or a compact one when Show_Only_Cash is set. Tender master
' rows are loaded into DgvTender, an off-screen grid that holds the amount for each tender. A
' tender press validates the entered amount against the pending balance and writes it into that
' tender's row. CalcTotal then recomputes collected and balance, rebuilds Payment_Result and
' raises Tender_Status. Show_Only_Cash, Tender_Hide_Tender_List and Tender_Customer_Code are read
' only during On_CreateControl.
Imports ZendeNo

Public Class Cls_Tender
    Inherits Panel
    ''' <summary>
    ''' Raised only from Obj_KeyDown when Enter is pressed in the compact layout's entry box, or
    ''' when Btn_Correct simulates that key, and it carries the box's text.
    ''' </summary>
    Public Event Search_EnterPressed(_Text As String)
    Public Event KeyPressed_Up(KeyPressed As Keys)
    Public Event KeyPressed_Down(KeyPressed As Keys)
    ''' <summary>
    ''' Ticket_Update, Ticket_Exit and Ticket_Settle pass function keys from the entry box to the
    ''' host: F6 updates, F12, F2, F4 and F7 exit, and F10 settles. Only the compact layout's
    ''' handler forwards F10.
    ''' </summary>
    Public Event Ticket_Update(KeyPressed As Keys)
    Public Event Ticket_Exit(KeyPressed As Keys)
    Public Event Ticket_Settle(KeyPressed As Keys)
    Public Event Search_TextChanged(Sender As Object, e As System.EventArgs)
    ''' <summary>
    ''' Raised at the end of every CalcTotal. It carries the serialized payment rows, one "name:
    ''' amount" line for each tender with a non-zero amount, and the collected text, which is blank
    ''' when nothing is collected.
    ''' </summary>
    Public Event Tender_Status(Tender_Payment_Result As String, Tender_Type As String, Tender_Collected As String)
    ''' <summary>
    ''' Raised by the close button with the payment result and the total, collected and balance
    ''' texts exactly as displayed.
    ''' </summary>
    Public Event Tender_Exit(Tender_Result As String, Total_Amt As String, Collected_Amt As String, Pending_Amt As String)
    ''' <summary>
    ''' Carries the discount value from the entry box. Is_Perc is True for the percent button and
    ''' False for the amount button. A zero value is sent when an existing discount is cancelled.
    ''' </summary>
    Public Event Tender_Discount(Discount_Amt As Double, Is_Perc As Boolean)
    ''' <summary>
    ''' Carries the whole-number count computed from the entry box; a count of 0 returns the split
    ''' button to its plain label.
    ''' </summary>
    Public Event Tender_Split(Split_Count As Integer)
    ''' <summary>
    ''' Supplies the colours used by the buttons and labels. Its UserColourTheme is set at the start
    ''' of On_CreateControl, so every getter that reads a colour afterwards follows that theme.
    ''' </summary>
    Dim MyTheme As New Cls_ColorTheme
    Dim Pan_ExpDenom As Cls_BtnPanel
    Dim Pan_TenderType As Cls_BtnPanel
    Dim Pan_keyPad As Cls_KeyPad
    Dim Pan_Bottom As Panel
    Dim Lbl_Total As Label
    Dim Txt_Total As Label
    Dim Lbl_Collect As Label
    ''' <summary>
    ''' Neither layout adds this label to the panel. Its Text still holds the formatted collected
    ''' total written by CalcTotal, and the discount buttons read it to test whether anything has
    ''' been collected.
    ''' </summary>
    Dim Txt_Collect As Label = New Label
    Dim Txt_Search As Bp_TextBox
    Dim Lbl_Balance As Label
    Dim Txt_Balance As Label
    Dim Btn_Correct As Cls_Button
    Dim Btn_Clear As Cls_Button
    Dim Btn_Dis_Perc As Cls_Button
    Dim Btn_Dis_Amt As Cls_Button
    Dim Btn_Split As Cls_Button
    Dim Btn_Exact As Cls_Button
    Dim Btn_Close As Cls_Button
    ''' <summary>
    ''' Off-screen working table with one row per Mast_Tender row in Displayorder, padded to at
    ''' least 20 rows. Columns used: 0 numbered description, 1 and 17 the tendered amount, 2
    ''' TenderType, 3 ledger (customer code for type 3), 7 excess-tender flag, 14 amount copy for
    ''' cheque, coupon and card, 16 summed by CalcTotal, 19 Tid_pk, 22 and 31 bank or coupon name,
    ''' 33 change due.
    ''' </summary>
    Dim DgvTender As DataGridView = New DataGridView
    Dim Prop_Customer_code As Long = 0
    ''' <summary>
    ''' Comma list of Tid_Pk values to hide, supplied by the host. FillTenderDetail replaces it with
    ''' the RowFilter expression it builds, so reading the property afterwards returns that
    ''' expression instead.
    ''' </summary>
    Dim Prop_Hide_Tender_List As String = ""
    Dim Prop_Show_Only_Cash As Boolean = False
    ''' <summary>
    ''' Bill total. Txt_Total displays it, and the balance arithmetic in CalcTotal and the zero
    ''' check in Exitscreen read Txt_Total rather than this field.
    ''' </summary>
    Dim Prop_Total_Amount As Double = 0
    Dim Prop_Cash_Disc_Perc As Double = 0
    Dim Prop_Cash_Disc_Amt As Double = 0
    Dim Prop_Split_Count As Integer = 0
    ''' <summary>
    ''' Serialized used tender rows, rebuilt by Set_TenderData; the separators are described there.
    ''' </summary>
    Dim Prop_Payment_Result As String = ""
    ''' <summary>
    ''' Tender list shared with Pan_TenderType. FillTenderDetail replaces this instance and sets its
    ''' RowFilter, so it must run before either tender panel getter binds to it.
    ''' </summary>
    Dim Tender_Dv As New DataView
    Property Tender_Hide_Tender_List As String
        Get
            Tender_Hide_Tender_List = Prop_Hide_Tender_List
        End Get
        Set(value As String)
            Prop_Hide_Tender_List = value
        End Set
    End Property
    ''' <summary>
    ''' Stored in a Long field. FillTenderDetail copies it into column 3 of TenderType 3 rows, so it
    ''' has to be set before On_CreateControl.
    ''' </summary>
    Property Tender_Customer_Code As Integer
        Get
            Tender_Customer_Code = Prop_Customer_code
        End Get
        Set(value As Integer)
            Prop_Customer_code = value
        End Set
    End Property
    Property Tender_Total_Amount As Double
        Get
            Tender_Total_Amount = Prop_Total_Amount
        End Get
        Set(value As Double)
            Prop_Total_Amount = value
            ' Resets the total and balance texts to the full amount in Pending state and refreshes
            ' the split share. It writes to the labels, so it relies on On_CreateControl having
            ' built them.
            Reset_Total()
        End Set
    End Property
    Property Tender_Cash_Disc_Perc As Double
        Get
            Tender_Cash_Disc_Perc = Prop_Cash_Disc_Perc
        End Get
        Set(value As Double)
            Prop_Cash_Disc_Perc = value
            ' Refreshes the text on Btn_Dis_Perc. In the compact layout the Show_ methods return
            ' at once, because those buttons are never built there.
            Show_Cash_Disc_Perc()
        End Set
    End Property
    Property Tender_Cash_Disc_Amt As Double
        Get
            Tender_Cash_Disc_Amt = Prop_Cash_Disc_Amt
        End Get
        Set(value As Double)
            Prop_Cash_Disc_Amt = value
            Show_Cash_Disc_Amt()
        End Set
    End Property
    Property Tender_Split_Count As Integer
        Get
            Tender_Split_Count = Prop_Split_Count
        End Get
        Set(value As Integer)
            Prop_Split_Count = value
            Show_Split_Data()
        End Set
    End Property
    ''' <summary>
    ''' On_CreateControl reads it to choose the layout, and FillTenderDetail reads it to limit the
    ''' tender list to TenderType 1 and 4 rows whose Hide is 0. Changing it after creation does not
    ''' rebuild the panel.
    ''' </summary>
    Public Property Show_Only_Cash
        Get
            Return Prop_Show_Only_Cash
        End Get
        Set(value)
            Prop_Show_Only_Cash = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the entry box of whichever layout was built; before On_CreateControl the field is
    ''' Nothing.
    ''' </summary>
    ReadOnly Property Get_TextBox As Bp_TextBox
        Get
            Return Txt_Search
        End Get
    End Property
    ReadOnly Property Search_Text()
        Get
            Return Txt_Search.Text
        End Get
    End Property
    ''' <summary>
    ''' The tag records how the current text was produced: "Denom" after denomination buttons,
    ''' "Exact" after the Exact button, and empty for typed or keypad input.
    ''' </summary>
    ReadOnly Property Search_Tag()
        Get
            Return Txt_Search.Tag
        End Get
    End Property
    ReadOnly Property Payment_Result As String
        Get
            Payment_Result = Prop_Payment_Result
        End Get
    End Property
    ''' <summary>
    ''' Each layout getter creates a new control on every read, stores it in its field and returns
    ''' it. Reading one twice replaces the field with a fresh control. Each getter measures against
    ''' fields that earlier getters set, so they are read in a fixed order.
    ''' </summary>
    Private ReadOnly Property _Lbl_Total As Object
        Get
            Lbl_Total = New Label
            With Lbl_Total
                .Name = "Lbl_Total"
                .AutoSize = False
                .Top = 0
                .Left = 0
                ' In a 1000 by 600 client area this label is 350 wide and 45 high. The total pair
                ' stays hidden, and the balance pair takes over the same top row.
                .Width = Me.ClientSize.Width * 0.35
                .Height = Me.ClientSize.Height * 0.075
                .Text = "Total :"
                .TextAlign = ContentAlignment.MiddleRight
                .Font = New Font("Verdana", 30, FontStyle.Regular)
                .Visible = False
            End With
            Return Lbl_Total
        End Get
    End Property
    Private ReadOnly Property _Txt_Total As Object
        Get
            Txt_Total = New Label
            With Txt_Total
                .Name = "Txt_Total"
                .BorderStyle = BorderStyle.FixedSingle
                .AutoSize = False
                ' Shifted 3 pixels up and left so the bordered box overlaps the label's edge. With
                ' a 350-wide label it starts at 347 and, in a 1000-wide panel, is 650 wide.
                .Top = Lbl_Total.Top - 3
                .Left = Lbl_Total.Left + Lbl_Total.Width - 3
                .Width = Me.ClientSize.Width - .Left - 3
                .Height = Lbl_Total.Height
                .Text = ""
                .TextAlign = Lbl_Total.TextAlign
                .Font = Lbl_Total.Font
                .Visible = False
            End With
            Return Txt_Total
        End Get
    End Property
    Private ReadOnly Property _Lbl_Collect As Object
        Get
            Lbl_Collect = New Label
            With Lbl_Collect
                .Name = "Lbl_Collect"
                .AutoSize = False
                ' Sits on the second row. Its text stays empty, so it leaves a blank slot to the
                ' left of the entry box.
                .Top = Lbl_Total.Top + Lbl_Total.Height
                .Left = Lbl_Total.Left
                .Width = Lbl_Total.Width
                .Height = Lbl_Total.Height
                .Text = ""
                .TextAlign = Lbl_Total.TextAlign
                .Font = Lbl_Total.Font
                If Prop_Show_Only_Cash Then .Visible = False
            End With
            Return Lbl_Collect
        End Get
    End Property
    Private ReadOnly Property _Txt_Collect As Object
        Get
            ' Builds the entry box, not the Txt_Collect label. In the full layout the amount being
            ' keyed sits beside Lbl_Collect, and the box is wired to Obj_Collect_KeyDown, which
            ' handles no Enter, arrow or F10 keys.
            Txt_Search = New Bp_TextBox
            With Txt_Search
                .Name = "Txt_Search"
                .BorderStyle = BorderStyle.FixedSingle
                .Top = Lbl_Collect.Top - 5
                .Left = Txt_Total.Left
                .Width = Txt_Total.Width
                .Height = Lbl_Collect.Height
                .Text = ""
                .Format = CType(2, Bp_TextBox.Bp_Text_Format)
                .TextAlign = HorizontalAlignment.Right
                .Font = Lbl_Total.Font
                .Restrict_Background_Color = True
                AddHandler .KeyDown, AddressOf Obj_Collect_KeyDown
            End With
            Return Txt_Search
        End Get
    End Property
    Private ReadOnly Property _Lbl_Balance As Object
        Get
            Lbl_Balance = New Label
            With Lbl_Balance
                .Name = "Lbl_Balance"
                .AutoSize = False
                ' Shares the top row with the hidden total pair, so the visible top row shows the
                ' pending or return amount.
                .Top = Lbl_Total.Top
                .Left = Lbl_Total.Left
                .Width = Lbl_Total.Width
                .Height = Lbl_Total.Height
                .Text = "Pending :"
                .TextAlign = Lbl_Collect.TextAlign
                .Font = Lbl_Collect.Font
                If Prop_Show_Only_Cash Then .Visible = False
            End With
            Return Lbl_Balance
        End Get
    End Property
    Private ReadOnly Property _Txt_Balance As Object
        Get
            Txt_Balance = New Label
            With Txt_Balance
                .Name = "Txt_Balance"
                .BorderStyle = BorderStyle.FixedSingle
                .AutoSize = False
                .Top = Lbl_Balance.Top - 4
                .Left = Txt_Total.Left
                .Width = Txt_Total.Width
                .Height = Txt_Total.Height
                .Text = ""
                .TextAlign = Txt_Total.TextAlign
                .Font = Txt_Total.Font
                If Prop_Show_Only_Cash Then .Visible = False
            End With
            Return Txt_Balance
        End Get
    End Property
    Private ReadOnly Property _Pan_ExpDenom As Object
        Get
            Pan_ExpDenom = New Cls_BtnPanel
            With Pan_ExpDenom
                .Name = "Pan_ExpDenom"
                .DView = Con.Con_DataSet.Tables("Mast_Denomination").DefaultView
                ' In a 1000 by 600 area this panel starts 90 down and is 150 wide and 450 high. It
                ' ends at 540, which is exactly where Pan_Bottom begins.
                .Top = Me.ClientSize.Height * 0.15
                .Left = 0
                .Width = Me.ClientSize.Width * 0.15
                .Height = Me.ClientSize.Height * 0.9 - .Top
                .Panel_Type = Enum_ButtonType.Denomination
                .Columns_Count = 1
                .Rows_Count = .DView.Count
                .Show_PageCount = False
                AddHandler .Button_Selected, AddressOf Obj_Denom_Button_Selected
            End With
            Return Pan_ExpDenom
        End Get
    End Property
    Private ReadOnly Property _Pan_TenderType As Object
        Get
            Pan_TenderType = New Cls_BtnPanel
            With Pan_TenderType
                .Name = "Pan_TenderType"
                ' Bound to Tender_Dv after FillTenderDetail has filtered it. In a 1000-wide panel
                ' it is 200 wide at left 797, so its right edge is 3 pixels in from the panel's
                ' edge.
                .DView = Tender_Dv
                .Top = Pan_ExpDenom.Top
                .Width = Me.ClientSize.Width * 0.2
                .Left = Me.ClientSize.Width - .Width - 3
                .Height = Pan_ExpDenom.Height
                .Panel_Type = Enum_ButtonType.Tender_Type
                .Columns_Count = 1
                .Rows_Count = 5
                .Show_PageCount = False
                AddHandler .Button_Selected, AddressOf Obj_Tender_Button_Selected
            End With
            Return Pan_TenderType
        End Get
    End Property
    Private ReadOnly Property _Pan_keyPad As Object
        Get
            Pan_keyPad = New Cls_KeyPad
            With Pan_keyPad
                .Name = "Pan_keyPad"
                .Top = Pan_ExpDenom.Top
                .Left = Pan_ExpDenom.Left + Pan_ExpDenom.Width
                ' Fills the gap between the denomination and tender panels: 797 - 150 = 647 wide
                ' for a 1000-wide panel.
                .Width = Pan_TenderType.Left - .Left
                .Height = Pan_ExpDenom.Height
                AddHandler .Keypad_Text, AddressOf Obj_Keypad_Text
            End With
            Return Pan_keyPad
        End Get
    End Property
    Private ReadOnly Property _Pan_Bottom As Object
        Get
            Pan_Bottom = New Panel
            With Pan_Bottom
                .Name = "Pan_Bottom"
                ' Runs below the button panels, from just inside the left edge to the tender
                ' panel's right edge. For a 1000 by 600 area it sits at top 540 and left 3, and is
                ' 991 wide and 57 high.
                .Top = Pan_ExpDenom.Top + Pan_ExpDenom.Height
                .Left = Pan_ExpDenom.Left + 3
                .Width = Pan_TenderType.Left + Pan_TenderType.Width - .Left - 3
                .Height = Me.ClientSize.Height - .Top - 3
            End With
            Return Pan_Bottom
        End Get
    End Property
    Private ReadOnly Property _Btn_Dis_Perc As Object
        Get
            Btn_Dis_Perc = New Cls_Button
            With Btn_Dis_Perc
                .Name = "Btn_Dis_Perc"
                .Button_Type = Enum_ButtonType.Normal
                .Item_Position = Enum_Item_Position.Middle
                .Selling_Position = Enum_Selling_Position.Bottom
                .Top = 0
                .Left = 0
                ' Four buttons, each 20% of the bar width, separated by 3-pixel gaps. In a
                ' 991-wide bar they are 198 wide at lefts 0, 201, 402 and 603.
                .Width = Pan_Bottom.ClientSize.Width * 0.2
                .Height = Pan_Bottom.ClientSize.Height
                .BackColour_1 = MyTheme.UserColourTextBackColor
                .BackColour_2 = MyTheme.UserColourTextFocusBackColor
                .ForeColour = MyTheme.UserColourTextForeColor
                .IsGradient = True
                .Font = New Font("Verdana", 12, FontStyle.Regular)
                .Label_Text = "Disc %"
                AddHandler .Button_Selected, AddressOf Obj_Action_Button_Selected
            End With
            Return Btn_Dis_Perc
        End Get
    End Property
    Private ReadOnly Property _Btn_Dis_Amt As Object
        Get
            Btn_Dis_Amt = New Cls_Button
            With Btn_Dis_Amt
                .Name = "Btn_Dis_Amt"
                .Button_Type = Btn_Dis_Perc.Button_Type
                .Item_Position = Btn_Dis_Perc.Item_Position
                .Selling_Position = Enum_Selling_Position.Bottom
                .Top = Btn_Dis_Perc.Top
                .Left = Btn_Dis_Perc.Left + Btn_Dis_Perc.Width + 3
                .Width = Btn_Dis_Perc.Width
                .Height = Btn_Dis_Perc.Height
                .BackColour_1 = Btn_Dis_Perc.BackColour_1
                .BackColour_2 = Btn_Dis_Perc.BackColour_2
                .ForeColour = Btn_Dis_Perc.ForeColour
                .IsGradient = Btn_Dis_Perc.IsGradient
                .Font = Btn_Dis_Perc.Font
                .Label_Text = "Disc Amt"
                AddHandler .Button_Selected, AddressOf Obj_Action_Button_Selected
            End With
            Return Btn_Dis_Amt
        End Get
    End Property
    Private ReadOnly Property _Btn_Split As Object
        Get
            Btn_Split = New Cls_Button
            With Btn_Split
                .Name = "Btn_Split"
                .Button_Type = Btn_Dis_Perc.Button_Type
                .Item_Position = Btn_Dis_Perc.Item_Position
                .Top = Btn_Dis_Perc.Top
                .Left = Btn_Dis_Amt.Left + Btn_Dis_Amt.Width + 3
                .Width = Btn_Dis_Perc.Width
                .Height = Btn_Dis_Perc.Height
                .BackColour_1 = Btn_Dis_Perc.BackColour_1
                .BackColour_2 = Btn_Dis_Perc.BackColour_2
                .ForeColour = Btn_Dis_Perc.ForeColour
                .IsGradient = Btn_Dis_Perc.IsGradient
                .Font = Btn_Dis_Perc.Font
                .Label_Text = "Split 1/n"
                AddHandler .Button_Selected, AddressOf Obj_Action_Button_Selected
            End With
            Return Btn_Split
        End Get
    End Property
    Private ReadOnly Property _Btn_Exact As Object
        Get
            Btn_Exact = New Cls_Button
            With Btn_Exact
                .Name = "Btn_Exact"
                .Button_Type = Btn_Dis_Perc.Button_Type
                .Item_Position = Btn_Dis_Perc.Item_Position
                .Top = Btn_Dis_Perc.Top
                .Left = Btn_Split.Left + Btn_Split.Width + 3
                .Width = Btn_Dis_Perc.Width
                .Height = Btn_Dis_Perc.Height
                .BackColour_1 = Btn_Dis_Perc.BackColour_1
                .BackColour_2 = Btn_Dis_Perc.BackColour_2
                .ForeColour = Btn_Dis_Perc.ForeColour
                .IsGradient = Btn_Dis_Perc.IsGradient
                .Font = Btn_Dis_Perc.Font
                .Label_Text = "Exact"
                AddHandler .Button_Selected, AddressOf Obj_Action_Button_Selected
            End With
            Return Btn_Exact
        End Get
    End Property
    Private ReadOnly Property _Btn_Close As Object
        Get
            Btn_Close = New Cls_Button
            With Btn_Close
                .Name = "Btn_Close"
                .Button_Type = Btn_Dis_Perc.Button_Type
                .Item_Position = Btn_Dis_Perc.Item_Position
                .Top = Btn_Dis_Perc.Top
                .Left = Btn_Exact.Left + Btn_Exact.Width + 3
                ' Takes whatever width the four 20% buttons leave, 187 in a 991-wide bar, so any
                ' rounding in their widths ends up here.
                .Width = Pan_Bottom.ClientSize.Width - .Left
                .Height = Btn_Dis_Perc.Height
                .BackColour_1 = Btn_Dis_Perc.BackColour_1
                .BackColour_2 = Btn_Dis_Perc.BackColour_2
                .ForeColour = Btn_Dis_Perc.ForeColour
                .IsGradient = Btn_Dis_Perc.IsGradient
                .IsAutoShrink = True
                .Font = New Font("Wingdings", 12, FontStyle.Regular)
                .Label_Text = "è"
                AddHandler .Button_Selected, AddressOf Obj_Action_Button_Selected
            End With
            Return Btn_Close
        End Get
    End Property
    Private ReadOnly Property _Btn_Clear As Object
        Get
            Btn_Clear = New Cls_Button
            With Btn_Clear
                .Name = "Btn_Clear"
                .Button_Type = Enum_ButtonType.Normal
                .Top = 3
                .Width = 30
                .Height = 30
                ' Anchored to the top-right corner. Btn_Correct sits 5 pixels to its left, and the
                ' compact entry box fills the rest of that row.
                .Left = Me.ClientSize.Width - .Width - 5
                .BackColour_1 = Color.Tomato
                .BackColour_2 = Color.DarkRed
                .ForeColour = Color.White
                .IsGradient = True
                .IsAutoShrink = True
                .Font = New Font("Webdings", 10, FontStyle.Regular)
                .Label_Text = "r"
                AddHandler .Button_Selected, AddressOf Obj_Button_Selected
            End With
            Return Btn_Clear
        End Get
    End Property
    Private ReadOnly Property _Btn_Correct As Object
        Get
            Btn_Correct = New Cls_Button
            With Btn_Correct
                .Name = "Btn_Correct"
                .Button_Type = Enum_ButtonType.Normal
                .Top = Btn_Clear.Top
                .Width = Btn_Clear.Width
                .Height = Btn_Clear.Height
                .Left = Btn_Clear.Left - .Width - 5
                .BackColour_1 = Color.LightGreen
                .BackColour_2 = Color.DarkGreen
                .ForeColour = Color.White
                .IsGradient = True
                .IsAutoShrink = True
                .Font = New Font("Wingdings", 10, FontStyle.Regular)
                .Label_Text = "ü"
                AddHandler .Button_Selected, AddressOf Obj_Button_Selected
            End With
            Return Btn_Correct
        End Get
    End Property
    Private ReadOnly Property _Txt_Search As Object
        Get
            Txt_Search = New Bp_TextBox
            With Txt_Search
                .Name = "Txt_Search"
                .Tag = ""
                .Format = CType(3, Bp_TextBox.Bp_Text_Format)
                .Top = Btn_Correct.Top
                .Left = 3
                ' For a 400-wide panel Btn_Clear is at 365 and Btn_Correct at 330, so the box is
                ' 330 - 3 - 5 = 322 wide.
                .Width = Btn_Correct.Left - .Left - 5
                .Height = Btn_Correct.Height
                .Font = New Font("Verdana", 16, FontStyle.Regular)
                .Restrict_Background_Color = True
                ' Only this compact entry box uses Obj_KeyDown and forwards TextChanged. Enter,
                ' the arrow keys, F10 and Search_TextChanged therefore reach the host only in this
                ' layout.
                AddHandler .KeyDown, AddressOf Obj_KeyDown
                AddHandler .TextChanged, AddressOf Obj_TextChanged
            End With
            Return Txt_Search
        End Get
    End Property
    Private ReadOnly Property _Pan_keyPad_Min As Object
        Get
            Pan_keyPad = New Cls_KeyPad
            With Pan_keyPad
                .Name = "Pan_keyPad"
                .Top = Txt_Search.Top + Txt_Search.Height
                .Left = Txt_Search.Left - 3
                ' Takes 70% of the width below the entry row. The tender panel fills the remaining
                ' width out to Btn_Clear's right edge.
                .Width = Me.ClientSize.Width * 0.7
                .Height = Me.ClientSize.Height - .Top
                AddHandler .Keypad_Text, AddressOf Obj_Keypad_Text
            End With
            Return Pan_keyPad
        End Get
    End Property
    Private ReadOnly Property _Pan_TenderType_Min As Object
        Get
            Pan_TenderType = New Cls_BtnPanel
            With Pan_TenderType
                .Name = "Pan_TenderType"
                .DView = Tender_Dv
                .Top = Pan_keyPad.Top
                .Left = Pan_keyPad.Left + Pan_keyPad.Width
                ' For a 400-wide panel the keypad ends at 280, so this panel is 365 + 30 - 280 + 2
                ' = 117 wide.
                .Width = Btn_Clear.Left + Btn_Clear.Width - .Left + 2
                .Height = Pan_keyPad.Height
                .Panel_Type = Enum_ButtonType.Tender_Type
                .Columns_Count = 1
                .Rows_Count = 2
                .Show_PageCount = False
                AddHandler .Button_Selected, AddressOf Obj_Tender_Button_Selected
            End With
            Return Pan_TenderType
        End Get
    End Property
    Public Sub New()
        ' Double buffering lets the panel repaint its gradient buttons without visible flicker.
        DoubleBuffered = True
    End Sub
    ''' <summary>
    ''' A plain public method, not an override of OnCreateControl, so the host has to call it after
    ''' sizing the panel and setting its options. Every layout size is a fraction of ClientSize at
    ''' that moment. FillTenderDetail runs first so Tender_Dv is already filtered when a tender
    ''' panel binds to it.
    ''' </summary>
    Public Sub On_CreateControl()
        MyBase.OnCreateControl()
        MyTheme.UserColourTheme = Def_MyColour
        Backcolor = MyTheme.UserColourTextBackColor
        FillTenderDetail()
        'Expense Denominations
        If Prop_Show_Only_Cash = False Then
            ' Controls are added in dependency order, because each getter measures against
            ' controls built by the getters before it. The bottom buttons go into Pan_Bottom only
            ' after it exists, and the child On_CreateControl calls run once every control has its
            ' size.
            Controls.Add(_Pan_ExpDenom)
            Controls.Add(_Pan_TenderType)
            Controls.Add(_Pan_keyPad)
            Controls.Add(_Lbl_Total)
            Controls.Add(_Txt_Total)
            Controls.Add(_Lbl_Collect)
            Controls.Add(_Txt_Collect)
            Controls.Add(_Lbl_Balance)
            Controls.Add(_Txt_Balance)
            Controls.Add(_Pan_Bottom)
            Pan_Bottom.Controls.Add(_Btn_Dis_Perc)
            Pan_Bottom.Controls.Add(_Btn_Dis_Amt)
            Pan_Bottom.Controls.Add(_Btn_Split)
            Pan_Bottom.Controls.Add(_Btn_Exact)
            Pan_Bottom.Controls.Add(_Btn_Close)
            Pan_ExpDenom.On_CreateControl()
            Pan_TenderType.On_CreateControl()
            Pan_keyPad.On_CreateControl()
            Btn_Dis_Perc.On_CreateControl()
            Btn_Dis_Amt.On_CreateControl()
            Btn_Split.On_CreateControl()
            Btn_Exact.On_CreateControl()
            Btn_Close.On_CreateControl()
        Else
            ' Btn_Clear comes first because Btn_Correct, the entry box and the tender panel are
            ' all positioned from it. The total and balance controls are still created, though
            ' hidden, because CalcTotal, the validators and Set_Balance_Colour read or write their
            ' text.
            Controls.Add(_Btn_Clear)
            Controls.Add(_Btn_Correct)
            Controls.Add(_Txt_Search)
            Controls.Add(_Lbl_Total)
            Controls.Add(_Txt_Total)
            Controls.Add(_Lbl_Collect)
            Controls.Add(_Lbl_Balance)
            Controls.Add(_Txt_Balance)
            Controls.Add(_Pan_keyPad_Min)
            Controls.Add(_Pan_TenderType_Min)
            Pan_TenderType.On_CreateControl()
            Pan_keyPad.On_CreateControl()
            Btn_Clear.On_CreateControl()
            Btn_Correct.On_CreateControl()
        End If
        Txt_Search.Focus()
        ' Writes the total here because the labels exist only from this point on.
        Txt_Total.Text = Format(Prop_Total_Amount, Format_AmtWithPaise)
        ' Computes the initial collected and balance state and raises the first Tender_Status.
        CalcTotal(0)
    End Sub

    ''' <summary>
    ''' Denomination presses add up. The first press after any other input clears the box and sets
    ''' the tag to "Denom", and later presses add to the box, so 500 then 100 gives 600. Keypad
    ''' input after that starts a fresh amount.
    ''' </summary>
    Private Sub Obj_Denom_Button_Selected(Sender As Object, tmp_dv As DataView)
        Try
            If Txt_Search.Tag <> "Denom" Then
                Txt_Search.Tag = "Denom"
                Txt_Search.Text = ""
            End If
            ' Appending an empty string turns a DBNull Denom_Amt into an empty string, which Val
            ' reads as 0.
            Txt_Search.Text = Val(Txt_Search.Text) + Val(tmp_dv.Item(0).Item("Denom_Amt") & "")
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Denom_Button_Selected")
        End Try
    End Sub
    Private Sub Obj_Tender_Button_Selected(Sender As Object, tmp_dv As DataView)
        Try
            ' The tender is applied only when Get_Role_Admin_Approval returns True. The hotkey
            ' paths pass through this same check.
            If Get_Role_Admin_Approval(0, 108, 10823, Role_Rights_Dv, True, "", "", MessageBoxIcon.None) = False Then Exit Sub

            ' Sends the Tid_Pk and TenderType from the first row of the button's DataView.
            ' Exitscreen finds the matching grid row and applies the amount in the entry box to
            ' it.
            Exitscreen(True, Sender, Val(tmp_dv.Item(0).Item("Tid_Pk")), Val(tmp_dv.Item(0).Item("TenderType")), -1, True)
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Tender_Button_Selected")
        End Try
    End Sub
    Private Sub Obj_Button_Selected(Sender As Object, Dv As DataView)
        ' Both buttons exist only in the compact layout. Correct simulates Enter, so the host
        ' receives Search_EnterPressed with the box text.
        If Sender.name = Btn_Correct.Name Then
            Obj_KeyDown(Txt_Search, New System.Windows.Forms.KeyEventArgs(Keys.Enter))

        ElseIf Sender.name = Btn_Clear.Name Then
            Search_TextClear(True)

        End If

    End Sub
    Private Sub Obj_Action_Button_Selected(Sender As Object, Dv As DataView)
        Dim No_Coll_amt_while_apply_disc As String = "<FONT=Verdana><SIZE=18><COLOR=Red>Discount cannot be applied/cancelled</COLOR></SIZE></FONT>" & vbLf & vbLf & vbLf & "Collection amount should be ZERO while selecting discount," & vbLf & "Please clear the payment details to continue ..."
        Dim is_Pending As Boolean
        Try
            If Sender.name = Btn_Dis_Perc.Name Then
                ' A discount can be set or cancelled only while nothing has been collected.
                ' Txt_Collect stays blank or zero until some tender amount is applied.
                If Val(Txt_Collect.Text) = 0 Then
                    ' A zero entry is ignored when no discount is set, but it cancels an existing
                    ' one. With 10 percent applied, pressing Disc % on an empty box stores 0 and
                    ' raises Tender_Discount(0, True).
                    If Prop_Cash_Disc_Perc <> 0 Or Val(Txt_Search.Text) <> 0 Then
                        Prop_Cash_Disc_Perc = Val(Txt_Search.Text)
                        Show_Cash_Disc_Perc()
                        RaiseEvent Tender_Discount(Val(Txt_Search.Text), True)
                    End If
                Else
                    Bp_Confirm(No_Coll_amt_while_apply_disc, "Discount", MessageBoxIcon.Information)
                End If

            ElseIf Sender.name = Btn_Dis_Amt.Name Then
                If Val(Txt_Collect.Text) = 0 Then
                    If Prop_Cash_Disc_Amt <> 0 Or Val(Txt_Search.Text) <> 0 Then
                        Prop_Cash_Disc_Amt = Val(Txt_Search.Text)
                        Show_Cash_Disc_Amt()
                        RaiseEvent Tender_Discount(Val(Txt_Search.Text), False)
                    End If
                Else
                    Bp_Confirm(No_Coll_amt_while_apply_disc, "Discount", MessageBoxIcon.Information)
                End If


            ElseIf Sender.name = Btn_Split.Name Then
                ' Stores the whole-number count taken from the box. Show_Split_Data then shows the
                ' total divided by that count, and a count of 0 restores the plain label.
                Prop_Split_Count = Get_Int_From_Double(Val(Txt_Search.Text), False)
                Show_Split_Data()
                RaiseEvent Tender_Split(Prop_Split_Count)

            ElseIf Sender.name = Btn_Exact.Name Then

                ' Puts the current balance text in the box and tags it "Exact", then leaves before
                ' the shared clear at the end so the text stays. The next keypad key replaces that
                ' text rather than appending to it.
                Search_TextClear(True)
                Txt_Search.Text = Txt_Balance.Text
                Txt_Search.Tag = "Exact"
                Exit Sub

            ElseIf Sender.name = Btn_Close.Name Then
                ' is_Pending starts True, and the two checks below can clear it. Set_TenderData
                ' runs again only when neither does, and the first check limits that to the Return
                ' state.
                is_Pending = True
                If Mid(Lbl_Balance.Text, 1, 4).ToUpper = "PEND" Then is_Pending = False
                If Val(Txt_Total.Text = 0) <> 0 Then is_Pending = False
                If is_Pending Then
                    Set_TenderData()
                End If
                ' Hands the host the current serialized rows and the three displayed amounts as
                ' text. The panel itself stays open here.
                RaiseEvent Tender_Exit(Prop_Payment_Result, Txt_Total.Text, Txt_Collect.Text, Txt_Balance.Text)
            End If
            ' Every branch except Exact ends by clearing the box and its tag, so the next entry
            ' starts empty.
            Search_TextClear(True)
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Action_Button_Selected")
        End Try
    End Sub

    ''' <summary>
    ''' Key handler for the full layout's entry box. F8 and F9 act like pressing the tender button
    ''' whose Tid_Pk is 1 or 4. They search the buttons inside the tender panel's child named
    ''' Flp_Item and send the first match through Obj_Tender_Button_Selected, approval check
    ''' included. If no button matches, the key does nothing.
    ''' </summary>
    Private Sub Obj_Collect_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.F6 Then RaiseEvent Ticket_Update(e.KeyCode)
        If e.KeyCode = Keys.F12 Or e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F4 Or e.KeyCode = Keys.F7 Then RaiseEvent Ticket_Exit(e.KeyCode)
        If e.KeyCode = Keys.F8 Then
            For i As Integer = 0 To Pan_TenderType.Controls.Count - 1
                If Pan_TenderType.Controls(i).Name.ToUpper = "Flp_Item".ToUpper Then
                    For j As Integer = 0 To Pan_TenderType.Controls(i).Controls.Count - 1
                        Dim btn As Cls_Button = Pan_TenderType.Controls(i).Controls(j)
                        If Val(btn.DView.Item(0).Item("Tid_Pk")) = 1 Then 'Cash
                            Obj_Tender_Button_Selected(Pan_TenderType.Controls(i).Controls(j), btn.DView)
                            Return
                        End If
                        btn = Nothing
                    Next
                End If
            Next
        End If

        If e.KeyCode = Keys.F9 Then
            For i As Integer = 0 To Pan_TenderType.Controls.Count - 1
                If Pan_TenderType.Controls(i).Name.ToUpper = "Flp_Item".ToUpper Then
                    For j As Integer = 0 To Pan_TenderType.Controls(i).Controls.Count - 1
                        Dim btn As Cls_Button = Pan_TenderType.Controls(i).Controls(j)
                        If Val(btn.DView.Item(0).Item("Tid_Pk")) = 4 Then 'Credit card
                            Obj_Tender_Button_Selected(Pan_TenderType.Controls(i).Controls(j), btn.DView)
                            Return
                        End If
                        btn = Nothing
                    Next
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Key handler for the compact layout's entry box. On top of the F-key handling in
    ''' Obj_Collect_KeyDown, it forwards Enter, Up, Down and F10.
    ''' </summary>
    Private Sub Obj_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            RaiseEvent Search_EnterPressed(sender.text)

        ElseIf e.KeyCode = Keys.Up Then
            RaiseEvent KeyPressed_Up(e.KeyCode)

        ElseIf e.KeyCode = Keys.Down Then
            RaiseEvent KeyPressed_Down(e.KeyCode)

        ElseIf e.KeyCode = Keys.F6 Then
            RaiseEvent Ticket_Update(e.KeyCode)

        ElseIf e.KeyCode = Keys.F10 Then
            RaiseEvent Ticket_Settle(e.KeyCode)

        ElseIf e.KeyCode = Keys.F12 Or e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F4 Or e.KeyCode = Keys.F7 Then
            RaiseEvent Ticket_Exit(e.KeyCode)

        ElseIf e.KeyCode = Keys.F8 Then
            For i As Integer = 0 To Pan_TenderType.Controls.Count - 1
                If Pan_TenderType.Controls(i).Name.ToUpper = "Flp_Item".ToUpper Then
                    For j As Integer = 0 To Pan_TenderType.Controls(i).Controls.Count - 1
                        Dim btn As Cls_Button = Pan_TenderType.Controls(i).Controls(j)
                        If Val(btn.DView.Item(0).Item("Tid_Pk")) = 1 Then 'Cash
                            Obj_Tender_Button_Selected(Pan_TenderType.Controls(i).Controls(j), btn.DView)
                            Return
                        End If
                        btn = Nothing
                    Next
                End If
            Next
        End If

        ' F9 selects the Tid_Pk 4 button by the same search as F8; since F9 matches none of the
        ' branches above, testing it separately gives the same result.
        If e.KeyCode = Keys.F9 Then
            For i As Integer = 0 To Pan_TenderType.Controls.Count - 1
                If Pan_TenderType.Controls(i).Name.ToUpper = "Flp_Item".ToUpper Then
                    For j As Integer = 0 To Pan_TenderType.Controls(i).Controls.Count - 1
                        Dim btn As Cls_Button = Pan_TenderType.Controls(i).Controls(j)
                        If Val(btn.DView.Item(0).Item("Tid_Pk")) = 4 Then 'Credit card
                            Obj_Tender_Button_Selected(Pan_TenderType.Controls(i).Controls(j), btn.DView)
                            Return
                        End If
                        btn = Nothing
                    Next
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Forwards every text change, including the ones the panel makes itself when it clears or
    ''' fills the box.
    ''' </summary>
    Private Sub Obj_TextChanged(sender As Object, e As EventArgs)
        RaiseEvent Search_TextChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Keypad characters reach the entry box through its KeyPressed property. Text left by the
    ''' denomination or Exact buttons is discarded first, so typing starts a new amount.
    ''' </summary>
    Private Sub Obj_Keypad_Text(Name As String, Data As String)
        Try
            ' Turns a Nothing tag into an empty string so the comparisons below work on text.
            Txt_Search.Tag = Txt_Search.Tag & ""
            If Txt_Search.Tag <> "" And (Txt_Search.Tag.ToString.ToUpper = "Denom".ToUpper Or Txt_Search.Tag.ToString.ToUpper = "Exact".ToUpper) Then
                Txt_Search.Tag = ""
                Txt_Search.Text = ""
            End If
            Txt_Search.KeyPressed = New KeyPressEventArgs(Data)
            ' An empty Data string from the keypad clears the whole box.
            If Data = "" Then Txt_Search.Text = ""
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Keypad_Text")
        End Try
    End Sub
    ''' <summary>
    ''' When a tag is set, both the text and the tag end up empty whatever Clear_Tag is. With no
    ''' tag, only the text is cleared, and only when it isn't already empty.
    ''' </summary>
    Public Sub Search_TextClear(Clear_Tag As Boolean)
        If Txt_Search.Tag <> "" Then
            If Clear_Tag Then Txt_Search.Tag = ""
            Txt_Search.Text = ""
            Txt_Search.Tag = ""
        Else
            If Txt_Search.Text <> "" Then Txt_Search.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Loads the tender master into DgvTender and builds the filter for Tender_Dv. Row i of the
    ''' grid matches row i of Tender_Dv only while this loop runs. The RowFilter set at the end
    ''' changes Tender_Dv but not the grid, which is why Exitscreen finds rows by the Tid_pk in
    ''' column 19.
    ''' </summary>
    Private Sub FillTenderDetail()
        Dim Tnd_Summary_Dv As DataView = New DataView
        Dim i As Integer
        Dim grid_height As Long
        Dim Hide_List As String = ""
        Try
            ''tender_mast
            tender_Dv = New DataView(Con.Con_DataSet.Tables("Mast_Tender"), "", "Displayorder", DataViewRowState.CurrentRows)
            With DgvTender
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False
                .ScrollBars = ScrollBars.None
                ' 36 unbound columns. Set_TenderData writes every one of them for each used row,
                ' so adding a column changes the serialized format.
                .ColumnCount = 36
                .RowCount = tender_Dv.Count
                For i = 0 To .RowCount - 1
                    ' Prefixes a running index and ". " to the description. CalcTotal later splits
                    ' this text on "." and shows the second piece, so it relies on a dot still
                    ' being there after the call below.
                    .Item(0, i).Value = Trim(i) & ". " & tender_Dv.Item(i).Item("Description")
                    .Item(19, i).Value = tender_Dv.Item(i).Item("Tid_pk")
                    .Item(2, i).Value = tender_Dv.Item(i).Item("TenderType")
                    .Item(3, i).Value = tender_Dv.Item(i).Item("Acc_Ledger_Fk")
                    .Item(4, i).Value = tender_Dv.Item(i).Item("Pop_Cash_Drawer")
                    .Item(5, i).Value = tender_Dv.Item(i).Item("Maximum_Amount")
                    .Item(6, i).Value = tender_Dv.Item(i).Item("SurCharge")
                    .Item(15, i).Value = tender_Dv.Item(i).Item("SurCharge")
                    .Item(7, i).Value = tender_Dv.Item(i).Item("Prevent_excess_tender")
                    .Item(8, i).Value = tender_Dv.Item(i).Item("Den_Req")
                    .Item(9, i).Value = tender_Dv.Item(i).Item("Details_Must")
                    ' These flag columns are stored as numbers, with blank or null fields becoming
                    ' 0.
                    .Item(20, i).Value = Val(tender_Dv.Item(i).Item("surch_editable") & "")
                    .Item(21, i).Value = Val(tender_Dv.Item(i).Item("selectAcctLedger") & "")
                    .Item(26, i).Value = Val(tender_Dv.Item(i).Item("CcBankNameHide") & "")
                    .Item(27, i).Value = Val(tender_Dv.Item(i).Item("CcCustNameHide") & "")
                    .Item(28, i).Value = Val(tender_Dv.Item(i).Item("CcExpDateHide") & "")
                    .Item(29, i).Value = Val(tender_Dv.Item(i).Item("CcAuthNoHide") & "")
                    .Item(30, i).Value = Val(tender_Dv.Item(i).Item("CcSlipNoHide") & "")
                    .Item(32, i).Value = Val(tender_Dv.Item(i).Item("Denom_Valid") & "")
                    .Item(34, i).Value = Val(tender_Dv.Item(i).Item("Post_Date_Chq") & "")

                    .Item(0, i).Value = ReplaceAlphaNumeric(.Item(0, i).Value)
                    ' Only the first matching rule hides a row, and each hidden Tid_Pk is appended
                    ' to Hide_List. While PaymCreditAllowed is False, type 3 rows are hidden, and
                    ' type 2 rows too unless PaymShowCheque is True. During a sale return only
                    ' types 1 and 3 remain.
                    If PaymCreditAllowed = False And (Val(tender_Dv.Item(i).Item("TenderType") & "") = 2 Or Val(tender_Dv.Item(i).Item("TenderType") & "") = 3) Then
                        If Val(tender_Dv.Item(i).Item("TenderType") & "") = 3 Or PaymShowCheque = False Then
                            .Rows(i).Visible = False
                            If Hide_List <> "" Then Hide_List = Hide_List & ","
                            Hide_List = Hide_List & Val(tender_Dv.Item(i).Item("Tid_Pk") & "")
                        End If
                    ElseIf PaymSaleReturn = True And Not (Val(tender_Dv.Item(i).Item("TenderType") & "") = 3 Or Val(tender_Dv.Item(i).Item("TenderType") & "") = 1) Then
                        .Rows(i).Visible = False
                        If Hide_List <> "" Then Hide_List = Hide_List & ","
                        Hide_List = Hide_List & Val(tender_Dv.Item(i).Item("Tid_Pk") & "")
                    ElseIf PaymCreditCardDontAllowed = True And (Val(tender_Dv.Item(i).Item("TenderType") & "") = 2 Or Val(tender_Dv.Item(i).Item("TenderType") & "") = 4 Or Val(tender_Dv.Item(i).Item("TenderType") & "") = 9) Then
                        .Rows(i).Visible = False
                        If Hide_List <> "" Then Hide_List = Hide_List & ","
                        Hide_List = Hide_List & Val(tender_Dv.Item(i).Item("Tid_Pk") & "")
                    ElseIf PaymDueAllowed = False And Val(tender_Dv.Item(i).Item("TenderType") & "") = 6 Then
                        .Rows(i).Visible = False
                        If Hide_List <> "" Then Hide_List = Hide_List & ","
                        Hide_List = Hide_List & Val(tender_Dv.Item(i).Item("Tid_Pk") & "")
                    ElseIf Val(tender_Dv.Item(i).Item("Hide") & "") = 1 Then
                        .Rows(i).Visible = False
                        If Hide_List <> "" Then Hide_List = Hide_List & ","
                        Hide_List = Hide_List & Val(tender_Dv.Item(i).Item("Tid_Pk") & "")
                    End If
                    ' Host-listed tenders are hidden in the grid but not added to Hide_List,
                    ' because the host list already begins the final filter. Wrapping both strings
                    ' in commas makes the match exact: with a list of 3,11, searching ",3,11," for
                    ' ",1," finds nothing.
                    If Prop_Hide_Tender_List <> "" Then
                        If InStr(1, "," & Prop_Hide_Tender_List & ",", "," & tender_Dv.Item(i).Item("Tid_Pk") & ",") <> 0 Then
                            .Rows(i).Visible = False
                        End If
                    End If
                    ' Type 8 rows are hidden in the grid only. They are not added to Hide_List, so
                    ' the filter built below leaves them in Tender_Dv.
                    If Val(tender_Dv.Item(i).Item("TenderType") & "") = 8 Then
                        .Rows(i).Visible = False
                    End If
                    If Val(tender_Dv.Item(i).Item("TenderType") & "") = 3 Then
                        ' Type 3 rows carry the customer code in the ledger column, so the code
                        ' travels in the serialized row.
                        .Item(3, i).Value = Prop_Customer_code
                    End If
                    'CC Bank name
                    If Val(tender_Dv.Item(i).Item("TenderType") & "") = 4 Then
                        ' Rows of types 4 and 9 look up the bank name for the ledger code in
                        ' column 3. The lookup uses the local dataset when ChkOffline is True and
                        ' the database otherwise, and the name is copied into columns 31 and 22.
                        If ChkOffline() Then
                            .Item(31, i).Value = Con.GetValue_Ds("Bank_Name", "Tender_CreditCard_Mast", "Bank_Code = " & Val(.Item(3, i).Value))
                        Else
                            .Item(31, i).Value = Con.GetValue("select Bank_Name from Mast_Bank where Bank_Code = " & Val(.Item(3, i).Value))
                        End If
                        .Item(22, i).Value = .Item(31, i).Value
                    End If
                    If Val(tender_Dv.Item(i).Item("TenderType") & "") = 9 Then
                        If ChkOffline() Then
                            .Item(31, i).Value = Con.GetValue_Ds("Bank_Name", "Tender_CreditCard_Mast", "Bank_Code = " & Val(.Item(3, i).Value))
                        Else
                            .Item(31, i).Value = Con.GetValue("select Bank_Name from Mast_Bank where Bank_Code = " & Val(.Item(3, i).Value))
                        End If
                        .Item(22, i).Value = .Item(31, i).Value
                    End If
                    'CouponDenom
                    If Val(tender_Dv.Item(i).Item("TenderType") & "") = 5 Then
                        ' Each coupon row reloads Tender_Coupdenom for its own code, dropping the
                        ' previous copy first. The offline branch filters the view by code itself;
                        ' the other branch takes the table as the query's where clause filled it.
                        ' The coupon name goes to columns 31 and 22 and stays empty when no coupon
                        ' matches.
                        Sql = "select Coupon_Name, Coupon_Code, Coupon_Seq_No_Reg from Mast_Coupon"
                        Sql = Sql & " where Coupon_Code = " & Val(.Item(3, i).Value)
                        Con.Remove_DataTable("Tender_Coupdenom", False)
                        Con.Fill_DataSet(Sql, "Tender_Coupdenom", False)
                        If ChkOffline() Then
                            Tnd_Summary_Dv = New DataView(Con.Con_DataSet.Tables("Tender_Coupdenom"), "Coupon_Code = " & Val(.Item(3, i).Value), "", DataViewRowState.CurrentRows)
                        Else
                            Tnd_Summary_Dv = New DataView(Con.Con_DataSet.Tables("Tender_Coupdenom"), "", "", DataViewRowState.CurrentRows)
                        End If
                        If Tnd_Summary_Dv.Count > 0 Then
                            .Item(31, i).Value = Trim(Tnd_Summary_Dv.Item(0).Item("Coupon_Name") & "")
                        End If
                        .Item(22, i).Value = .Item(31, i).Value
                        Tnd_Summary_Dv.Dispose()
                    End If
                    ' Adds up the heights of the tender rows only, before padding, and counts
                    ' hidden rows as well.
                    grid_height = grid_height + .Rows(i).Height
                Next
                ' The first visible tender row becomes current, since a hidden row cannot be
                ' current.
                Dim First_Row As Integer = .Rows.GetFirstRow(DataGridViewElementStates.Visible)
                If First_Row >= 0 Then .CurrentCell = .Item(0, First_Row)
                ' Padding rows have nothing in column 2, so Set_TenderData stops at the first of
                ' them and CalcTotal adds nothing for them.
                If .RowCount < 20 Then .RowCount = 20
                .Height = grid_height
            End With
            ' Joins the host list and the rows hidden above. Host 3,7 and hidden 5 give "Tid_PK
            ' not in (3,7,5)". With no host list, the hidden list is used as it is; with neither,
            ' the filter is empty and every tender shows.
            If Hide_List <> "" And Prop_Hide_Tender_List <> "" Then Hide_List = "," & Hide_List

            Prop_Hide_Tender_List = Prop_Hide_Tender_List & Hide_List
            If Prop_Hide_Tender_List <> "" Then Prop_Hide_Tender_List = "Tid_PK not in (" & Prop_Hide_Tender_List & ")"
            If Prop_Show_Only_Cash Then
                ' The compact layout replaces the whole filter, dropping the exclusions built
                ' above, and keeps only TenderType 1 and 4 rows whose Hide is 0.
                Prop_Hide_Tender_List = "TenderType in (1,4) and Hide = 0"
            End If
            'assign filtered value to dataview
            Tender_Dv.RowFilter = Prop_Hide_Tender_List
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FillTenderDetail", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Applies the entry box amount to one tender. It selects the grid row whose column 19 equals
    ''' TnderCode, because every Set_ function works on DgvTender.CurrentRow, then dispatches on
    ''' TnderType. A failed validation leaves the box as typed, and success clears it. Types outside
    ''' the listed cases change nothing but still clear the box.
    ''' </summary>
    Private Sub Exitscreen(CMDOK_Pressed As Boolean, Sender As Object, TnderCode As Integer, TnderType As Integer, Optional Goto_RowNo As Integer = -1, Optional Navigate_TenderGrid_MoveDown As Boolean = True)
        Try
            'Case of Netammount = 0 and some special charge programatically raised and the total obje event raised
            If Val(Txt_Total.Text) = 0 Then Exit Sub

            Dim RetVal As Boolean = True
            With DgvTender
                'Initialize the static variables
                Tender_Balance = 0
                Paym_Result = ""
                'For Shortkeyexit button codes
                If TnderType = 0 Then
                    ' A tender type of 0 hides and disposes the whole panel instead of applying an
                    ' amount.
                    Me.Hide()
                    Me.Dispose()
                    Exit Sub
                End If
                ' When no row has this Tid_pk, the current row stays where it was, and the amount
                ' goes onto that row.
                For i As Integer = 0 To .RowCount - 1
                    If Val(.Item(19, i).Value) = Val(TnderCode) Then
                        .CurrentCell = .Item(0, i)
                        Exit For
                    End If
                Next
                Select Case TnderType
                    Case 1 '"1" Cash
                        RetVal = Set_CashData(Sender)
                        If RetVal = False Then Exit Sub
                    Case 2 '"2" Cheque
                        RetVal = Set_ChequeData(Sender)
                        If RetVal = False Then Exit Sub
                    Case 3 '"3" Credit
                        RetVal = Set_CreditData(Sender)
                        If RetVal = False Then Exit Sub
                    Case 4 '"4" CreditCard
                        RetVal = Set_CreditCardData(Sender)
                        If RetVal = False Then Exit Sub
                    Case 5 '"5" Coupon
                        RetVal = Set_CouponData(Sender)
                        If RetVal = False Then Exit Sub
                    Case 6 '"6" Due
                        RetVal = Set_DueData(Sender)
                        If RetVal = False Then Exit Sub
                    Case 14 '"14" Wallet
                        RetVal = Set_WalletData(Sender)
                        If RetVal = False Then Exit Sub
                End Select
            End With
            Search_TextClear(True)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Exitscreen", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' A zero or empty entry passes, and the Set_ functions treat it as clearing the tender. For
    ''' rows whose column 7 flag is 1, it rejects any amount once the balance is in Return state,
    ''' and any amount above a pending balance. With 100 pending, 100 is accepted but 120 is not.
    ''' </summary>
    Private Function Validate_CashData() As Boolean
        Try
            Validate_CashData = True
            If Val(Txt_Search.Text) = 0 Then Exit Function

            With DgvTender
                'Excess tender not allow
                If Val(.Item(7, .CurrentRow.Index).Value) = 1 Then
                    If Mid(Lbl_Balance.Text, 1, 4).ToUpper <> "PEND" Or (Val(Txt_Search.Text) > Val(Txt_Balance.Text) And Mid(Lbl_Balance.Text, 1, 4).ToUpper = "PEND") Then
                        Bp_Confirm("Excess tender not allowed", Me.Name, MessageBoxIcon.Information)
                        Validate_CashData = False
                        Exit Function
                    End If
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validate_CashData", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function
    ''' <summary>
    ''' Replaces this tender's amount rather than adding to it, because columns 17 and 1 are cleared
    ''' first. An empty box on a button with no amount yet, while the balance is pending, fills in
    ''' the full balance, so one press settles the bill. An empty box on a button that already shows
    ''' an amount clears it.
    ''' </summary>
    Private Function Set_CashData(Sender As Object) As Boolean
        Try
            Set_CashData = True
            If Validate_CashData() = False Then Set_CashData = False : Exit Function
            With DgvTender
                Dim TmpAmount As Double = Val(Txt_Search.Text)
                If Txt_Search.Text = "" And Val(Txt_Search.Text) = 0 And Val(CType(Sender, Cls_Button).Selling_Text) = 0 And Mid(Lbl_Balance.Text, 1, 4).ToUpper = "PEND" Then TmpAmount = Val(Txt_Balance.Text)

                .Item(17, .CurrentRow.Index).Value = ""
                .Item(1, .CurrentRow.Index).Value = ""
                If TmpAmount <> 0 Then
                    .Item(17, .CurrentRow.Index).Value = Format(TmpAmount, Format_AmtWithPaise)
                    .Item(1, .CurrentRow.Index).Value = Format(TmpAmount, Format_AmtWithPaise)
                End If
                ' The button shows the row's amount, or a blank when it has been cleared. The next
                ' press reads this Selling_Text to decide between filling in the balance and
                ' clearing.
                CType(Sender, Cls_Button).Selling_Text = .Item(17, .CurrentRow.Index).Value

                CalcTotal(0)
            End With

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_CashData", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function
    ''' <summary>
    ''' Unlike the cash and coupon checks, the cheque, card, credit, due and wallet checks apply the
    ''' excess rule to every row, whatever the column 7 flag says.
    ''' </summary>
    Private Function Validate_ChequeData() As Boolean
        Try
            Validate_ChequeData = True
            If Val(Txt_Search.Text) = 0 Then Exit Function
            With Txt_Search
                If Mid(Lbl_Balance.Text, 1, 4).ToUpper <> "PEND" Or (Val(Txt_Search.Text) > Val(Txt_Balance.Text) And Mid(Lbl_Balance.Text, 1, 4).ToUpper = "PEND") Then
                    Bp_Confirm("Excess tender not allowed", Me.Name, MessageBoxIcon.Information)
                    Validate_ChequeData = False
                    Exit Function
                End If
            End With

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validate_ChequeData", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function
    ''' <summary>
    ''' Follows the same clear-then-write pattern as cash. It also clears columns 11 to 14 and
    ''' copies the amount into 14. An empty box clears the cheque instead of filling in the balance.
    ''' </summary>
    Private Function Set_ChequeData(Sender As Object) As Boolean
        Try
            Set_ChequeData = True
            If Validate_ChequeData() = False Then Set_ChequeData = False : Exit Function
            With DgvTender
                Dim TmpAmount As Double = Val(Txt_Search.Text)

                .Item(17, .CurrentRow.Index).Value = ""
                .Item(1, .CurrentRow.Index).Value = ""
                .Item(14, .CurrentRow.Index).Value = ""
                .Item(11, .CurrentRow.Index).Value = ""
                .Item(12, .CurrentRow.Index).Value = ""
                .Item(13, .CurrentRow.Index).Value = ""

                If TmpAmount <> 0 Then
                    .Item(17, .CurrentRow.Index).Value = Format(TmpAmount, Format_AmtWithPaise)
                    .Item(1, .CurrentRow.Index).Value = Format(TmpAmount, Format_AmtWithPaise)
                    .Item(14, .CurrentRow.Index).Value = Format(TmpAmount, Format_AmtWithPaise)
                End If

                CType(Sender, Cls_Button).Selling_Text = .Item(17, .CurrentRow.Index).Value

                CalcTotal(0)
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_ChequeData", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function
    Private Function Validate_CouponData() As Boolean
        Try
            Validate_CouponData = True
            If Val(Txt_Search.Text) = 0 Then Exit Function

            With DgvTender
                'Excess tender not allow
                If Val(.Item(7, .CurrentRow.Index).Value) = 1 Then
                    If Mid(Lbl_Balance.Text, 1, 4).ToUpper <> "PEND" Or (Val(Txt_Search.Text) > Val(Txt_Balance.Text) And Mid(Lbl_Balance.Text, 1, 4).ToUpper = "PEND") Then
                        Bp_Confirm("Excess tender not allowed", Me.Name, MessageBoxIcon.Information)
                        Validate_CouponData = False
                        Exit Function
                    End If
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validate_CouponData", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function
    ''' <summary>
    ''' Also clears columns 14, 16 and 18. A non-zero amount is written to columns 1, 14 and 17, and
    ''' column 18 is left empty.
    ''' </summary>
    Private Function Set_CouponData(Sender As Object) As Boolean
        Try
            Set_CouponData = True
            If Validate_CouponData() = False Then Set_CouponData = False : Exit Function
            With DgvTender
                Dim TmpAmount As Double = Val(Txt_Search.Text)
                Dim TmpDenom As String
                .Item(17, .CurrentRow.Index).Value = ""
                .Item(1, .CurrentRow.Index).Value = ""
                .Item(14, .CurrentRow.Index).Value = ""
                .Item(16, .CurrentRow.Index).Value = ""
                .Item(18, .CurrentRow.Index).Value = ""
                If TmpAmount <> 0 Then
                    .Item(17, .CurrentRow.Index).Value = Format(TmpAmount, Format_AmtWithPaise)
                    .Item(1, .CurrentRow.Index).Value = Format(TmpAmount, Format_AmtWithPaise)
                    .Item(14, .CurrentRow.Index).Value = Format(TmpAmount, Format_AmtWithPaise)
                    TmpDenom = ""
                    .Item(18, .CurrentRow.Index).Value = TmpDenom
                End If
                CType(Sender, Cls_Button).Selling_Text = .Item(17, .CurrentRow.Index).Value
                CalcTotal(0)
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_CouponData", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function
    Private Function Validate_CreditCardData() As Boolean
        Try
            Validate_CreditCardData = True
            If Val(Txt_Search.Text) = 0 Then Exit Function
            With Txt_Search
                If Mid(Lbl_Balance.Text, 1, 4).ToUpper <> "PEND" Or (Val(Txt_Search.Text) > Val(Txt_Balance.Text) And Mid(Lbl_Balance.Text, 1, 4).ToUpper = "PEND") Then
                    Bp_Confirm("Excess tender not allowed", Me.Name, MessageBoxIcon.Information)
                    Validate_CreditCardData = False
                    Exit Function
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validate_CreditCardData", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function
    ''' <summary>
    ''' Works like cash, including filling in the pending balance on an empty box. It also keeps the
    ''' amount in column 14 and clears column 16.
    ''' </summary>
    Private Function Set_CreditCardData(Sender As Object) As Boolean
        Try
            Set_CreditCardData = True
            If Validate_CreditCardData() = False Then Set_CreditCardData = False : Exit Function
            With DgvTender
                Dim TmpAmount As Double = Val(Txt_Search.Text)
                If Txt_Search.Text = "" And Val(Txt_Search.Text) = 0 And Val(CType(Sender, Cls_Button).Selling_Text) = 0 And Mid(Lbl_Balance.Text, 1, 4).ToUpper = "PEND" Then TmpAmount = Val(Txt_Balance.Text)

                .Item(17, .CurrentRow.Index).Value = ""
                .Item(1, .CurrentRow.Index).Value = ""
                .Item(14, .CurrentRow.Index).Value = ""
                .Item(16, .CurrentRow.Index).Value = ""

                If TmpAmount <> 0 Then
                    .Item(17, .CurrentRow.Index).Value = Format(TmpAmount, Format_AmtWithPaise)
                    .Item(1, .CurrentRow.Index).Value = Format(TmpAmount, Format_AmtWithPaise)
                    .Item(14, .CurrentRow.Index).Value = Format(TmpAmount, Format_AmtWithPaise)
                End If

                CType(Sender, Cls_Button).Selling_Text = .Item(17, .CurrentRow.Index).Value
                CalcTotal(0)
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_CreditCardData", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function
    Private Function Validate_CreditData() As Boolean
        Try
            Validate_CreditData = True
            If Val(Txt_Search.Text) = 0 Then Exit Function
            With Txt_Search
                If Mid(Lbl_Balance.Text, 1, 4).ToUpper <> "PEND" Or (Val(Txt_Search.Text) > Val(Txt_Balance.Text) And Mid(Lbl_Balance.Text, 1, 4).ToUpper = "PEND") Then
                    Bp_Confirm("Excess tender not allowed", Me.Name, MessageBoxIcon.Information)
                    Validate_CreditData = False
                    Exit Function
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validate_CreditData", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function
    ''' <summary>
    ''' Writes only columns 17 and 1, and an empty box clears the amount.
    ''' </summary>
    Private Function Set_CreditData(Sender As Object) As Boolean
        Try
            Set_CreditData = True
            If Validate_CreditData() = False Then Set_CreditData = False : Exit Function
            With DgvTender
                Dim TmpAmount As Double = Val(Txt_Search.Text)
                .Item(17, .CurrentRow.Index).Value = ""
                .Item(1, .CurrentRow.Index).Value = ""
                If TmpAmount <> 0 Then
                    .Item(17, .CurrentRow.Index).Value = Format(TmpAmount, Format_AmtWithPaise)
                    .Item(1, .CurrentRow.Index).Value = Format(TmpAmount, Format_AmtWithPaise)
                End If
                CType(Sender, Cls_Button).Selling_Text = .Item(17, .CurrentRow.Index).Value
                CalcTotal(0)
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_CreditData", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function
    Private Function Validate_DueData() As Boolean
        Try
            Validate_DueData = True
            If Val(Txt_Search.Text) = 0 Then Exit Function
            With Txt_Search
                If Mid(Lbl_Balance.Text, 1, 4).ToUpper <> "PEND" Or (Val(Txt_Search.Text) > Val(Txt_Balance.Text) And Mid(Lbl_Balance.Text, 1, 4).ToUpper = "PEND") Then
                    Bp_Confirm("Excess tender not allowed", Me.Name, MessageBoxIcon.Information)
                    Validate_DueData = False
                    Exit Function
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validate_DueData", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function
    ''' <summary>
    ''' Same column handling as Set_CreditData; an empty box clears the due amount.
    ''' </summary>
    Private Function Set_DueData(Sender As Object) As Boolean
        Try
            Set_DueData = True
            If Validate_DueData() = False Then Set_DueData = False : Exit Function
            With DgvTender
                Dim TmpAmount As Double = Val(Txt_Search.Text)

                .Item(17, .CurrentRow.Index).Value = ""
                .Item(1, .CurrentRow.Index).Value = ""
                If TmpAmount <> 0 Then
                    .Item(17, .CurrentRow.Index).Value = Format(TmpAmount, Format_AmtWithPaise)
                    .Item(1, .CurrentRow.Index).Value = Format(TmpAmount, Format_AmtWithPaise)
                End If
                CType(Sender, Cls_Button).Selling_Text = .Item(17, .CurrentRow.Index).Value
                CalcTotal(0)
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_DueData", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function
    Private Function Validate_WalletData() As Boolean
        Try
            Validate_WalletData = True
            If Val(Txt_Search.Text) = 0 Then Exit Function
            With Txt_Search
                If Mid(Lbl_Balance.Text, 1, 4).ToUpper <> "PEND" Or (Val(Txt_Search.Text) > Val(Txt_Balance.Text) And Mid(Lbl_Balance.Text, 1, 4).ToUpper = "PEND") Then
                    Bp_Confirm("Excess tender not allowed", Me.Name, MessageBoxIcon.Information)
                    Validate_WalletData = False
                    Exit Function
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validate_WalletData", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function
    ''' <summary>
    ''' Same column handling as Set_DueData, applied to TenderType 14 rows.
    ''' </summary>
    Private Function Set_WalletData(Sender As Object) As Boolean
        Try
            Set_WalletData = True
            If Validate_WalletData() = False Then Set_WalletData = False : Exit Function
            With DgvTender
                Dim TmpAmount As Double = Val(Txt_Search.Text)

                .Item(17, .CurrentRow.Index).Value = ""
                .Item(1, .CurrentRow.Index).Value = ""
                If TmpAmount <> 0 Then
                    .Item(17, .CurrentRow.Index).Value = Format(TmpAmount, Format_AmtWithPaise)
                    .Item(1, .CurrentRow.Index).Value = Format(TmpAmount, Format_AmtWithPaise)
                End If
                CType(Sender, Cls_Button).Selling_Text = .Item(17, .CurrentRow.Index).Value
                CalcTotal(0)
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_DueData", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function

#Region "Bottom Buttons and Summary"
    ''' <summary>
    ''' A percent discount takes precedence over an amount. A non-zero percent blanks the amount
    ''' button, and Show_Cash_Disc_Amt shows an amount only while the percent is zero. A zero
    ''' percent blanks its own button and leaves the amount button untouched.
    ''' </summary>
    Private Sub Show_Cash_Disc_Perc()
        If Prop_Show_Only_Cash Then Exit Sub
        Btn_Dis_Perc.Selling_Text = ""
        If Prop_Cash_Disc_Perc <> 0 Then
            Btn_Dis_Perc.Selling_Text = Format(Prop_Cash_Disc_Perc, Format_AmtWithPaise)
            Btn_Dis_Amt.Selling_Text = ""
        End If
    End Sub
    Private Sub Show_Cash_Disc_Amt()
        If Prop_Show_Only_Cash Then Exit Sub
        Btn_Dis_Amt.Selling_Text = ""
        If Prop_Cash_Disc_Perc = 0 And Prop_Cash_Disc_Amt <> 0 Then Btn_Dis_Amt.Selling_Text = Format(Prop_Cash_Disc_Amt, Format_AmtWithPaise)
    End Sub
    ''' <summary>
    ''' For a total of 1000 and a count of 4, the button reads "Split 1/4" with 1000 / 4 = 250
    ''' formatted beneath it. The share is computed from Prop_Total_Amount, not from the displayed
    ''' text.
    ''' </summary>
    Private Sub Show_Split_Data()
        If Prop_Show_Only_Cash Then Exit Sub
        Btn_Split.Label_Text = "Split 1/n"
        Btn_Split.Selling_Text = ""
        If Val(Prop_Split_Count) <> 0 Then
            Btn_Split.Label_Text = "Split 1/" & Prop_Split_Count
            Btn_Split.Selling_Text = Format(Prop_Total_Amount / Prop_Split_Count, Format_AmtWithPaise)
        End If
    End Sub
    ''' <summary>
    ''' Puts the full total in both boxes and switches to Pending, as if nothing had been collected.
    ''' The grid's tender amounts stay as they are until the next CalcTotal.
    ''' </summary>
    Private Sub Reset_Total()
        Try
            Txt_Total.Text = Format(Prop_Total_Amount, Format_AmtWithPaise)
            Txt_Balance.Text = Format(Prop_Total_Amount, Format_AmtWithPaise)
            Set_Balance_Colour(False)
            Show_Split_Data()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Reset_Total", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Recomputes collected and balance from the grid. Collected starts at PaymAdvanceAmt and adds
    ''' column 1 of every row, and the balance is the absolute difference from Txt_Total. Total 500
    ''' with 300 cash and 300 card gives collected 600 and balance 100 in Return state; 300 cash
    ''' alone gives balance 200, Pending.
    ''' </summary>
    Private Sub CalcTotal(EnterAmount As Double)
        Dim i As Integer
        Dim TotCol As Double, TotTot As Double
        Dim TotDiscAmt As Double
        Dim Result As String = ""
        Try
            With DgvTender
                TotCol = PaymAdvanceAmt
                TotDiscAmt = 0
                For i = 0 To .RowCount - 1
                    TotDiscAmt = TotDiscAmt + Val(.Item(16, i).Value) 'Update the useddenom value even though denom != total updated amount
                    TotCol = TotCol + Val(.Item(1, i).Value)
                    If Val(.Item(1, i).Value) <> 0 Then
                        If Result <> "" Then Result = Result & vbLf
                        ' Takes the text after the first dot of column 0, so "2. Card" gives "
                        ' Card" and the line reads " Card:" followed by the formatted amount.
                        Result = Result & Split(.Item(0, i).Value, ".")(1) & ": " & Format(Val(.Item(1, i).Value), Format_AmtWithPaise)
                    End If
                Next
            End With
            Txt_Collect.Text = Format(Val(TotCol), Format_AmtWithPaise)
            TotTot = Val(Txt_Total.Text)
            Txt_Balance.Text = Format(Math.Abs(TotTot - TotCol), Format_AmtWithPaise)
            ' A zero collection is shown as blank, which the discount buttons read as zero.
            If Val(Txt_Collect.Text) = 0 Then Txt_Collect.Text = ""
            ' Collecting exactly the total, or more, counts as Return. The label text chosen here
            ' is what the validators, Set_CashData and the close button test by its first four
            ' letters.
            If Val(Txt_Collect.Text) >= Val(TotTot) Then
                Set_Balance_Colour(True)
            Else
                Set_Balance_Colour(False)
            End If
            With DgvTender
                For i = 0 To .RowCount - 1
                    If Val(.Item(33, i).Value) <> 0 Then .Item(33, i).Value = 0
                Next
                ' Column 33 of the current tender row carries the change due, every other row's is
                ' cleared above. It is set only in Return state with a non-zero balance.
                If UCase(Mid(Lbl_Balance.Text, 1, 4)) = "RETU" And Val(Txt_Balance.Text) <> 0 Then .Item(33, .CurrentRow.Index).Value = Val(Txt_Balance.Text)
            End With
            ' Rebuilds Payment_Result before the event, so the host receives the amounts just
            ' computed.
            Set_TenderData()

            RaiseEvent Tender_Status(Prop_Payment_Result, Result, Txt_Collect.Text)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "CalcTotal", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' The label words matter beyond display. Other methods compare their first four letters, PEND
    ''' and RETU, so changing these texts changes validation, balance fill-in and change-due
    ''' handling.
    ''' </summary>
    Private Sub Set_Balance_Colour(Isreturn As Boolean)
        If Isreturn Then
            Lbl_Balance.Text = "Return :"
            Lbl_Balance.ForeColor = MyTheme.UserColourBoldBackColor
            Txt_Balance.ForeColor = MyTheme.UserColourBoldBackColor
        Else
            Lbl_Balance.Text = "Pending :"
            Lbl_Balance.ForeColor = Color.Red
            Txt_Balance.ForeColor = Color.Red
        End If
    End Sub
    ''' <summary>
    ''' Serializes every used tender row, meaning one with a non-zero column 17. Each row's 36 cell
    ''' values are joined by "!#%&amp;", and rows are joined by "@$^*". The loop stops at the first
    ''' row whose TenderType is 0, where the padding rows begin. A separator follows only a
    ''' non-blank prefix, and column 0 always holds the numbered description.
    ''' </summary>
    Private Sub Set_TenderData()
        Try

            With DgvTender
                Dim Result As String = ""
                Dim i As Integer
                Dim j As Integer
                Dim TmpRow As String
                Result = ""
                Prop_Payment_Result = Result
                For i = 0 To .RowCount - 1
                    If Val(.Item(2, i).Value) = 0 Then
                        Exit For
                    End If
                    If Val(.Item(17, i).Value) <> 0 Then
                        TmpRow = ""
                        For j = 0 To .ColumnCount - 1
                            If Trim(TmpRow) <> "" Then TmpRow = TmpRow & "!#%&"
                            TmpRow = TmpRow & .Item(j, i).Value
                        Next
                        If Trim(Result) <> "" Then Result = Result & "@$^*"
                        Result = Result & TmpRow
                    End If
                Next
                Tender_Balance = 0
                ' Copies the balance into the shared Tender_Balance, which Exitscreen zeroes
                ' before each tender is applied.
                Tender_Balance = Val(Txt_Balance.Text)
                Prop_Payment_Result = Result
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_TenderData", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
End Class
