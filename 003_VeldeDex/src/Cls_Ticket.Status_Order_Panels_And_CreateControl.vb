' Builds the ticket panel used for a sale. On_CreateControl sets the colour theme, makes an empty
' work table and starts reading the weighing scale. It then adds the fill, top, status and bottom
' panels and two hidden grids. The hidden item grid drives the visible list: its NewRow event
' makes a Cls_ItemPanel in Pan_Fill for each row, and Obj_New_Pan_Order puts order header strips
' into the same list. The scale's port is closed when the ticket is disposed.
Imports System.Drawing.Drawing2D
Partial Public Class Cls_Ticket
    Inherits Panel
    ''' <summary>
    ''' Theme whose colour set is chosen at the start of On_CreateControl; the status strip reads
    ''' its colours, so that choice has to come before the panels are built.
    ''' </summary>
    Dim MyTheme As New ZendeNo.Cls_ColorTheme
    Dim Sales_Tran As New Cls_Tran_Sales
    ''' <summary>
    ''' Serial port reader that On_CreateControl configures and starts and Dispose closes.
    ''' </summary>
    Dim ClsWeighingScale As New ZendeNo.Cls_SerialPort
    Dim My_GlobVar As New Cls_Variable

#Region "Control Object"
    Dim WithEvents DtpBillDt As New DateTimePicker
    Dim Top_lbl_OrdNo As New Label
    Dim Top_lbl_Table As New Label
    Dim Top_Txt_Table As New Label
    Dim Top_lbl_Customer As New Label
    Dim Top_Txt_Customer As New Label
    Dim Top_lbl_Status As New Label
    Dim Top_Txt_Status As New Label

    'Status Header
    Dim Status_lbl_FirstOrder As New Label
    Dim Status_Txt_FirstOrder As New Label
    Dim Status_lbl_LastOrder As New Label
    Dim Status_Txt_LastOrder As New Label
    Dim Status_lbl_LastPayment As New Label
    Dim Status_Txt_LastPayment As New Label

    ''' <summary>
    ''' Builds the bottom-docked status strip, stores it in Pan_Status and returns it. It holds
    ''' three hidden 15-pixel rows, each with a caption label on the left 40% and a value label over
    ''' the rest. Each row panel comes from Me(name) and is fetched back from the strip by that same
    ''' name, so it must carry that Name; otherwise Pan_Lbl is Nothing and the With block throws.
    ''' </summary>
    Private ReadOnly Property _Pan_Status() As Object
        Get
            Dim Pan_Lbl As New Panel
            Pan_Status = New Bp_Panel.Bp_Panel
            With Pan_Status
                .Parent = Me
                .Name = "Pan_Status"

                ' 10 is only a starting height; AutoSize, set below, lets the strip grow to fit
                ' its rows.
                .Height = 10
                .Dock = DockStyle.Bottom
                ' The theme's two ticket-top colours are given here in swapped order.
                .BackColour1 = MyTheme.UserColourTicketTopBackColor2
                .BackColour2 = MyTheme.UserColourTicketTopBackColor1
                .ForeColor = MyTheme.UserColourTicketTopForeColor
                .BringToFront()
                .AutoSize = True

            End With

            'First Order
            Pan_Status.Controls.Add(Me("Panlbl_FirstOrder"))
            Pan_Lbl = CType(Pan_Status.Controls("Panlbl_FirstOrder"), Panel)
            With Pan_Lbl
                .BackColor = Color.Transparent
                .Dock = System.Windows.Forms.DockStyle.Top
                .Height = 15
                .Visible = False
            End With

            With Status_lbl_FirstOrder
                .Parent = Pan_Lbl
                .Name = "Status_lbl_FirstOrder"
                .AutoSize = False
                .Left = 0
                .Top = 0
                ' Sizes are taken once from the row panel's current client area. With a
                ' 200-pixel-wide row the caption gets CInt(200 * 0.4) = 80 pixels, and the value
                ' label starts at 80 with width 120.
                .Height = .Parent.ClientSize.Height
                .Width = CInt(.Parent.ClientSize.Width * 0.4)
                .BackColor = Color.Transparent
                .ForeColor = MyTheme.UserColourTextBackColor
                .Font = New Font("Verdana", 7, FontStyle.Regular)
                .Text = "Ticket Opening :"
                .TextAlign = ContentAlignment.MiddleLeft
            End With

            With Status_Txt_FirstOrder
                .Parent = Status_lbl_FirstOrder.Parent
                .Name = "Status_Txt_FirstOrder"
                .AutoSize = False
                .Left = Status_lbl_FirstOrder.Left + Status_lbl_FirstOrder.Width
                .Top = Status_lbl_FirstOrder.Top
                .Height = Status_lbl_FirstOrder.Height
                .Width = .Parent.ClientSize.Width - .Left
                .BackColor = Status_lbl_FirstOrder.BackColor
                .ForeColor = Status_lbl_FirstOrder.ForeColor
                .Font = Status_lbl_FirstOrder.Font
                .Text = ""
                .TextAlign = ContentAlignment.MiddleLeft
            End With

            'Last Order
            Pan_Status.Controls.Add(Me("Panlbl_LastOrder"))
            Pan_Lbl = CType(Pan_Status.Controls("Panlbl_LastOrder"), Panel)
            With Pan_Lbl
                .BackColor = Color.Transparent
                .Height = 15
                .Dock = System.Windows.Forms.DockStyle.Top
                .BringToFront()
                .Visible = False
            End With

            ' The Last Order and Last Payment labels copy size, colours and font from the Ticket
            ' Opening caption, so that caption must be set up first.
            With Status_lbl_LastOrder
                .Parent = Pan_Lbl
                .Name = "Status_lbl_LastOrder"
                .AutoSize = False
                .Left = 0
                .Top = 0
                .Height = Status_lbl_FirstOrder.Height
                .Width = Status_lbl_FirstOrder.Width
                .BackColor = Status_lbl_FirstOrder.BackColor
                .ForeColor = Status_lbl_FirstOrder.ForeColor
                .Font = Status_lbl_FirstOrder.Font
                .Text = "Last Order"
                .TextAlign = ContentAlignment.MiddleLeft
            End With

            With Status_Txt_LastOrder
                .Parent = Status_lbl_LastOrder.Parent
                .Name = "Status_Txt_LastOrder"
                .AutoSize = False
                .Left = Status_lbl_LastOrder.Left + Status_lbl_LastOrder.Width
                .Top = Status_lbl_LastOrder.Top
                .Height = Status_lbl_LastOrder.Height
                .Width = .Parent.ClientSize.Width - .Left
                .BackColor = Status_lbl_LastOrder.BackColor
                .ForeColor = Status_lbl_LastOrder.ForeColor
                .Font = Status_lbl_LastOrder.Font
                .Text = ""
                .TextAlign = ContentAlignment.MiddleLeft
            End With

            'Last Payment
            Pan_Status.Controls.Add(Me("Panlbl_LastPayment"))
            Pan_Lbl = CType(Pan_Status.Controls("Panlbl_LastPayment"), Panel)
            With Pan_Lbl
                .BackColor = Color.Transparent
                .Height = 15
                .Dock = System.Windows.Forms.DockStyle.Top
                .BringToFront()
                .Visible = False
            End With

            With Status_lbl_LastPayment
                .Parent = Pan_Lbl
                .Name = "Status_lbl_LastPayment"
                .AutoSize = False
                .Left = 0
                .Top = 0
                .Height = Status_lbl_FirstOrder.Height
                .Width = Status_lbl_FirstOrder.Width
                .BackColor = Status_lbl_FirstOrder.BackColor
                .ForeColor = Status_lbl_FirstOrder.ForeColor
                .Font = Status_lbl_FirstOrder.Font
                .Text = "Last Payment"
                .TextAlign = ContentAlignment.MiddleLeft
            End With

            With Status_Txt_LastPayment
                .Parent = Status_lbl_LastPayment.Parent
                .Name = "Status_Txt_LastPayment"
                .AutoSize = False
                .Left = Status_lbl_LastPayment.Left + Status_lbl_LastPayment.Width
                .Top = Status_lbl_LastPayment.Top
                .Height = Status_lbl_LastPayment.Height
                .Width = .Parent.ClientSize.Width - .Left
                .BackColor = Status_lbl_LastPayment.BackColor
                .ForeColor = Status_lbl_LastPayment.ForeColor
                .Font = Status_lbl_LastPayment.Font
                .Text = ""
                ' The payment value is the only one of the three aligned to the right.
                .TextAlign = ContentAlignment.MiddleRight
            End With

            Return Pan_Status
        End Get
    End Property

    ''' <summary>
    ''' Makes an order header strip shaped like the one from Obj_New_Pan_Order, but with grey
    ''' colours, a 7-point font and no parent, so the caller has to place the returned panel. It
    ''' replaces the Pan_Order and Order_lbl_Ord_No fields with the new pair.
    ''' </summary>
    Private ReadOnly Property _Pan_Order(ByVal Ord_No As Integer, ByVal Ord_Time As String) As Object
        Get
            Pan_Order = New Bp_Panel.Bp_Panel
            With Pan_Order
                ' Names are built from the order number alone, so two headers for the same number
                ' share a name.
                .Name = "Pan_Status_" & Ord_No
                .Height = 15
                .Dock = DockStyle.Top
                .BringToFront()
                .BackColour1 = Color.FromArgb(235, 235, 235)
                .BackColour2 = Color.FromArgb(205, 205, 205)
                .ForeColor = Color.Gray
            End With
            Pan_Fill.ScrollControlIntoView(Pan_Order)

            Order_lbl_Ord_No = New Label
            With Order_lbl_Ord_No
                .Parent = Pan_Order
                .Name = "Order_lbl_Ord_No_" & Ord_No
                .Dock = DockStyle.Fill
                .BackColor = Color.Transparent
                .ForeColor = Color.Gray
                .Font = New Font("Verdana", 7, FontStyle.Regular)
                .Text = "New"
                ' An order number of 0 or less shows New. With Ord_No 12 and Ord_Time "10:30", the
                ' text is "Order No : 12 - 10:30".
                If Ord_No > 0 Then .Text = "Order No : " & Ord_No & " - " & Ord_Time
                .TextAlign = ContentAlignment.MiddleLeft
            End With
            Return Pan_Order
        End Get
    End Property

    Dim WithEvents Bot_Pan_Save As New Panel
    Dim Bot_Btn_Settle As New Cls_Button 'Cash
    Dim Bot_Btn_Update As New Cls_Button 'Credit
    Dim Bot_Btn_Exit As New Cls_Button
    Dim Bot_Btn_Clear As New Cls_Button
    Dim Bot_Btn_Print As New Cls_Button
    Dim Bot_Btn_NewTicket As New Cls_Button

    Dim Bot_Pan_Balance As New Panel
    Dim Bot_Lbl_Note As New Label
    Dim Bot_Txt_Note As New Label
    Dim Bot_Lbl_Unlock As New Label
    Dim Bot_Txt_Unlock As New Label
    Dim Bot_Lbl_Discount As New Label
    Dim Bot_Txt_Discount As New Label
    Dim Bot_Lbl_LoyRedeem As New Label
    Dim Bot_Txt_LoyRedeem As New Label
    Dim Bot_Lbl_Tax As New Label
    Dim Bot_Txt_Tax As New Label
    Dim Bot_Lbl_SrvTax As New Label
    Dim Bot_Txt_SrvTax As New Label
    Dim Bot_Lbl_SrvChrg As New Label
    Dim Bot_Txt_SrvChrg As New Label
    Dim Bot_Lbl_RoundOff As New Label
    Dim Bot_Txt_RoundOff As New Label
    Dim Bot_Lbl_Total As New Label
    Dim Bot_Txt_Total As New Label
    Dim Bot_Lbl_Collected As New Label
    Dim Bot_Txt_Collected As New Label
    Dim Bot_Lbl_TenderType As New Label
    Dim Bot_Lbl_TenderAmt As New Label
    Dim Bot_Lbl_Balance As New Label
    Dim Bot_Txt_Balance As New Label
    Dim WithEvents Item_Dv As New DataView
    Dim Batch_Tran As New Cls_Tran_Batch
    Dim Cust_Out_Tran As New Cls_Out_Customer
    Dim Due_Out_Tran As New Cls_Due_Customer
    Dim Loy_Prg_Tran As New Cls_Mast_Loyalty 'loyalt program master transaction

    ''' <summary>
    ''' Creates the hidden, read-only sales item grid that holds the ticket rows; its NewRow event
    ''' is what adds item panels to the visible list. Each call builds another grid and attaches its
    ''' own pair of handlers, and On_CreateControl calls it once.
    ''' </summary>
    Private ReadOnly Property _Bp_Item() As Object
        Get
            Bp_Item = New Bp_dataGridView
            With Bp_Item
                .Parent = Me
                .Name = "Bp_Item"
                .Transaction_type = ClsTransaction.Transaction.nt_sales
                .ReadOnly = True
                .Visible = False
                AddHandler .NewRow, AddressOf Obj_NewRow
                AddHandler .ValueChanged, AddressOf Obj_ValueChanged

            End With
            Return Bp_Item
        End Get
    End Property
    ''' <summary>
    ''' Creates the hidden totals grid with 115 rows and 2 columns and stores it in Bp_InvTotal.
    ''' </summary>
    Private ReadOnly Property _Bp_InvTotal() As Object
        Get
            Bp_InvTotal = New Bp_dataGridViewTotal
            With Bp_InvTotal
                .Parent = Me
                .Name = "Bp_InvTotal"
                .RowCount = 115
                .ColumnCount = 2
                .Visible = False
            End With
            Return Bp_InvTotal
        End Get
    End Property


#End Region

#Region "Event Declaration"
#End Region

    ''' <summary>
    ''' Transaction type the constructor uses to set up the temporary XML data and the voucher code.
    ''' </summary>
    Private Prop_Tran_Type As ClsTransaction.Transaction = ClsTransaction.Transaction.nt_sales
    Private Prop_From_Tran_Type As ClsTransaction.FromTransaction = ClsTransaction.FromTransaction.Nt_None
    Private Prop_is_DelivChrg As Boolean = False
#Region "                       Transaction Table Populate Poperty                                  "
    Private Prop_Table_Dv As New DataView()
    Private Prop_Cust_Dv As New DataView()
    ''' <summary>
    ''' Field initialisers run before the constructor body, so the constructor's voucher lookup sees
    ''' book type 1 and the sales type.
    ''' </summary>
    Private Prop_InvoiceTypeCode As Integer = 1
    Private Prop_BookTypeCode As Integer = 1
    ''' <summary>
    ''' Company and location codes are copied from ModConnect when the ticket is created; later
    ''' changes there don't reach this ticket.
    ''' </summary>
    Private Prop_Multiple_Company_Code As Integer = ModConnect.Multiple_Company_Code
    Private Prop_Multiple_Location_Code As Integer = ModConnect.Multiple_Location_Code
    Private Prop_Steward_Dv As New DataView()
    Private Prop_Is_EditBill As Boolean = False
#End Region
    'Table Name
    Dim Tmp_Tran_Table_Name As String = String.Empty

    Private ActionType As String = ""

#Region "Loyalty"

    Dim Formul_Id_Incl As Integer = 19  ' Tendered Amount Should be Included
    Dim Formul_Id_Excl As Integer = 20 ' Tendered Amount Should be Excluded

#End Region

    ''' <summary>
    ''' Sets up the ticket's data, not its controls; On_CreateControl has to be called afterwards to
    ''' build the visible parts.
    ''' </summary>
    Public Sub New()
        ' Double buffering cuts flicker while the many docked strips are added and repainted.
        Me.DoubleBuffered = True
        Mod_WebService.Check_Temp_Data_XML_Dir(XmlDir, XmlFileName, Prop_Tran_Type, 0, 0, "")
        Tmp_Tran_Table_Name = "Sales_Tran_Process"
        ' With the initial field values this asks for the voucher code of a sales ticket in book
        ' type 1. CInt needs the result to be numeric.
        Prop_Voucher_Code = CInt(Mod_WebService.Get_voucher_code(Prop_Tran_Type, Prop_BookTypeCode))
        Check_Loyalty_Avail()
    End Sub

    ''' <summary>
    ''' The weighing scale's reading, started by On_CreateControl, ends with the ticket (the till closes
    ''' its sales screen each time it goes back to the tables).
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The port is closed only on an explicit Dispose; when called with disposing False the
        ' managed port object is left alone.
        If disposing Then ClsWeighingScale.Close_Port()
        MyBase.Dispose(disposing)
    End Sub

    Public Sub On_CreateControl()
        ' The theme is chosen first because the panel builders below read their colours from it.
        MyTheme.UserColourTheme = ModCommon_Variables.Def_MyColour
        ' The condition 1=-1 is never true, so this loads no rows, only the columns of
        ' Mast_Tran_Process, into a table named by Tmp_Tran_Table_Name (Sales_Tran_Process).
        ModCommon_Variables.Con.Fill_DataSet("Select * from Mast_Tran_Process where 1=-1", Tmp_Tran_Table_Name, False)
        Me.BackColor = Color.White
        Me.AutoScroll = False
        ' The scale is fully configured before Read_Port is called; the data handler is attached
        ' after reading starts.
        With ClsWeighingScale
            .Pos_Accessories_Type = ZendeNo.Cls_SerialPort.Enum_Pos_Accessories_Type.Weighing_Scale
            .Write_Data_Path = ModConnect.MyappPath & "\PosAccessories"
            .Write_Data_FileName = "Weighing_Scale.xml"
            .Read_Port()
            AddHandler .Port_Read_Data, AddressOf Weighing_Scale_Port_Read_Data
        End With
        ' The order of these adds sets the z-order of the docked panels, which decides which one
        ' takes edge space first, so reordering them can change the layout. The status strip
        ' already has Me as parent from its builder.
        Me.Controls.Add(_Pan_Fill)
        Me.Controls.Add(_Pan_Top)
        Me.Controls.Add(_Pan_Status)
        Me.Controls.Add(_Pan_Bottom)
        Me.Controls.Add(_Bp_Item)
        Me.Controls.Add(_Bp_InvTotal)
        ' The ticket starts with no item rows.
        Bp_Item.RowCount = 0
    End Sub

    ''' <summary>
    ''' Adds an order header directly to Pan_Fill and scrolls to it. Like item panels, it docks to
    ''' the top and is brought to front, so headers and items stack in the order they are created,
    ''' newest at the bottom. It replaces the Pan_Order and Order_lbl_Ord_No fields, which then
    ''' refer to this latest header.
    ''' </summary>
    Private Sub Obj_New_Pan_Order(ByVal Ord_No As Integer, ByVal Ord_Time As String)
        Pan_Order = New Bp_Panel.Bp_Panel
        With Pan_Order
            .Name = "Pan_Status_" & Ord_No
            .Parent = Pan_Fill
            .Height = 15
            .Dock = DockStyle.Top
            .BringToFront()
            .GradientMode = LinearGradientMode.Horizontal
            .BackColour1 = Color.FromArgb(225, 225, 225)
            .BackColour2 = Color.FromArgb(255, 255, 255)
            .ForeColor = Color.Gray
        End With
        Pan_Fill.ScrollControlIntoView(Pan_Order)

        Order_lbl_Ord_No = New Label
        With Order_lbl_Ord_No
            .Parent = Pan_Order
            .Name = "Order_lbl_Ord_No_" & Ord_No
            .Dock = DockStyle.Fill
            .BackColor = Color.Transparent
            .ForeColor = Color.FromArgb(100, 100, 100)
            .Font = New Font("Verdana", 8, FontStyle.Regular)
            .Text = "New"
            ' Same text rule as _Pan_Order: New for 0 or less, otherwise the number and time.
            If Ord_No > 0 Then .Text = "Order No : " & Ord_No & " - " & Ord_Time
            .TextAlign = ContentAlignment.MiddleLeft
        End With
    End Sub

    ''' <summary>
    ''' Handles the item grid's NewRow event. It calls Remove_Selected_Item first, then adds a
    ''' 45-pixel Cls_ItemPanel for the row to the list and scrolls to it.
    ''' </summary>
    Private Sub Obj_NewRow(ByVal RowIndex As Integer)
        Try
            Remove_Selected_Item()
            Pan_Item = New Cls_ItemPanel
            With Pan_Item
                .Parent = Pan_Fill
                .Name = "Pan_Item_" & RowIndex
                .Height = 45
                .Dock = DockStyle.Top
                .BringToFront()
                ' Show_Stock is set before the panel's own Obj_NewRow runs, so the value is
                ' already in place then.
                .Show_Stock = Prop_Show_Stock
                .Obj_NewRow(RowIndex)
                ' Each item panel reports its selection back through Obj_Item_Selected.
                AddHandler .Item_Selected, AddressOf Obj_Item_Selected
            End With
            Pan_Fill.ScrollControlIntoView(Pan_Item)
        Catch ex As Exception
            ' Any error is shown as a message tagged with this control's name and the handler
            ' name, and does not reach the grid that raised the event.
            Mod_Message.ShowErrorMsg(ex.Message, Me.Name & " - Obj_NewRow")
        End Try
    End Sub
End Class
