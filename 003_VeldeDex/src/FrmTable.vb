' Builds an order-selection screen. A top bar holds one button per order type read from
' Mast_Order_Type, plus a Back button. Below it are three docked panels, for dine-in tables,
' delivery bills and takeaway bills, and only one of them is shown at a time. Each control is
' created lazily by a private getter and wired up once in OnCreateControl, whose order matters
' because later getters read the sizes and positions of earlier ones. Choosing an order type goes
' through Obj_OrderType_Button_Selected, which switches panels by the button's Tag and reloads
' that panel's data; picks in the panels end in the Table_Selected, Delivery_Selected or
' TakeAway_Selected events, each carrying Service_Type, and Back raises Table_BacktoMenu. The
' chosen steward is kept in Prop_Stew_Dv, and when Show_Steward is on a table cannot be raised
' without one.
Imports ZendeNo

Public Class FrmTable
    ''' <summary>
    ''' Must be set before the form creates its controls, because the value is read only while the
    ''' top bar is built, where False collapses the bar to zero height and hides it. It is declared
    ''' as Object but stored in a Boolean field, so the assigned value is converted on set.
    ''' </summary>
    Property Show_OrderType As Object
        Get
            Return Prop_Show_OrderType
        End Get
        Set(ByVal value As Object)
            Prop_Show_OrderType = value
        End Set
    End Property

    ''' <summary>
    ''' Read when the steward controls are built, where False hides them and gives Btn_Steward zero
    ''' width. It is also read later in the selection handlers, where True makes a steward mandatory
    ''' before a table pick is raised.
    ''' </summary>
    Property Show_Steward As Object
        Get
            Return Prop_Show_Steward
        End Get
        Set(ByVal value As Object)
            Prop_Show_Steward = value
        End Set
    End Property

    ''' <summary>
    ''' The steward currently chosen: a one-row filtered view of Mast_Steward after a pick, or an
    ''' empty DataView after the steward button clears it. Obj_Table_Button_Selected falls back to
    ''' it when the table's bill carries no steward of its own.
    ''' </summary>
    ReadOnly Property Stew_Dv As Object
        Get
            Return Prop_Stew_Dv
        End Get
    End Property

#Region "Property Variable"
    Private Prop_Show_OrderType As Boolean = True
    Private Prop_Show_Steward As Boolean = True

    ''' <summary>
    ''' Starts as an empty view so that the Count checks in the selection handlers work before any
    ''' steward has been picked.
    ''' </summary>
    Private Prop_Stew_Dv As DataView = New DataView
#End Region

#Region "All Control Declaration"
    ''' <summary>
    ''' Empty until OnCreateControl replaces it with the result of CreateFunctionTable; the delivery
    ''' and takeaway function panels read it, so they must be built after that assignment.
    ''' </summary>
    Dim Function_Dv As New DataView
    ''' <summary>
    ''' Service_Type holds the code of the order-type button last chosen, taken from the button's
    ''' Name, and is passed as Order_Type_Code with every raised event. Order_Type holds only the
    ''' broad kind (dine-in, delivery or takeaway) and decides where a customer pick is routed.
    ''' </summary>
    Dim Service_Type As Enum_Order_Type = Enum_Order_Type.OT_Dinein
    Dim Order_Type As Enum_Order_Type = Enum_Order_Type.OT_Dinein

    ''' <summary>
    ''' Sorted by parent type and then by code, so the top-bar buttons appear left to right in that
    ''' order; the same view drives the function-key lookup in FrmTable_KeyDown.
    ''' </summary>
    Dim OrderType_Dv As New DataView(Con.Con_DataSet.Tables("Mast_Order_Type"), "", "Order_Parent_Type, Order_Type_Code", DataViewRowState.CurrentRows)

    Dim Btn_Close As Cls_Button

    Dim Pan_Top As Panel
    ''' <summary>
    ''' Builds the top bar alone, with the same size, docking and Show_OrderType rule as
    ''' _Pan_Controls but without any buttons; whichever getter runs first creates Pan_Top, and the
    ''' other then returns that same panel.
    ''' </summary>
    Private ReadOnly Property _Pan_Top() As [Object]
        Get
            If Pan_Top Is Nothing Then
                Pan_Top = New Panel With {
                        .Name = "Pan_Top",
                        .Width = Width,
                        .Height = 50,
                        .Dock = DockStyle.Top
                    }
                If Not Prop_Show_OrderType Then
                    Pan_Top.Height = 0
                    Pan_Top.Visible = False
                End If
            End If
            Return Pan_Top
        End Get
    End Property

    ''' <summary>
    ''' Builds the top bar once, with one button per row of OrderType_Dv and a Back button at its
    ''' right end. Every button gets the same width: the client width divided among Count+1 buttons,
    ''' less 2 pixels per order type for the gaps. For a 1000-pixel bar and 3 order types that is
    ''' 1000/4 - 6 = 244, giving lefts 0, 246 and 492, with Back at 492+244+2 = 738.
    ''' </summary>
    Private ReadOnly Property _Pan_Controls As Object
        Get
            Dim L_Top As Integer = 0
            Dim Name As String = ""

            If Pan_Top Is Nothing Then
                Pan_Top = New Panel With {
                        .Name = "Pan_Top",
                        .Width = Width,
                        .Height = 50,
                        .Dock = DockStyle.Top
                    }
                If Not Prop_Show_OrderType Then
                    Pan_Top.Height = 0
                    Pan_Top.Visible = False
                End If

                Btn_Back = New Cls_Button

                With Btn_Back
                    .Name = "Btn_Back"
                    ' The division yields a Double, which is converted to Integer when assigned to
                    ' Width.
                    .Width = (Pan_Top.ClientSize.Width / (OrderType_Dv.Count + 1)) - (2 * OrderType_Dv.Count)
                    ' This left is only provisional; it is overwritten after the loop, once the
                    ' last order-type button has been placed.
                    .Left = Pan_Top.ClientSize.Width - .Width
                    .Top = 0
                    .Height = Pan_Top.ClientSize.Height

                    .Button_Type = Enum_ButtonType.Normal
                    .Item_Position = Enum_Item_Position.Middle
                    .Font = New Font("Arial", 16, FontStyle.Regular)
                    .Label_Text = "Back to Menu"
                    .IsGradient = True
                    .IsAutoShrink = False

                    .BackColour_1 = Color.Red
                    .BackColour_2 = Color.DarkRed
                    .ForeColour = Color.White
                    ' Back shares the order-type handler. It has no Tag, so Val gives 0 there, and
                    ' it is recognised by its Name instead.
                    AddHandler .Button_Selected, AddressOf Obj_OrderType_Button_Selected
                End With

                ' Each pass stores its new button in the Btn_DineIn field, so after the loop that
                ' field refers to the last order-type button. The Back placement after the loop
                ' relies on this, which requires at least one row in Mast_Order_Type.
                For I As Integer = 0 To OrderType_Dv.Count - 1
                    ' Order_Func_Key holds a Keys code; subtracting 111 turns a function-key code
                    ' into its number, so 112 (Keys.F1) gives "F1" and 114 gives "F3". The same
                    ' text prefixes the label and names the image file.
                    Name = "F" & (Val(OrderType_Dv(I)("Order_Func_Key") & "") - 111)
                    Btn_DineIn = New Cls_Button
                    With Btn_DineIn
                        ' The Name carries the order type code and the Tag its parent type.
                        ' Obj_OrderType_Button_Selected branches on the Tag and copies the Name
                        ' into Service_Type, and both KeyDown and RefreshOrderType find these
                        ' buttons by Name.
                        .Name = OrderType_Dv(I)("Order_Type_Code")
                        .Tag = OrderType_Dv(I)("Order_Parent_Type")
                        .Left = L_Top
                        ' Every button after the first is placed 2 pixels to the right of the
                        ' previous one; L_Top carries the previous left from one pass to the next.
                        If I > 0 Then
                            .Left += Btn_Back.Width + 2
                        End If
                        L_Top = .Left
                        .Top = Btn_Back.Top
                        .Height = Btn_Back.Height
                        .Width = Btn_Back.Width

                        .Button_Type = Btn_Back.Button_Type
                        .Item_Position = Btn_Back.Item_Position
                        .Font = Btn_Back.Font

                        .Label_Text = Name & " " & Get_Title_Case(OrderType_Dv(I)("Order_Type_Name"))
                        .ImageFile = Name
                        .IsGradient = Btn_Back.IsGradient
                        .IsAutoShrink = Btn_Back.IsAutoShrink

                        .BackColour_1 = Color.DarkGoldenrod
                        .BackColour_2 = Color.White
                        .ForeColour = Color.Black
                        AddHandler .Button_Selected, AddressOf Obj_OrderType_Button_Selected
                    End With
                    Pan_Top.Controls.Add(Btn_DineIn)
                    ' As everywhere in this form, a custom button is added to its parent first and
                    ' only then has On_CreateControl called.
                    Btn_DineIn.On_CreateControl()
                    Btn_DineIn.BringToFront()
                Next
                ' Back goes 2 pixels right of the last order-type button, matching the gap between
                ' the others.
                Btn_Back.Left = Btn_DineIn.Left + Btn_DineIn.Width + 2
                Pan_Top.Controls.Add(Btn_Back)
                Btn_Back.On_CreateControl()
                Btn_Back.BringToFront()
            End If
            Return Pan_Top
        End Get
    End Property

    Dim Pan_Order_DineIn As Panel
    Private ReadOnly Property _Pan_Order_DineIn() As [Object]
        Get
            ' The height subtracts Pan_Top's height, so the top bar must already exist when this
            ' getter first runs; Dock Fill then lets the layout size the panel to the remaining
            ' space.
            If Pan_Order_DineIn Is Nothing Then
                Pan_Order_DineIn = New Panel With {
                        .Name = "Pan_Order_DineIn",
                        .Height = ClientSize.Height - Pan_Top.Height,
                        .Width = ClientSize.Width,
                        .Dock = DockStyle.Fill
                    }
            End If
            Return Pan_Order_DineIn
        End Get
    End Property

    Dim Pan_Order_Delivery As Panel
    Private ReadOnly Property _Pan_Order_Delivery() As [Object]
        Get
            If Pan_Order_Delivery Is Nothing Then
                ' Starts hidden; the order-type handler shows it only for parent type 2.
                Pan_Order_Delivery = New Panel With {
                        .Name = "Pan_Order_Delivery",
                        .Height = ClientSize.Height,
                        .Width = ClientSize.Width,
                        .Dock = DockStyle.Fill,
                        .Visible = False
                    }
            End If
            Return Pan_Order_Delivery
        End Get
    End Property

    Dim Pan_Order_TakeAway As Panel
    Private ReadOnly Property _Pan_Order_TakeAway() As [Object]
        Get
            If Pan_Order_TakeAway Is Nothing Then
                ' Starts hidden; the order-type handler shows it only for parent type 3.
                Pan_Order_TakeAway = New Panel With {
                        .Name = "Pan_Order_TakeAway",
                        .Height = ClientSize.Height,
                        .Width = ClientSize.Width,
                        .Dock = DockStyle.Fill,
                        .Visible = False
                    }
            End If
            Return Pan_Order_TakeAway
        End Get
    End Property

    Dim Btn_DineIn As Cls_Button
    Private ReadOnly Property _Btn_DineIn() As [Object]
        Get
            ' Uses a fixed four-across layout, each button a quarter of the bar less 6 pixels.
            ' _Btn_Delivery, _Btn_TakeAway and _Btn_Back copy its size and style, and each sits 2
            ' pixels right of the one before. They read these fields directly rather than through
            ' the getters, so they must be fetched in that order.
            If Btn_DineIn Is Nothing Then
                Btn_DineIn = New Cls_Button With {
                        .Name = "Btn_DineIn",
                        .Left = 0,
                        .Top = 0,
                        .Height = Pan_Top.ClientSize.Height,
                        .Width = (Pan_Top.ClientSize.Width / 4) - 6
                    }
                With Btn_DineIn

                    .Button_Type = Enum_ButtonType.Normal
                    .Item_Position = Enum_Item_Position.Middle
                    .Font = New Font("Arial", 16, FontStyle.Regular)
                    .Label_Text = "Dine-In"
                    .IsGradient = True
                    .IsAutoShrink = False

                    .BackColour_1 = Color.DarkGoldenrod
                    .BackColour_2 = Color.White
                    .ForeColour = Color.Black
                    AddHandler .Button_Selected, AddressOf Obj_OrderType_Button_Selected
                End With
            End If
            Return Btn_DineIn
        End Get
    End Property

    Dim Btn_Delivery As Cls_Button
    Private ReadOnly Property _Btn_Delivery() As [Object]
        Get
            If Btn_Delivery Is Nothing Then
                Btn_Delivery = New Cls_Button
                With Btn_Delivery
                    .Name = "Btn_Delivery"
                    .Left = Btn_DineIn.Left + Btn_DineIn.Width + 2
                    .Top = Btn_DineIn.Top
                    .Height = Btn_DineIn.Height
                    .Width = Btn_DineIn.Width

                    .Button_Type = Btn_DineIn.Button_Type
                    .Item_Position = Btn_DineIn.Item_Position
                    .Font = Btn_DineIn.Font
                    .Label_Text = "Delivery"
                    .IsGradient = Btn_DineIn.IsGradient
                    .IsAutoShrink = Btn_DineIn.IsAutoShrink

                    .BackColour_1 = Color.DarkGoldenrod
                    .BackColour_2 = Color.White
                    .ForeColour = Color.Black
                    AddHandler .Button_Selected, AddressOf Obj_OrderType_Button_Selected
                End With
            End If
            Return Btn_Delivery
        End Get
    End Property

    Dim Btn_TakeAway As Cls_Button
    Private ReadOnly Property _Btn_TakeAway() As [Object]
        Get
            If Btn_TakeAway Is Nothing Then
                Btn_TakeAway = New Cls_Button
                With Btn_TakeAway
                    .Name = "Btn_TakeAway"
                    .Left = Btn_Delivery.Left + Btn_Delivery.Width + 2
                    .Top = Btn_DineIn.Top
                    .Height = Btn_DineIn.Height
                    .Width = Btn_DineIn.Width

                    .Button_Type = Btn_DineIn.Button_Type
                    .Item_Position = Btn_DineIn.Item_Position
                    .Font = Btn_DineIn.Font
                    .Label_Text = "TakeAway"
                    .IsGradient = Btn_DineIn.IsGradient
                    .IsAutoShrink = Btn_DineIn.IsAutoShrink

                    .BackColour_1 = Color.DarkGoldenrod
                    .BackColour_2 = Color.White
                    .ForeColour = Color.Black
                    AddHandler .Button_Selected, AddressOf Obj_OrderType_Button_Selected
                End With
            End If
            Return Btn_TakeAway
        End Get
    End Property

    Dim Btn_Back As Cls_Button
    Private ReadOnly Property _Btn_Back() As [Object]
        Get
            If Btn_Back Is Nothing Then
                Btn_Back = New Cls_Button
                With Btn_Back
                    .Name = "Btn_Back"
                    .Left = Btn_TakeAway.Left + Btn_TakeAway.Width + 2
                    .Top = Btn_DineIn.Top
                    .Height = Btn_DineIn.Height
                    .Width = Btn_DineIn.Width

                    .Button_Type = Btn_DineIn.Button_Type
                    .Item_Position = Btn_DineIn.Item_Position
                    .Font = Btn_DineIn.Font
                    .Label_Text = "Back to Menu"
                    .IsGradient = Btn_DineIn.IsGradient
                    .IsAutoShrink = Btn_DineIn.IsAutoShrink

                    .BackColour_1 = Color.Red
                    .BackColour_2 = Color.DarkRed
                    .ForeColour = Color.White
                    AddHandler .Button_Selected, AddressOf Obj_OrderType_Button_Selected
                End With
            End If
            Return Btn_Back
        End Get
    End Property

    Dim Lov_Steward As Bp_Lov
    Private ReadOnly Property _Lov_Steward() As [Object]
        Get
            If Lov_Steward Is Nothing Then
                ' Takes the distinct code, id and name combinations from Mast_Steward and
                ' registers them in the shared DataSet as Select_StewardLOV. Any earlier table of
                ' that name is dropped first, because Tables.Add throws on a duplicate name.
                Dim Dv As DataView = New DataView(Con.Con_DataSet.Tables("Mast_Steward"), "", "", DataViewRowState.CurrentRows)
                Dim StewardLov As DataTable = Dv.ToTable("Select_StewardLOV", True, {"Stew_Code", "Stew_Id", "Stew_Name"})

                Con.Remove_DataTable("Select_StewardLOV", True)
                Con.Con_DataSet.Tables.Add(StewardLov)

                Lov_Steward = New Bp_Lov

                With Lov_Steward
                    .Visible = False
                    .Name = "Lov_Steward"

                    .Sql_DataView = New DataView(StewardLov, "", "Stew_Name", DataViewRowState.CurrentRows)
                    ' The captions and widths are listed per column, in the same order as the
                    ' three columns of the table, so code and id get no caption and zero width and
                    ' only the name is shown.
                    .Column_Caption = ",,Name"
                    .Column_Width = "0,0,1"
                    .Column_Sort = "Stew_Name"
                    .Column_Sort_Order = ""
                    .DataTableName = "Select_StewardLOV"

                    ' With the touch setting equal to 2, the list is shown as a searchable column
                    ' down the left fifth of the dine-in panel; otherwise it stays hidden.
                    If Val(Config_Var_IsTouchPOS_Value) = 2 Then
                        .Top = 0
                        .Left = 0
                        .Width = Pan_Order_DineIn.ClientSize.Width * 0.2
                        .Height = Pan_Order_DineIn.ClientSize.Height - .Top
                        .Touch_Screen = True
                        .Auto_Expand = True

                        .TxtSearch.Text = ""
                        .Display()
                        .Visible = True
                    End If

                    ' Show_Steward False hides the list even in touch mode.
                    If Not Prop_Show_Steward Then
                        .Visible = False
                    End If

                    ' Both lists report to Obj_LovSelected, which tells them apart by the list
                    ' name it receives.
                    AddHandler .Selected_ByRow, AddressOf Obj_LovSelected
                End With
            End If
            Return Lov_Steward
        End Get
    End Property

    Dim Lov_Table As Bp_Lov
    Private ReadOnly Property _Lov_Table() As [Object]
        Get
            If Lov_Table Is Nothing Then
                Lov_Table = New Bp_Lov
                With Lov_Table
                    .Visible = False
                    .Name = "Lov_Table"

                    ' Reads Select_TableLOV, which must already be in the DataSet when this getter
                    ' runs. The dine-in branch of the order-type handler rebuilds that table and
                    ' points the list at it again.
                    .Sql_DataView = New DataView(Con.Con_DataSet.Tables("Select_TableLOV"), "", "Table_Id", DataViewRowState.CurrentRows)
                    .Column_Caption = ",Table,Count,"
                    .Column_Width = "0,0.2,0.1,0"
                    .Column_Sort = "Table_Id"
                    .Column_Sort_Order = ""
                    .DataTableName = "Select_TableLOV"

                    If Val(Config_Var_IsTouchPOS_Value) = 2 Then
                        ' Placed to the right of the steward column, so Lov_Steward and
                        ' Pan_Steward have to be built before this list.
                        .Top = Lov_Steward.Top
                        .Left = Pan_Steward.Left + Pan_Steward.Width
                        .Width = Pan_Order_DineIn.ClientSize.Width - .Left
                        .Height = Pan_Order_DineIn.ClientSize.Height - .Top
                        .Touch_Screen = True
                        .Auto_Expand = True
                        .TxtSearch.Text = ""
                        .Display()
                        .Visible = True
                    End If

                    AddHandler .Selected_ByRow, AddressOf Obj_LovSelected
                End With
            End If
            Return Lov_Table
        End Get
    End Property

    Dim Btn_Steward As Cls_Button
    Private ReadOnly Property _Btn_Steward() As [Object]
        Get
            If Btn_Steward Is Nothing Then
                Btn_Steward = New Cls_Button
                With Btn_Steward
                    .Name = "Btn_Steward"
                    .Top = 0
                    .Left = 0
                    ' The default width is a fifth of the dine-in panel. In touch mode the button
                    ' instead follows the steward list's left and width and sits 40 pixels down.
                    .Width = Pan_Order_DineIn.ClientSize.Width * 0.2
                    If Val(Config_Var_IsTouchPOS_Value) = 2 Then
                        .Top = 40
                        .Left = Lov_Steward.Left
                        .Width = Lov_Steward.Width
                    End If


                    .Height = 40

                    .Button_Type = Enum_ButtonType.Normal
                    .Item_Position = Enum_Item_Position.Middle
                    .Font = New Font("Arial", 16, FontStyle.Regular)
                    .Label_Text = ""
                    .IsGradient = True
                    .IsAutoShrink = False

                    .BackColour_1 = Color.DarkGray
                    .BackColour_2 = Color.White
                    .ForeColour = Color.Black
                    ' Zero width matters beyond hiding the button. Pan_Steward copies this width,
                    ' and the table grid, table list and bill panels all start at Pan_Steward's
                    ' right edge, so they then begin at the left edge and take the full width.
                    If Not Prop_Show_Steward Then
                        .Width = 0
                        .Visible = False
                    End If

                    ' Pressing the button clears the chosen steward. The button also acts as the
                    ' label that shows the current steward's name, or the prompt to choose one.
                    AddHandler .Button_Selected, AddressOf Obj_RemoveSteward_Button_Selected
                End With
            End If
            Return Btn_Steward
        End Get
    End Property

    Dim Pan_Steward As Cls_BtnPanel
    Private ReadOnly Property _Pan_Steward() As [Object]
        Get
            If Pan_Steward Is Nothing Then
                Pan_Steward = New Cls_BtnPanel
                With Pan_Steward
                    .Name = "Pan_Steward"
                    .DView = Con.Con_DataSet.Tables("Mast_Steward").DefaultView
                    ' Placed directly under Btn_Steward and fills the rest of the dine-in panel's
                    ' height, as one column of up to 10 steward buttons.
                    .Top = Btn_Steward.Top + Btn_Steward.Height
                    .Left = Btn_Steward.Left
                    .Width = Btn_Steward.Width
                    .Height = Pan_Order_DineIn.ClientSize.Height - .Top
                    .Panel_Type = Enum_ButtonType.Steward
                    .Columns_Count = 1
                    .Rows_Count = 10
                    .Show_PageCount = False
                    If Not Prop_Show_Steward Then
                        .Visible = False
                    End If
                    AddHandler .Button_Selected, AddressOf Obj_Steward_Button_Selected
                End With
            End If
            Return Pan_Steward
        End Get
    End Property

    Dim Btn_TitleDevliery As Cls_Button
    Private ReadOnly Property _Btn_TitleDevliery() As [Object]
        Get
            If Btn_TitleDevliery Is Nothing Then
                Btn_TitleDevliery = New Cls_Button
                With Btn_TitleDevliery
                    .Name = "Btn_TitleDevliery"
                    .Top = 0
                    .Left = 0
                    .Width = Pan_Order_Delivery.ClientSize.Width * 0.2
                    .Height = 40

                    .Button_Type = Enum_ButtonType.Normal
                    .Item_Position = Enum_Item_Position.Middle
                    .Font = New Font("Arial", 16, FontStyle.Regular)
                    .Label_Text = "Delivery"
                    .IsGradient = True
                    .IsAutoShrink = False

                    .BackColour_1 = Color.DarkGray
                    .BackColour_2 = Color.White
                    .ForeColour = Color.Black
                End With
            End If
            Return Btn_TitleDevliery
        End Get
    End Property

    Dim Panel_Function_Delivery As Cls_BtnPanel
    Private ReadOnly Property _Panel_Function_Delivery() As [Object]
        Get
            Dim Action As Cls_Action = New Cls_Action
            If Panel_Function_Delivery Is Nothing Then
                Panel_Function_Delivery = New Cls_BtnPanel
                With Panel_Function_Delivery
                    .Name = "Panel_Function_Delivery"
                    ' Delivery gets a copy of the function list without the New Ticket row,
                    ' leaving only Select Customer; the takeaway panel binds Function_Dv itself
                    ' and so shows both actions.
                    .DView = New DataView(Function_Dv.ToTable, "Func_Code<>" & Action.Add_Ticket, Function_Dv.Sort, DataViewRowState.CurrentRows)
                    .Left = Btn_TitleDevliery.Left
                    .Top = Btn_TitleDevliery.Top + Btn_TitleDevliery.Height
                    .Width = Btn_TitleDevliery.Width
                    .Height = Pan_Order_Delivery.ClientSize.Height - .Top
                    .Panel_Type = Enum_ButtonType.Action
                    .Columns_Count = 1
                    .Rows_Count = 8
                    .Show_PageCount = False
                    AddHandler .Button_Selected, AddressOf Obj_Button_Selected
                End With
            End If
            Return Panel_Function_Delivery
        End Get
    End Property

    Dim Btn_TitleTakeAway As Cls_Button
    Private ReadOnly Property _Btn_TitleTakeAway() As [Object]
        Get
            If Btn_TitleTakeAway Is Nothing Then
                Btn_TitleTakeAway = New Cls_Button
                With Btn_TitleTakeAway
                    .Name = "Btn_TitleTakeAway"
                    .Top = 0
                    .Left = 0
                    .Width = (Pan_Order_TakeAway.ClientSize.Width * 0.2)
                    .Height = 40

                    .Button_Type = Enum_ButtonType.Normal
                    .Item_Position = Enum_Item_Position.Middle
                    .Font = New Font("Arial", 16, FontStyle.Regular)
                    .Label_Text = "TakeAway"
                    .IsGradient = True
                    .IsAutoShrink = False

                    .BackColour_1 = Color.DarkGray
                    .BackColour_2 = Color.White
                    .ForeColour = Color.Black
                End With
            End If
            Return Btn_TitleTakeAway
        End Get
    End Property

    Dim Panel_Function_TakeAway As Cls_BtnPanel
    Private ReadOnly Property _Panel_Function_TakeAway() As [Object]
        Get
            If Panel_Function_TakeAway Is Nothing Then
                Panel_Function_TakeAway = New Cls_BtnPanel
                With Panel_Function_TakeAway
                    .Name = "Panel_Function_TakeAway"
                    .DView = Function_Dv
                    .Left = Btn_TitleTakeAway.Left
                    .Top = Btn_TitleTakeAway.Top + Btn_TitleTakeAway.Height
                    .Width = Btn_TitleTakeAway.Width
                    .Height = Pan_Order_TakeAway.ClientSize.Height - .Top
                    .Panel_Type = Enum_ButtonType.Action
                    .Columns_Count = 1
                    .Rows_Count = 8
                    .Show_PageCount = False
                    AddHandler .Button_Selected, AddressOf Obj_Button_Selected
                End With
            End If
            Return Panel_Function_TakeAway
        End Get
    End Property

    Dim Pan_Table As Cls_BtnPanel
    Private ReadOnly Property _Pan_Table() As [Object]
        Get
            If Pan_Table Is Nothing Then
                Pan_Table = New Cls_BtnPanel
                With Pan_Table
                    .Name = "Btn_Table"
                    ' Builds a grid of up to 6 by 5 table buttons over Mast_Table. It fills the
                    ' dine-in panel to the right of the steward column, from Btn_Steward's top
                    ' down.
                    .DView = Con.Con_DataSet.Tables("Mast_Table").DefaultView
                    .Top = Btn_Steward.Top
                    .Left = Pan_Steward.Left + Pan_Steward.Width
                    .Width = Pan_Order_DineIn.ClientSize.Width - .Left
                    .Height = Pan_Order_DineIn.ClientSize.Height - .Top
                    .Panel_Type = Enum_ButtonType.Table
                    .Columns_Count = 6
                    .Rows_Count = 5
                    .Show_PageCount = False
                    AddHandler .Button_Selected, AddressOf Obj_Table_Button_Selected
                End With

            End If
            Return Pan_Table
        End Get
    End Property

    Dim Pan_Delivery As Cls_BtnPanel
    Private ReadOnly Property _Pan_Delivery() As [Object]
        Get
            If Pan_Delivery Is Nothing Then
                Pan_Delivery = New Cls_BtnPanel
                With Pan_Delivery
                    .Name = "Pan_Delivery"
                    ' Builds Delivery_Bills_Cust before binding, so the panel has a table to read;
                    ' 0 and "" are the same arguments the order-type handler uses when it reloads
                    ' this list.
                    CreateDelvieryTable(0, "")
                    .DView = Con.Con_DataSet.Tables("Delivery_Bills_Cust").DefaultView
                    ' Position and size are taken from the dine-in controls, so the bill grid
                    ' covers the same area in its own panel that the table grid covers in the
                    ' dine-in panel.
                    .Top = Btn_Steward.Top
                    .Left = Pan_Steward.Left + Pan_Steward.Width
                    .Width = Pan_Order_DineIn.ClientSize.Width - .Left
                    .Height = Pan_Order_DineIn.ClientSize.Height - .Top
                    .Panel_Type = Enum_ButtonType.Delivery_Order
                    .Columns_Count = 3
                    .Rows_Count = 5
                    .Show_PageCount = False
                    AddHandler .Button_Selected, AddressOf Obj_Delivery_Button_Selected
                End With
            End If
            Return Pan_Delivery
        End Get
    End Property

    Dim Pan_TakeAway As Cls_BtnPanel
    Private ReadOnly Property _Pan_TakeAway() As [Object]
        Get
            If Pan_TakeAway Is Nothing Then
                Pan_TakeAway = New Cls_BtnPanel
                With Pan_TakeAway
                    .Name = "Pan_TakeAway"
                    ' Builds the takeaway bills table first, with the same arguments the
                    ' order-type handler uses when it reloads this list, so the panel has
                    ' something to bind to.
                    CreateTakeAwayTable(0, "")
                    .DView = Con.Con_DataSet.Tables("Takeaway_Bills_Cust").DefaultView
                    .Top = Btn_Steward.Top
                    .Left = Pan_Steward.Left + Pan_Steward.Width
                    .Width = Pan_Order_DineIn.ClientSize.Width - .Left
                    .Height = Pan_Order_DineIn.ClientSize.Height - .Top
                    .Panel_Type = Enum_ButtonType.Takeaway_Order
                    .Columns_Count = 3
                    .Rows_Count = 5
                    .Show_PageCount = False
                    AddHandler .Button_Selected, AddressOf Obj_TakeAway_Button_Selected
                End With
            End If
            Return Pan_TakeAway
        End Get
    End Property

#End Region

#Region "Form Event"
    Private Sub FrmTable_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Forces the form back to maximized each time it is activated, for example when it is
        ' shown again after the customer list closes.
        If WindowState <> FormWindowState.Maximized Then WindowState = FormWindowState.Maximized
    End Sub

    Private Sub FrmTable_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape acts like the Back button. Any other key is matched against each order type's
        ' stored key code, and the matching top-bar button is found by its Name, the order type
        ' code. This works only because OnCreateControl sets KeyPreview, so the form sees keys
        ' before the focused child does.
        If e.KeyCode = Keys.Escape Then
            Obj_OrderType_Button_Selected(Btn_Back, New DataView, False)
        Else
            For I As Integer = 0 To OrderType_Dv.Count - 1
                If e.KeyCode = Val(OrderType_Dv(I)("Order_Func_Key") & "") Then
                    Obj_OrderType_Button_Selected(Pan_Top.Controls.Item(OrderType_Dv(I)("Order_Type_Code") & ""), New DataView, False)
                End If
            Next
        End If
    End Sub

#End Region

#Region "Event Declaration"
    ''' <summary>
    ''' In each event, Order_Type_Code receives Service_Type, the specific order type chosen, not
    ''' its broad kind.
    ''' </summary>
    Public Event Table_Selected(Dv As DataView, Stew_Dv As DataView, Order_Type_Code As Integer)
    Public Event Delivery_Selected(Dv As DataView, Order_Type_Code As Integer)
    Public Event TakeAway_Selected(Dv As DataView, Order_Type_Code As Integer)
    Public Event Table_BacktoMenu()
#End Region

#Region "Form Initialize"
    Public Sub New()
        ' Double buffering reduces flicker while the many custom buttons paint.
        DoubleBuffered = True
    End Sub

    ''' <summary>
    ''' Builds the whole screen once, when the control is created. The order follows the
    ''' dependencies between the getters. The top bar comes first, because Pan_Order_DineIn reads
    ''' its height. The steward controls come before the table controls, because those are placed at
    ''' the steward column's right edge. Function_Dv is filled before the function panels that read
    ''' it.
    ''' </summary>
    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()

        KeyPreview = True

        Controls.Add(_Pan_Controls)
        Controls.Add(_Pan_Order_DineIn)
        ' WinForms docks controls from the back of the z-order forward; bringing the Fill panel to
        ' the front makes it dock last, so it takes only the space left below the top bar.
        Pan_Order_DineIn.BringToFront()

        'Panel Steward
        Pan_Order_DineIn.Controls.Add(_Lov_Steward)
        Pan_Order_DineIn.Controls.Add(_Btn_Steward)
        Btn_Steward.On_CreateControl()
        Pan_Order_DineIn.Controls.Add(_Pan_Steward)
        Pan_Steward.On_CreateControl()

        'Panel Table
        Pan_Order_DineIn.Controls.Add(_Lov_Table)
        Pan_Order_DineIn.Controls.Add(_Pan_Table)
        Pan_Table.On_CreateControl()
        ' Must run before the delivery and takeaway function panels below are created, because
        ' both take their rows from Function_Dv when their getters run.
        Function_Dv = CreateFunctionTable()

        'Panel Delivery
        Controls.Add(_Pan_Order_Delivery)
        ' The delivery and takeaway panels are stacked over the dine-in panel in the same area,
        ' and each stays hidden until its order type is chosen.
        Pan_Order_Delivery.BringToFront()
        Pan_Order_Delivery.Controls.Add(_Pan_Delivery)
        Pan_Delivery.On_CreateControl()
        Pan_Order_Delivery.Controls.Add(_Btn_TitleDevliery)
        Btn_TitleDevliery.On_CreateControl()
        Pan_Order_Delivery.Controls.Add(_Panel_Function_Delivery)
        Panel_Function_Delivery.On_CreateControl()

        'Panel TakeAway
        Controls.Add(_Pan_Order_TakeAway)
        Pan_Order_TakeAway.BringToFront()
        Pan_Order_TakeAway.Controls.Add(_Pan_TakeAway)
        Pan_TakeAway.On_CreateControl()
        Pan_Order_TakeAway.Controls.Add(_Btn_TitleTakeAway)
        Btn_TitleTakeAway.On_CreateControl()
        Pan_Order_TakeAway.Controls.Add(_Panel_Function_TakeAway)
        Panel_Function_TakeAway.On_CreateControl()
    End Sub

#End Region

#Region "Lov Slection Event"


    ''' <summary>
    ''' Sender is the grid row picked in the list, and lovname identifies which list it came from; a
    ''' Nothing row is ignored. Errors are reported through ShowErrorMsg rather than thrown.
    ''' </summary>
    Private Sub Obj_LovSelected(ByVal sender As Object, ByVal lovname As String, ByVal e As EventArgs)
        Try
            If lovname = Lov_Steward.Name Then
                If sender Is Nothing Then Exit Sub
                Dim Row As DataGridViewRow = sender
                ' The steward row's code is turned into a one-row view of Mast_Steward and passed
                ' to the same handler the steward buttons use. Focus then moves to the table list,
                ' so in touch mode the next pick is a table.
                Obj_Steward_Button_Selected(New Object, New DataView(Con.Con_DataSet.Tables("Mast_Steward"), "Stew_Code = " & Val(Row.Cells("Stew_Code").Value & ""), "", DataViewRowState.CurrentRows))
                Lov_Steward.TxtSearch.Text = ""
                Lov_Table.Focus()

                Row = Nothing
            ElseIf lovname = Lov_Table.Name Then
                If sender Is Nothing Then Exit Sub
                Dim Row As DataGridViewRow = sender
                ' Likewise, the table row is looked up in Mast_Table by Table_No and handled as if
                ' its table button had been pressed.
                Obj_Table_Button_Selected(New Object, New DataView(Con.Con_DataSet.Tables("Mast_Table"), "Table_No = " & Val(Row.Cells("Table_No").Value & ""), "", DataViewRowState.CurrentRows))
                Lov_Table.TxtSearch.Text = ""

                Row = Nothing
            End If

        Catch ex As Exception
            ShowErrorMsg(ex.Message, Name & " - Obj_LovSelected")
        End Try
    End Sub

#End Region

#Region "Button Selected Event"

    ''' <summary>
    ''' Decides which steward goes with the table. The steward on the table's bill wins if
    ''' Bill_Steward_Code is above zero and is found among the stewards; otherwise the steward
    ''' picked on screen is used. For example, a bill with steward 5 uses steward 5 even when
    ''' another steward is selected. A table with no bill steward and nothing picked, with
    ''' Show_Steward on, stops with a prompt on Btn_Steward and raises nothing.
    ''' </summary>
    Private Sub Obj_Table_Button_Selected(ByVal Sender As Object, ByVal tmp_dv As DataView)
        Dim TempStew_Code As Long = 0
        Dim TempStew_Dv As New DataView

        Try
            If tmp_dv.Count > 0 Then
                TempStew_Code = Val(tmp_dv(0)("Bill_Steward_Code") & "")
            End If

            If Val(TempStew_Code) > 0 Then
                'Get Steward Information from the bill's steward code
                TempStew_Dv = New DataView(Pan_Steward.DView.ToTable, "Stew_Code = " & Val(TempStew_Code), "", DataViewRowState.CurrentRows)
            End If
            If TempStew_Dv.Count = 0 Then
                TempStew_Dv = Prop_Stew_Dv
            End If

            If Prop_Show_Steward And TempStew_Dv.Count = 0 Then
                Btn_Steward.Label_Text = "Select steward to continue"
                If Btn_Steward.ForeColor <> Color.Brown Then
                    Btn_Steward.ForeColor = Color.Brown
                End If
                Exit Sub
            End If


            ' An empty table view is checked only after the steward test, so with Show_Steward on
            ' and no steward chosen the prompt appears even when no table row came in.
            If tmp_dv.Count = 0 Then Exit Sub

            RaiseEvent Table_Selected(tmp_dv, TempStew_Dv, Service_Type)
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Name & " - Obj_Table_Button_Selected")
        End Try
    End Sub

    Private Sub Obj_Delivery_Button_Selected(ByVal Sender As Object, ByVal tmp_dv As DataView)
        Try
            If tmp_dv.Count = 0 Then Exit Sub

            RaiseEvent Delivery_Selected(tmp_dv, Service_Type)
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Name & " - Obj_Delivery_Button_Selected")
        End Try
    End Sub

    Private Sub Obj_TakeAway_Button_Selected(ByVal Sender As Object, ByVal tmp_dv As DataView)
        Try
            If tmp_dv.Count = 0 Then Exit Sub

            RaiseEvent TakeAway_Selected(tmp_dv, Service_Type)
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Name & " - Obj_TakeAway_Button_Selected")
        End Try
    End Sub

    ''' <summary>
    ''' Stores the picked steward for later table picks and shows its name on Btn_Steward, returning
    ''' the text colour to black if the prompt had turned it brown.
    ''' </summary>
    Private Sub Obj_Steward_Button_Selected(ByVal Sender As Object, ByVal tmp_dv As DataView)
        Try
            If Prop_Show_Steward And tmp_dv.Count = 0 Then Exit Sub
            Prop_Stew_Dv = tmp_dv
            Btn_Steward.Label_Text = tmp_dv(0)("Stew_Name")
            If Btn_Steward.ForeColor = Color.Brown Then
                Btn_Steward.ForeColor = Color.Black
            End If
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Name & " - Obj_Steward_Button_Selected")
        End Try
    End Sub

    ''' <summary>
    ''' Clears the stored steward, so that with Show_Steward on the next table pick without a bill
    ''' steward needs a new choice.
    ''' </summary>
    Private Sub Obj_RemoveSteward_Button_Selected(ByVal Sender As Object, ByVal tmp_dv As DataView)
        Try
            Prop_Stew_Dv = New DataView
            Btn_Steward.Label_Text = ""

            If Btn_Steward.ForeColor = Color.Red Then
                Btn_Steward.ForeColor = Color.Black
            End If
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Name & " - Obj_RemoveSteward_Button_Selected")
        End Try
    End Sub

#Region "Form Customer Event"
    ''' <summary>
    ''' Created on first use by Select_Customer and then kept, so later calls only show and hide it
    ''' instead of building it again.
    ''' </summary>
    Dim MyFrmLov As FrmLov
    ''' <summary>
    ''' Handles a customer chosen in the customer list. The list is hidden, and depending on the
    ''' current broad order type the delivery or takeaway bills table is rebuilt for that customer's
    ''' code and name. The matching event is then raised with that table's default view. For dine-in
    ''' nothing is raised.
    ''' </summary>
    Private Sub Obj_Customer_Selected(Tmp_Dv As DataView)
        Try
            MyFrmLov.Visible = False

            If Order_Type = Enum_Order_Type.OT_Delivery Then
                CreateDelvieryTable(Val(Tmp_Dv(0)("Cust_Code")), Tmp_Dv(0)("Cust_Name"))
                RaiseEvent Delivery_Selected(Con.Con_DataSet.Tables("Delivery_Bills_Cust").DefaultView, Service_Type)
            ElseIf Order_Type = Enum_Order_Type.OT_Takeaway Then
                CreateTakeAwayTable(Val(Tmp_Dv(0)("Cust_Code")), Tmp_Dv(0)("Cust_Name"))
                RaiseEvent TakeAway_Selected(Con.Con_DataSet.Tables("TakeAway_Bills_Cust").DefaultView, Service_Type)
            End If

        Catch ex As Exception
            ShowErrorMsg(ex.Message, Name & " - Obj_Customer_Selected")
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the customer list is left without a pick; it hides the list and shows this form
    ''' again, undoing what Select_Customer hid.
    ''' </summary>
    Private Sub Obj_Customer_Exit()
        Try
            MyFrmLov.Visible = False
            Visible = True
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Name & " - Obj_Customer_Exit")
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Replays the selection of the top-bar button whose Name matches the current Service_Type,
    ''' with is_Refresh True, so the panel data is reloaded but the takeaway branch does not fire
    ''' its automatic action.
    ''' </summary>
    Public Sub RefreshOrderType()
        Try
            Obj_OrderType_Button_Selected(Pan_Top.Controls.Item(Service_Type & ""), New DataView, True)
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Name & " - RefreshOrderType")
        End Try
    End Sub

    ''' <summary>
    ''' Sender is late bound through With on an Object, so any control with a Tag, a Name and, for
    ''' takeaway, a Label_Text will do. Tag 1, 2 and 3 select dine-in, delivery and takeaway. A
    ''' sender whose Tag is none of these acts only if its Name equals Btn_Back's.
    ''' </summary>
    Private Sub Obj_OrderType_Button_Selected(ByVal Sender As Object, ByVal tmp_dv As DataView, Optional is_Refresh As Boolean = False)
        Try
            With Sender
                If Val(.Tag & "") = 1 Then
                    ' The button's Name, which is the order type code, is converted to the enum
                    ' here.
                    Service_Type = .name
                    Order_Type = Enum_Order_Type.OT_Dinein

                    Pan_Order_Delivery.Visible = False
                    Pan_Order_TakeAway.Visible = False
                    Pan_Order_DineIn.Visible = True
                    Pan_Order_DineIn.BringToFront()

                    ' In touch mode the table list source is rebuilt and the list is pointed at
                    ' the new Select_TableLOV and redisplayed, with focus put on the steward list
                    ' first.
                    If Val(Config_Var_IsTouchPOS_Value) = 2 Then
                        CreateTableTable()
                        Lov_Steward.Focus()
                        Lov_Table.Sql_DataView = New DataView(Con.Con_DataSet.Tables("Select_TableLOV"), "", "Table_Id", DataViewRowState.CurrentRows)
                        Lov_Table.Display()
                    End If
                    ' The table buttons are built again, as the delivery and takeaway lists
                    ' are below: each new button reads its table's open ticket (sp_table_status).
                    Pan_Table.Load_Controls()
                ElseIf Val(.Tag & "") = 2 Then
                    Order_Type = Enum_Order_Type.OT_Delivery
                    Service_Type = .name
                    Pan_Order_DineIn.Visible = False
                    Pan_Order_TakeAway.Visible = False
                    Pan_Order_Delivery.Visible = True
                    Pan_Order_Delivery.BringToFront()

                    ' The delivery list is rebuilt and bound again to the table's current default
                    ' view on every selection, then its buttons are reloaded.
                    With Pan_Delivery
                        CreateDelvieryTable(0, "")
                        .DView = Con.Con_DataSet.Tables("Delivery_Bills_Cust").DefaultView
                        .Load_Controls()
                    End With
                ElseIf Val(.Tag & "") = 3 Then
                    Order_Type = Enum_Order_Type.OT_Takeaway
                    Service_Type = .name
                    Pan_Order_DineIn.Visible = False
                    Pan_Order_Delivery.Visible = False
                    Pan_Order_TakeAway.Visible = True
                    Pan_Order_TakeAway.BringToFront()
                    ' The takeaway title takes the second word of the button label. A label "F3
                    ' Takeaway" gives "Takeaway", while "F3 Take Away" gives only "Take". A
                    ' one-word label leaves the title unchanged.
                    If Split(.Label_Text, " ").Count > 1 Then
                        DirectCast(Pan_Order_TakeAway.Controls.Item(Btn_TitleTakeAway.Name), Cls_Button).Label_Text = Split(.Label_Text, " ")(1)
                    End If
                    With Pan_TakeAway
                        CreateTakeAwayTable(0, "")
                        .DView = Con.Con_DataSet.Tables("TakeAway_Bills_Cust").DefaultView
                        .Load_Controls()
                    End With
                    ' On a real selection (not a refresh), the takeaway screen at once runs the
                    ' action of a button reached by position inside Panel_Function_TakeAway's
                    ' controls. It therefore depends on that panel's child layout and on the order
                    ' of the function rows.
                    If Not is_Refresh Then
                        Execute_Action(Panel_Function_TakeAway.Controls(1).Controls(1))
                    End If
                ElseIf (.name = Btn_Back.Name) Then
                    RaiseEvent Table_BacktoMenu()
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Name & " - Obj_OrderType_Button_Selected")
        End Try
    End Sub

    ''' <summary>
    ''' Only buttons of type Action do anything; other button types fall through unchanged.
    ''' DirectCast throws for a sender that is not a Cls_Button, and the Catch reports it.
    ''' </summary>
    Private Sub Obj_Button_Selected(ByVal Sender As Object, ByVal Dv As DataView)
        Dim tmp_Dv As DataView = New DataView
        Dim BtnType As Integer = 1
        Try

            If DirectCast(Sender, Cls_Button).Button_Type = Enum_ButtonType.Action Then
                Execute_Action(Sender)
                Exit Sub
            End If


        Catch ex As Exception
            ShowErrorMsg(ex.Message, Name & " - Obj_Button_Selected")
        End Try
    End Sub

    ''' <summary>
    ''' Dispatches on the button Name, which for function-panel buttons holds the Func_Code set by
    ''' CreateFunctionTable. Select Customer hands off to the customer list. New Ticket rebuilds the
    ''' takeaway bills table with -1 and "N/A" in place of a customer and raises TakeAway_Selected
    ''' straight away. Any other name does nothing.
    ''' </summary>
    Private Sub Execute_Action(sender As Object)
        Dim Action As New Cls_Action
        Try
            Dim Btn As Cls_Button = sender
            If Btn.Name = Action.QA_Select_Customer Then
                Select_Customer()
            ElseIf Btn.Name = Action.Add_Ticket Then
                CreateTakeAwayTable(-1, "N/A")
                RaiseEvent TakeAway_Selected(Con.Con_DataSet.Tables("TakeAway_Bills_Cust").DefaultView, Service_Type)
            End If

            Btn = Nothing

        Catch ex As Exception
            ShowErrorMsg(ex.Message, Name & " - Execute_Action")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the function list with a query of two constant rows joined by UNION ALL, one per
    ''' action code from Cls_Action. It loads the result into the DataSet as Table_Function_Master
    ''' after dropping any earlier copy. Both rows have Func_Order 0 and the returned view has no
    ''' sort, so their order is whatever the query returned.
    ''' </summary>
    Private Function CreateFunctionTable() As DataView
        Dim tmp_Dv As DataView = New DataView
        Dim FuncHelper As New Cls_Action
        Sql = "Select Func_Code, Func_Name, Func_Order"
        Sql &= " from ("
        Sql &= "Select " & FuncHelper.QA_Select_Customer & " as Func_Code, 'Select Customer' as Func_Name, 0 as Func_Order"

        Sql &= " union all "
        Sql &= "Select " & FuncHelper.Add_Ticket & " as Func_Code, 'New Ticket' as Func_Name, 0 as Func_Order"


        Sql &= ") a"
        Con.Remove_DataTable("Table_Function_Master", False)
        Con.Fill_DataSet(Sql, "Table_Function_Master", False)
        tmp_Dv = New DataView(Con.Con_DataSet.Tables("Table_Function_Master"), "", "", DataViewRowState.CurrentRows)
        Return tmp_Dv
    End Function

    ''' <summary>
    ''' Hides this form while the customer list is open; Obj_Customer_Exit shows it again. The list
    ''' opens maximized as an MDI child of the same parent. Its handlers are attached only when it
    ''' is created, so reopening it does not attach them twice.
    ''' </summary>
    Private Sub Select_Customer()
        Try
            Visible = False

            If MyFrmLov Is Nothing Then
                MyFrmLov = New FrmLov
                With MyFrmLov
                    .MdiParent = MdiParent
                    .WindowState = FormWindowState.Maximized

                    .Lov_Screen_Type = FrmLov.Lov_Type.Customer_Select
                    .Show()

                    AddHandler .Customer_Selected, AddressOf Obj_Customer_Selected
                    AddHandler .Customer_Exit, AddressOf Obj_Customer_Exit
                End With
            Else
                MyFrmLov.Visible = True
            End If

        Catch ex As Exception
            ShowErrorMsg(ex.Message, Name & " - Select_Customer")
        End Try
    End Sub

#End Region

End Class
