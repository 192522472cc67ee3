''' <summary>
''' Runs a touch-screen sale: the form lays out a column of function buttons, the ticket, a category
''' column, a product grid and a tender strip side by side, and turns their events into changes on
''' the ticket. Category taps fill the product grid, while product taps or Enter in the tender
''' search add a line to the ticket. Function buttons pass role approval in Execute_Action before
''' they act on the ticket or open an overlay panel. Each Ticket_Status event stores the ticket's
''' flags and re-queries the function buttons, so the visible actions follow the selected line and
''' the bill state. Tender events push collected amounts into the ticket and save it once the
''' balance reaches zero; closing a ticket prints the bill, KOT or tokens and usually raises
''' Sales_Exit. Table_Dv, Cust_Dv, Steward_Dv and the order type must be set before the form's
''' control is created, because OnCreateControl reads them.
''' </summary>
Public Class FrmSalesTouch
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Flags copied from the ticket's Ticket_Status event in Obj_Ticket_Status; Get_Action_Key
    ''' reads them to decide which program codes the function panel offers.
    ''' </summary>
    Private Func_IsPrint As Boolean = False
    Private Func_IsUnlock As Boolean = False
    Private Func_IsItem As Boolean = False
    Private Func_IsMulti As Boolean = False
    ''' <summary>
    ''' Compared as 0, 1 or 2 in Get_Action_Key: quantity buttons appear only at 1 or below,
    ''' Item_Note only at 0, Void at 1 and Cancel_Void at 2.
    ''' </summary>
    Private Func_IsVoid As Integer = 0
    ''' <summary>
    ''' In Get_Action_Key, 1 offers Cancel for the line; 2 offers Void or Cancel_Void, Move_Ticket,
    ''' and Add_Ticket when no line is selected.
    ''' </summary>
    Private Func_IsNew As Integer = 0
    ''' <summary>
    ''' 1 offers ItemCompliment and 2 offers Cancel_ItemCompliment, each only while Func_IsVoid is
    ''' below 2; Void also needs this below 2.
    ''' </summary>
    Private Func_Iscomplment_Item As Integer = 0
    Private Func_Iscomplment_Bill As Boolean = False
    ''' <summary>
    ''' Set in OnCreateControl from the order type (True only for dine-in), so the function panel
    ''' offers Change_Table instead of Select_Table.
    ''' </summary>
    Private Func_IsTable_Selected As Boolean = False
    Private Func_IsCustomer_Selected As Boolean = False
    Private Func_IsLoyalty_Avail As Boolean = False


    Dim MyTheme As New ZendeNo.Cls_ColorTheme
    ''' <summary>
    ''' One print object serves every PrintBill call; each call sets the company fields and job
    ''' settings on it before printing.
    ''' </summary>
    Private Bill_PrintCls As New Cls_Print


    ''' <summary>
    ''' Backing fields for the lazily built panels below. After Frm_Sales_Load the code uses these
    ''' fields directly, so they are Nothing if anything reads them before the load has run.
    ''' </summary>
    Private Panel_Function As Cls_BtnPanel
    Private Panel_Ticket As Cls_Ticket
    Private Panel_Cat As Cls_BtnPanel
    Private Panel_Prod As Cls_BtnPanel
    Private Panel_Tender As Cls_Tender
    Private Panel_Ticket_Note As Cls_Pan_KeyBoard
    Private Panel_Item_Note As Cls_Pan_KeyBoard
    Private Panel_Ticket_Unlock_Reason As Cls_Pan_KeyBoard
    Private Panel_Show_Ticket As Cls_Show_Ticket
    ''' <summary>
    ''' Product pick list, created by _Lov_Prod and shown over the product panel only while a
    ''' touch-mode search is typed.
    ''' </summary>
    Private Lov_Prod As ZendeNo.Bp_Lov

    ''' <summary>
    ''' Screen code passed to Get_Config_Value, to the role approval checks and to the
    ''' function-button query, so all three read the same screen's settings.
    ''' </summary>
    Private Prop_Transaction As ClsTransaction.Transaction = ClsTransaction.Transaction.Nt_Restaurant
    Private Cfg_Confirm_Print As Boolean = False
    ''' <summary>
    ''' PrintBill reads it on the KOT path: 2 skips the KOT and 3 asks before printing.
    ''' Obj_Ticket_Exit also compares it with 400 when choosing a token print.
    ''' </summary>
    Private Cfg_Kot_Print As Integer = 1
    Private Cfg_Cat_Column_Count As Integer = 1
    Private Cfg_Cat_Row_Count As Integer = 8
    Private Cfg_Prod_Column_Count As Integer = 3
    Private Cfg_Prod_Row_Count As Integer = 5

    ''' <summary>
    ''' Forced to 0 offline by Set_Configure_Value. When it is 0 and the ticket has no payment
    ''' result, Obj_Ticket_Exit passes bill number 0, so nothing prints.
    ''' </summary>
    Private Cfg_WithKOT As Integer = 1
    Private Cfg_Multiple_Kitchen As Integer = 0
    Private Cfg_Multiple_Token As Integer = 0
    Private Cfg_Print_Inter_Group_Total As Integer = 0

    Private Cfg_Sms_OTP_Loyalty_Redeemption As Boolean = False
    Private Cfg_WhatsApp_OTP_Loyalty_Redeemption As Boolean = False
    Private Cfg_Show_Stock As Boolean = False
    Private _ButtonPerRow As Integer = 3
    Private _ButtonWidth As Integer = 0
    ''' <summary>
    ''' Holds the product panel's view from before a search starts, so Obj_Search_TextChanged can
    ''' put the same products back when the search text is emptied.
    ''' </summary>
    Private PrvCat_Dv As New DataView
    ''' <summary>
    ''' Item table view for the current mode. Searches build new views on its Table with its Sort,
    ''' and the category panel is given it as its source.
    ''' </summary>
    Private Item_Dv As New DataView
    ''' <summary>
    ''' Rebuilt by CreateFunctionTable on every ticket status change and assigned to the function
    ''' panel.
    ''' </summary>
    Private Function_Dv As New DataView
    ''' <summary>
    ''' Supplied by the owner; row 0 is read for Table_ServiceTax, Bill_Count and Bill_No, so the
    ''' view must have at least one row before OnCreateControl.
    ''' </summary>
    Private Prop_Table_Dv As New DataView
    Private Prop_Cust_Dv As New DataView
    Private Prop_Steward_Dv As New DataView
    ''' <summary>
    ''' Compared with BpEnumOrderType values to choose charges, excluded actions and the extra
    ''' takeaway prints.
    ''' </summary>
    Private Prop_Order_Type As Integer
    Private Prop_Order_Type_Code As Integer
    ''' <summary>
    ''' When True, OnCreateControl loads the table's open bill or bills. A False value is used once
    ''' and then reset to True by OnCreateControl.
    ''' </summary>
    Private Prop_Load_Prev_Bill As Boolean = True
    'Declare Events
    Public Event Sales_Exit()
    Public Event Sales_ChangeTable()
    Public Event Sales_ChangeCustomer()

    ''' <summary>
    ''' Double buffering is turned on before the designer controls are built, to reduce flicker
    ''' while the many panel buttons redraw.
    ''' </summary>
    Public Sub New()
        Me.DoubleBuffered = True
        InitializeComponent()
    End Sub

#Region " Property procedures "

    ''' <summary>
    ''' Builds the function column on first read: left edge 0, 10% of the client width, full height,
    ''' one column of eight buttons. The category and product panels share its Obj_Button_Selected
    ''' handler, which tells buttons apart by Button_Type.
    ''' </summary>
    Private ReadOnly Property _Panel_Function() As Object
        Get
            If Panel_Function Is Nothing Then
                Panel_Function = New Cls_BtnPanel
                With Panel_Function
                    .Name = "Func_Panel"
                    .DView = Function_Dv
                    .Left = 0
                    .Top = 0
                    .Width = Me.ClientSize.Width * 0.1
                    .Height = Me.ClientSize.Height
                    .Panel_Type = Enum_ButtonType.Action
                    .Columns_Count = 1
                    .Rows_Count = 8
                    .Show_PageCount = False
                    AddHandler .Button_Selected, AddressOf Obj_Button_Selected
                End With
            End If
            Return Panel_Function
        End Get
    End Property

    ''' <summary>
    ''' Builds the ticket on first read, placed right after Panel_Function, so _Panel_Function must
    ''' have been read first. With a client width of 1000 the ticket starts at 100 and is 360 wide.
    ''' </summary>
    Private ReadOnly Property _Panel_Ticket() As Object
        Get
            If Panel_Ticket Is Nothing Then
                Panel_Ticket = New Cls_Ticket
                With Panel_Ticket
                    .Name = "Bill_Panel"
                    .Left = Panel_Function.Left + Panel_Function.Width
                    .Top = 0
                    .Width = Me.ClientSize.Width * 0.36
                    .Height = Me.ClientSize.Height
                    ' The ticket starts with the SQL date, order type and KOT setting as they
                    ' stand when it is first built; OnCreateControl sets them again.
                    .Tran_Date = GetSqlDate()
                    .Ticket_Order_Type = Prop_Order_Type
                    .Ticket_Order_Type_Code = Prop_Order_Type_Code
                    .Ticket_With_KOT = Cfg_WithKOT
                    .Show_Stock = Cfg_Show_Stock
                    AddHandler .Ticket_Total, AddressOf Obj_Ticket_Total
                    AddHandler .Ticket_Status, AddressOf Obj_Ticket_Status
                    AddHandler .Ticket_Exit, AddressOf Obj_Ticket_Exit
                    AddHandler .Ticket_Function, AddressOf Obj_Ticket_Function
                    AddHandler .Ticket_Cust_Dv, AddressOf Obj_Ticket_Cust_Dv
                    AddHandler .Settlment_Selected, AddressOf Obj_Settlment_Selected
                End With
            End If
            Return Panel_Ticket
        End Get
    End Property

    ''' <summary>
    ''' Category column right after the ticket: with a 1000-wide client it starts at 460 and is 130
    ''' wide. Its rows and columns come from configuration, so Set_Configure_Value must run before
    ''' the first read.
    ''' </summary>
    Private ReadOnly Property _Panel_Cat() As Cls_BtnPanel
        Get
            If Panel_Cat Is Nothing Then
                Panel_Cat = New Cls_BtnPanel
                With Panel_Cat
                    .Name = "CatPanel"
                    ' The category panel is given the whole item view.
                    .DView = Item_Dv
                    .Left = Panel_Ticket.Left + Panel_Ticket.Width
                    .Top = 0
                    .Width = Me.ClientSize.Width * 0.13
                    .Height = Me.ClientSize.Height
                    .Panel_Type = Enum_ButtonType.Category
                    .Columns_Count = Cfg_Cat_Column_Count
                    .Rows_Count = Cfg_Cat_Row_Count
                    AddHandler .Button_Selected, AddressOf Obj_Button_Selected
                End With
            End If
            Return Panel_Cat
        End Get
    End Property

    ''' <summary>
    ''' Product grid after the categories, 41% wide and 70% high, so the four widths add up to 100%
    ''' of the client. With a width of 1024: 102 + 369 + 133 + 420 = 1024, and the grid ends at the
    ''' right edge.
    ''' </summary>
    Private ReadOnly Property _Panel_Prod() As Cls_BtnPanel
        Get
            If Panel_Prod Is Nothing Then
                Panel_Prod = New Cls_BtnPanel
                With Panel_Prod
                    .Name = "ProdPanel"
                    .Left = Panel_Cat.Left + Panel_Cat.Width
                    .Top = Panel_Cat.Top
                    .Width = Me.ClientSize.Width * 0.41
                    .Height = Me.ClientSize.Height * 0.7
                    .Panel_Type = Enum_ButtonType.Product
                    .Columns_Count = Cfg_Prod_Column_Count
                    .Rows_Count = Cfg_Prod_Row_Count
                    AddHandler .Button_Selected, AddressOf Obj_Button_Selected
                End With
            End If
            Return Panel_Prod
        End Get
    End Property

    ''' <summary>
    ''' Builds the hidden product pick list from the item table of the current mode and registers
    ''' its rows as the DataSet table Select_ItemLOV.
    ''' </summary>
    Private ReadOnly Property _Lov_Prod() As Object
        Get
            If Lov_Prod Is Nothing Then
                Dim Sql_Table_Name As String = "Item_Master"
                If Mod_WebService.ChkOffline = True Then Sql_Table_Name = "Fill_Item_Hdr"

                Dim Lov_Dv As New DataView(Con.Con_DataSet.Tables(Sql_Table_Name), "", "", DataViewRowState.CurrentRows)
                ' The distinct flag keeps one row per Item_Code, Item_Id and Item_Name
                ' combination.
                Dim Lov_Dt As DataTable = Lov_Dv.ToTable("Select_ItemLOV", True, "Item_Code", "Item_Id", "Item_Name")

                ' A DataSet refuses two tables with the same name, so any earlier Select_ItemLOV
                ' is removed before the new one is added (offline too, where tables are kept by default).
                Con.Remove_DataTable("Select_ItemLOV", True)
                Con.Con_DataSet.Tables.Add(Lov_Dt)

                Lov_Prod = New ZendeNo.Bp_Lov
                With Lov_Prod
                    .Visible = False
                    .Name = "Lov_Prod"
                    ' The list shows its own sorted view of the new table rather than the DataSet
                    ' copy, so the search handler can swap Sql_DataView freely.
                    .Sql_DataView = New DataView(Lov_Dt, "", "Item_Name", DataViewRowState.CurrentRows)
                    .Column_Caption = ",Code,Name"
                    ' Caption and width entries go in the same order as the three copied columns;
                    ' the first has an empty caption and zero width.
                    .Column_Width = "0,0.2,0.8"
                    .Column_Sort = "Item_Name"
                    .Column_Sort_Order = ""
                    .DataTableName = "Select_ItemLOV"
                    .Enabled = False

                    ' In touch mode 2 the list lies exactly over the product grid and hides its
                    ' own search box, because the search text comes from the tender panel through
                    ' Obj_Search_TextChanged.
                    If Val(Config_Var_IsTouchPOS_Value) = 2 Then
                        .Top = Panel_Prod.Top
                        .Left = Panel_Prod.Left
                        .Width = Panel_Prod.Width
                        .Height = Panel_Prod.Height
                        .Touch_Screen = True
                        .Show_Search = False
                        .TxtSearch.Text = ""
                        .Display()
                    End If

                    ' A picked row goes to Obj_LovSelected, which adds the item as if its product
                    ' button had been tapped.
                    AddHandler .Selected_ByRow, AddressOf Obj_LovSelected
                End With
            End If
            Return Lov_Prod
        End Get
    End Property

    ''' <summary>
    ''' Each read disposes any existing tender and builds a new compact one (Show_Only_Cash) under
    ''' the product grid, so callers must Add it again and call On_CreateControl. With a 1000x700
    ''' client it starts at top 490 and is 210 high.
    ''' </summary>
    Private ReadOnly Property _Panel_Tender() As Object
        Get
            If Panel_Tender IsNot Nothing Then
                Panel_Tender.Dispose()
                Panel_Tender = Nothing
            End If

            If Panel_Tender Is Nothing Then
                Panel_Tender = New Cls_Tender
                With Panel_Tender
                    .Name = "Tender"
                    .Left = Panel_Prod.Left
                    .Top = Panel_Prod.Top + Panel_Prod.Height
                    .Width = Panel_Prod.Width
                    .Height = Me.ClientSize.Height - .Top
                    .Show_Only_Cash = True
                    AddHandler .Search_EnterPressed, AddressOf Obj_Search_EnterPressed
                    AddHandler .Search_TextChanged, AddressOf Obj_Search_TextChanged
                    ' The arrow, exit, update and settle events all go to Obj_Search_Ticket, which
                    ' acts on the key code it receives.
                    AddHandler .KeyPressed_Up, AddressOf Obj_Search_Ticket
                    AddHandler .KeyPressed_Down, AddressOf Obj_Search_Ticket
                    AddHandler .Ticket_Exit, AddressOf Obj_Search_Ticket
                    AddHandler .Ticket_Update, AddressOf Obj_Search_Ticket
                    AddHandler .Ticket_Settle, AddressOf Obj_Search_Ticket
                    AddHandler .Tender_Status, AddressOf Obj_Tender_Status
                End With
            End If
            Return Panel_Tender
        End Get
    End Property

    ''' <summary>
    ''' Keyboard overlay over the category and product area, from two pixels inside the category
    ''' left edge to the grid's right edge. It stays hidden until Execute_Action shows it.
    ''' </summary>
    Private ReadOnly Property _Panel_Ticket_Note() As Object
        Get
            If Panel_Ticket_Note Is Nothing Then
                Panel_Ticket_Note = New Cls_Pan_KeyBoard
                With Panel_Ticket_Note
                    .Name = "Panel_Ticket_Note"
                    .Title = "Ticket Note"
                    ' The keypad takes 35% of the client height.
                    .KeyPad_Height = Me.ClientSize.Height * 0.35
                    .Left = Panel_Cat.Left + 2
                    .Top = Panel_Cat.Top
                    .Width = Panel_Prod.Left + Panel_Prod.Width - .Left
                    .Height = Panel_Cat.Height
                    .Visible = False
                    AddHandler .KeyBoard_Result, AddressOf Obj_Ticket_Note_Result
                End With
            End If
            Return Panel_Ticket_Note
        End Get
    End Property

    Private ReadOnly Property _Panel_Item_Note() As Object
        Get
            If Panel_Item_Note Is Nothing Then
                Panel_Item_Note = New Cls_Pan_KeyBoard
                With Panel_Item_Note
                    .Name = "Panel_Item_Note"
                    .Title = "Item Kitchen Note"
                    ' Same overlay as the ticket note, with kitchen notes turned on; its result
                    ' updates the selected line rather than the ticket.
                    .Show_KitchenNotes = True
                    .KeyPad_Height = Me.ClientSize.Height * 0.35
                    .Left = Panel_Cat.Left + 2
                    .Top = Panel_Cat.Top
                    .Width = Panel_Prod.Left + Panel_Prod.Width - .Left
                    .Height = Panel_Cat.Height
                    .Visible = False
                    AddHandler .KeyBoard_Result, AddressOf Obj_Item_Note_Result
                End With
            End If
            Return Panel_Item_Note
        End Get
    End Property

    ''' <summary>
    ''' Same overlay again; its result is stored as the unlock reason and, if not empty, unlocks the
    ''' ticket.
    ''' </summary>
    Private ReadOnly Property _Panel_Ticket_Unlock_Reason() As Object
        Get
            If Panel_Ticket_Unlock_Reason Is Nothing Then
                Panel_Ticket_Unlock_Reason = New Cls_Pan_KeyBoard
                With Panel_Ticket_Unlock_Reason
                    .Name = "Panel_Ticket_Unlock_Reason"
                    .Title = "Ticket Unlock Reason"
                    .KeyPad_Height = Me.ClientSize.Height * 0.35
                    .Left = Panel_Cat.Left + 2
                    .Top = Panel_Cat.Top
                    .Width = Panel_Prod.Left + Panel_Prod.Width - .Left
                    .Height = Panel_Cat.Height
                    .Visible = False
                    AddHandler .KeyBoard_Result, AddressOf Obj_Ticket_Unlock_Reason
                End With
            End If
            Return Panel_Ticket_Unlock_Reason
        End Get
    End Property

    ''' <summary>
    ''' Bill list overlay covering the function column and the ticket. Its Ticket_Type decides in
    ''' Obj_Show_Ticket_Selected whether a picked bill is loaded, loaded for editing or reprinted.
    ''' </summary>
    Private ReadOnly Property _Panel_Show_Ticket() As Object
        Get
            If Panel_Show_Ticket Is Nothing Then
                Panel_Show_Ticket = New Cls_Show_Ticket
                With Panel_Show_Ticket
                    .Name = "Panel_Show_Ticket"
                    .Left = Panel_Function.Left
                    .Top = Panel_Function.Top
                    .Width = Panel_Ticket.Left + Panel_Ticket.Width - .Left
                    .Height = Panel_Function.Height
                    ' Only the view at creation time is stored here; every caller that shows the
                    ' list sets Table_Dv again first.
                    .Table_Dv = Prop_Table_Dv
                    .Visible = False
                    AddHandler .Show_Ticket_Selected, AddressOf Obj_Show_Ticket_Selected
                    AddHandler .Show_Ticket_Exit, AddressOf Obj_Show_Ticket_Exit
                    AddHandler .Merge_Tickets, AddressOf Obj_Merge_Tickets
                End With
            End If
            Return Panel_Show_Ticket
        End Get
    End Property

    ''' <summary>
    ''' Replaces the compact tender with a full-size one over the category and product area, with
    ''' discount, split and exit handlers. Show_Only_Cash keeps the Cls_Tender default here;
    ''' Obj_Ticket_Exit checks that flag to put the compact panel back.
    ''' </summary>
    Private ReadOnly Property _Panel_Tender_Full() As Object
        Get
            If Panel_Tender IsNot Nothing Then
                Panel_Tender.Dispose()
                Panel_Tender = Nothing
            End If

            If Panel_Tender Is Nothing Then
                Panel_Tender = New Cls_Tender
                With Panel_Tender
                    .Name = "Tender"
                    .Left = Panel_Cat.Left
                    .Top = Panel_Cat.Top
                    .Width = Panel_Prod.Left + Panel_Prod.Width - .Left
                    .Height = Panel_Cat.Height
                    AddHandler .Tender_Status, AddressOf Obj_Tender_Status
                    AddHandler .Tender_Exit, AddressOf Obj_Tender_Exit
                    AddHandler .Tender_Discount, AddressOf Obj_Tender_Discount
                    AddHandler .Tender_Split, AddressOf Obj_Tender_Split
                    AddHandler .Ticket_Exit, AddressOf Obj_Search_Ticket
                    AddHandler .Ticket_Update, AddressOf Obj_Search_Ticket
                End With
            End If
            Return Panel_Tender
        End Get
    End Property

#Region "Property Procedures"

    ''' <summary>
    ''' OnCreateControl passes this view to the ticket and reads its row 0; the setter below also
    ''' moves an already open ticket.
    ''' </summary>
    Public Property Table_Dv() As DataView
        Get
            Return Prop_Table_Dv

        End Get
        Set(ByVal Value As DataView)
            Prop_Table_Dv = Value
            ' An open ticket moves to the table (Change Table): its save writes this table, and it
            ' takes the table's service tax, as a ticket opened there does (OnCreateControl).
            If Panel_Ticket IsNot Nothing Then
                Panel_Ticket.Table_Dv = Value
                ' Joining with an empty string before Val turns a DBNull or blank cell into 0, so
                ' a table without a service tax gives 0%.
                Panel_Ticket.Ticket_SrvTax_Perc = Val(Value.Item(0)("Table_ServiceTax") & "")
                Panel_Ticket.Ticket_Calc_Header()
            End If

        End Set
    End Property


    ''' <summary>
    ''' Obj_Ticket_Cust_Dv also replaces the stored view when the ticket reports a customer, without
    ''' passing it back; row 0's Cust_Code feeds settlement and loyalty redemption.
    ''' </summary>
    Public Property Cust_Dv() As DataView
        Get
            Return Prop_Cust_Dv

        End Get
        Set(ByVal Value As DataView)
            Prop_Cust_Dv = Value
            ' An open ticket takes the customer with its lines kept (Change Customer).
            If Panel_Ticket IsNot Nothing Then Panel_Ticket.Cust_Dv = Value

        End Set
    End Property
    ''' <summary>
    ''' Passed to the ticket only in OnCreateControl, so a later change does not reach a ticket that
    ''' is already open.
    ''' </summary>
    Public Property Steward_Dv() As DataView
        Get
            Return Prop_Steward_Dv

        End Get
        Set(ByVal Value As DataView)
            Prop_Steward_Dv = Value

        End Set
    End Property


    ''' <summary>
    ''' Read when the ticket is built and in OnCreateControl and CreateFunctionTable, so it must be
    ''' set before the form is created.
    ''' </summary>
    Public Property Order_Type() As Integer
        Get
            Return Prop_Order_Type

        End Get
        Set(ByVal Value As Integer)
            Prop_Order_Type = Value

        End Set
    End Property

    Public Property Order_Type_Code() As Integer
        Get
            Return Prop_Order_Type_Code

        End Get
        Set(ByVal Value As Integer)
            Prop_Order_Type_Code = Value

        End Set
    End Property

    ''' <summary>
    ''' Setting False makes the next OnCreateControl skip loading the table's bills; the flag then
    ''' goes back to True.
    ''' </summary>
    Public Property Load_Prev_Bill() As Boolean
        Get
            Return Prop_Load_Prev_Bill

        End Get
        Set(ByVal Value As Boolean)
            Prop_Load_Prev_Bill = Value

        End Set
    End Property

#End Region

#End Region


    ''' <summary>
    ''' Order matters. The item view and configuration must exist before the panels read them, and
    ''' each panel is positioned from the one before it: function, ticket, category, product, then
    ''' the overlays that span them.
    ''' </summary>
    Private Sub Frm_Sales_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Load data to offline table.
        Con.Check_Offline_Table()

        Dim Sql_Table_Name As String = "Item_Master"
        If ChkOffline() = True Then Sql_Table_Name = "Fill_Item_Hdr"

        ' This is the table's DefaultView object, not a copy, so both search branches filter
        ' through new DataViews on Item_Dv.Table instead of changing it.
        Item_Dv = Con.Con_DataSet.Tables.Item(Sql_Table_Name).DefaultView
        'Create first load table (Functions)
        Function_Dv = CreateFunctionTable()
        ' The function buttons are built here before Set_Configure_Value and are built again in
        ' OnCreateControl with the loaded configuration.
        Assign_Formula_Content()

        'Assign MyColour to control MyTheme.
        MyTheme.UserColourTheme = Def_MyColour

        Set_Configure_Value()

        ' Each panel is added to the form before its On_CreateControl is called.
        Me.Controls.Add(_Panel_Function)
        Panel_Function.On_CreateControl()

        Me.Controls.Add(_Panel_Ticket)
        Panel_Ticket.On_CreateControl()

        Me.Controls.Add(_Panel_Cat)
        Panel_Cat.On_CreateControl()

        Me.Controls.Add(_Panel_Prod)
        Panel_Prod.On_CreateControl()

        ' The pick list is added without On_CreateControl and stays hidden until a touch-mode
        ' search shows it.
        Me.Controls.Add(_Lov_Prod)

        ' The tender is added after the product grid because its position is taken from the grid's
        ' bottom edge.
        Me.Controls.Add(_Panel_Tender)
        Panel_Tender.On_CreateControl()

        Me.Controls.Add(_Panel_Ticket_Note)
        Panel_Ticket_Note.On_CreateControl()

        Me.Controls.Add(_Panel_Item_Note)
        Panel_Item_Note.On_CreateControl()

        Me.Controls.Add(_Panel_Ticket_Unlock_Reason)
        Panel_Ticket_Unlock_Reason.On_CreateControl()

        ' The bill list overlay is added last, after the function column and ticket whose area it
        ' covers.
        Me.Controls.Add(_Panel_Show_Ticket)
        Panel_Show_Ticket.On_CreateControl()

    End Sub

    ''' <summary>
    ''' The body uses Panel_Ticket, Panel_Function, Panel_Show_Ticket and Panel_Cat, which
    ''' Frm_Sales_Load creates, and then sets up the ticket for the order type and table.
    ''' </summary>
    Protected Overrides Sub OnCreateControl()

        MyBase.OnCreateControl()

        With Panel_Ticket
            If Prop_Order_Type = BpEnumOrderType.DineIn Then 'Table
                Func_IsTable_Selected = True
                Func_IsCustomer_Selected = True
            Else
                Func_IsTable_Selected = False
                Func_IsCustomer_Selected = True
            End If

            ' Rebuilt here because the table-selected flag has just changed and the configuration
            ' is now loaded.
            Function_Dv = CreateFunctionTable()

            Panel_Function.DView = Function_Dv
            Panel_Function.On_CreateControl()

            .Tran_Date = GetSqlDate()
            .Ticket_Order_Type = Prop_Order_Type
            .Ticket_Order_Type_Code = Prop_Order_Type_Code
            .Steward_Dv = Prop_Steward_Dv
            .Table_Dv = Prop_Table_Dv
            .Cust_Dv = Prop_Cust_Dv

            ' The service tax comes from the table row for every order type; a blank cell gives 0.
            .Ticket_SrvTax_Perc = Val(Prop_Table_Dv.Item(0)("Table_ServiceTax") & "")
            .Ticket_SrvChrg_Perc = 0
            ' Dine-in takes the service charge, and takeaway or delivery take the packing charge
            ' with the delivery flag cleared. Other order types keep 0.
            If Prop_Order_Type = BpEnumOrderType.DineIn Then
                .Ticket_SrvChrg_Perc = Cfg_Service_Charge_Perc
            ElseIf Prop_Order_Type = BpEnumOrderType.TakeAway Or Prop_Order_Type = BpEnumOrderType.Delivery Then
                .Ticket_SrvChrg_Perc = Cfg_Packing_Charge_Perc
                .Ticket_is_DelivChrg = False
            End If

            ' A nonzero delivery charge replaces the packing charge for delivery: with packing 5
            ' and delivery 3 the ticket gets 3 with the flag set, and with delivery 0 it keeps 5
            ' with the flag clear.
            If Prop_Order_Type = BpEnumOrderType.Delivery And Cfg_Delivery_Charge_Perc <> 0 Then
                .Ticket_SrvChrg_Perc = Cfg_Delivery_Charge_Perc
                .Ticket_is_DelivChrg = True
            End If

            ' Totals are recalculated once every rate has been set.
            .Ticket_Calc_Header()

        End With

        ' Bill_Count 1 loads that bill into the ticket, more than 1 opens the bill list in
        ' Show_Tickets mode, and 0 leaves a new ticket. In every case the first category button is
        ' then pressed, so its container must hold at least one button.
        If Prop_Load_Prev_Bill = True Then
            If Val(Prop_Table_Dv.Item(0)("Bill_Count") & "") = 1 Then
                Panel_Ticket.Bill_No = Val(Prop_Table_Dv.Item(0)("Bill_No") & "")
            ElseIf Val(Prop_Table_Dv.Item(0)("Bill_Count") & "") > 1 Then
                ' A bill picked from this list is loaded by Obj_Show_Ticket_Selected; closing the
                ' list without a pick leaves the sale through Obj_Show_Ticket_Exit.
                With Panel_Show_Ticket
                    .Table_Dv = Prop_Table_Dv
                    .Order_Type = Prop_Order_Type

                    .Ticket_Type = Cls_Show_Ticket.Show_Ticket_Type.Show_Tickets
                    .Show_Ticket_Details()
                    .Visible = True
                    .BringToFront()

                End With
            End If

            'Select First item on category.
            Obj_Button_Selected(Panel_Cat.Controls(1).Controls(0), CType(Panel_Cat.Controls(1).Controls(0), Cls_Button).DView)
        End If

        ' Makes a False request last for one creation only.
        If Prop_Load_Prev_Bill = False Then
            Prop_Load_Prev_Bill = True
        End If

    End Sub
    ''' <summary>
    ''' Reads the screen's settings into the Cfg_ fields. Val turns a blank value into 0, and
    ''' Boolean settings are True for any nonzero value.
    ''' </summary>
    Public Sub Set_Configure_Value()

        Try
            Cfg_Confirm_Print = Not (Val(Get_Config_Value(Prop_Transaction, 1)) = 0)
            Cfg_Kot_Print = Val(Get_Config_Value(Prop_Transaction, 2))
            Cfg_Cat_Column_Count = Val(Get_Config_Value(Prop_Transaction, 3))
            Cfg_Cat_Row_Count = Val(Get_Config_Value(Prop_Transaction, 4))
            Cfg_Prod_Column_Count = Val(Get_Config_Value(Prop_Transaction, 5))
            Cfg_Prod_Row_Count = Val(Get_Config_Value(Prop_Transaction, 6))
            Cfg_WithKOT = Val(Get_Config_Value(Prop_Transaction, 7))
            Cfg_Multiple_Kitchen = Val(Get_Config_Value(Prop_Transaction, 8))
            Cfg_Multiple_Token = Val(Get_Config_Value(Prop_Transaction, 9))
            Cfg_Print_Inter_Group_Total = Val(Get_Config_Value(Prop_Transaction, 10))
            Cfg_Show_Stock = Not (Val(Get_Config_Value(Prop_Transaction, 15)) = 0)
            ' These two are read with screen 0 rather than this form's transaction.
            Cfg_Sms_OTP_Loyalty_Redeemption = Not (Val(Get_Config_Value(0, 67)) = 0)
            Cfg_WhatsApp_OTP_Loyalty_Redeemption = Not (Val(Get_Config_Value(0, 96)) = 0)

            ' Offline always runs without KOT, whatever is configured.
            If Mod_WebService.ChkOffline = True Then Cfg_WithKOT = 0

        Catch ex As Exception
            ' If a read fails, the fields after it keep their earlier values.
            ShowErrorMsg(Me.Name, "Set_Configure_Value", ex, "", vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Adds the item picked in the list. The row's Item_Code picks the one matching row in the full
    ''' item table, and the first product button is passed as sender because Obj_Button_Selected
    ''' branches on the sender's Button_Type.
    ''' </summary>
    Private Sub Obj_LovSelected(ByVal sender As System.Object, ByVal lovname As String, ByVal e As System.EventArgs)
        Try
            Dim Sql_Table_Name As String = "Item_Master"
            If Mod_WebService.ChkOffline = True Then Sql_Table_Name = "Fill_Item_Hdr"

            ' Rows from any other list are ignored.
            If lovname = Lov_Prod.Name Then
                If sender Is Nothing Then Exit Sub
                Dim row As System.Windows.Forms.DataGridViewRow
                row = CType(sender, System.Windows.Forms.DataGridViewRow)

                ' Item_Code is compared as a number, so Val turns a blank cell into 0. As with a
                ' tap, the quantity comes from the tender search text.
                Obj_Button_Selected(Panel_Prod.Controls(1).Controls(0), New DataView(Con.Con_DataSet.Tables(Sql_Table_Name), "Item_Code = " & Val(row.Cells("Item_Code").Value & ""), "", DataViewRowState.CurrentRows))

                row = Nothing
            End If
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_LovSelected")
        End Try
    End Sub


    ''' <summary>
    ''' Handles a bill picked in the list according to the list's mode, after hiding the list.
    ''' </summary>
    Private Sub Obj_Show_Ticket_Selected(ByVal Bill_No As Long)

        Panel_Show_Ticket.Visible = False


        If Panel_Show_Ticket.Ticket_Type = Cls_Show_Ticket.Show_Ticket_Type.Show_Preview Then

            ' Reprint mode prints the bill as a duplicate, with regional text, and never loads it
            ' into the ticket.
            PrintBill(Val(Bill_No), 0, True, False, False, True, True) 'Preview Bill

        ElseIf Panel_Show_Ticket.Ticket_Type = Cls_Show_Ticket.Show_Ticket_Type.Show_Bills Then
            ' The edit flag is set before Bill_No, so it is already in place when the bill is
            ' loaded.
            Panel_Ticket.Ticket_Is_EditBill = True
            Panel_Ticket.Bill_No = Val(Bill_No) 'select Bill

        Else
            Panel_Ticket.Bill_No = Val(Bill_No) 'select Bill

        End If

    End Sub
    ''' <summary>
    ''' Leaving Preview or Show_Bills mode only hides the list. Leaving the Show_Tickets list shown
    ''' at table opening ends the sale without printing.
    ''' </summary>
    Private Sub Obj_Show_Ticket_Exit()


        If Panel_Show_Ticket.Ticket_Type = Cls_Show_Ticket.Show_Ticket_Type.Show_Preview Then
            Panel_Show_Ticket.Visible = False

        ElseIf Panel_Show_Ticket.Ticket_Type = Cls_Show_Ticket.Show_Ticket_Type.Show_Bills Then
            Panel_Show_Ticket.Visible = False

        Else
            ' A forced exit skips printing in Obj_Ticket_Exit.
            Obj_Ticket_Exit(True)

        End If

    End Sub

    ''' <summary>
    ''' The ticket merges the chosen bills and returns the resulting bill number.
    ''' </summary>
    Private Sub Obj_Merge_Tickets(ByVal Bill_Nos As String)

        With Panel_Ticket
            Dim _BillNo As Long = .Merge_Tickets(Bill_Nos)

            ' A result of 0 or less leaves the list open so another choice can be made.
            If _BillNo > 0 Then
                Panel_Show_Ticket.Visible = False

                .Bill_No = _BillNo

            End If

        End With


    End Sub
    ''' <summary>
    ''' Shared handler for the function, category and product panels; the sender's Button_Type picks
    ''' the branch, and Dv is the tapped button's data.
    ''' </summary>
    Private Sub Obj_Button_Selected(ByVal Sender As Object, ByVal Dv As DataView)

        Dim _DView As New DataView
        Dim _Qty As Double = 1

        Try
            ' An empty view does nothing, so a button without data cannot clear the grid or add an
            ' empty line.
            If Dv.Count = 0 Then Exit Sub

            With Panel_Prod

                If CType(Sender, Cls_Button).Button_Type = Enum_ButtonType.Category Then
                    .DView = Dv
                    .Load_Controls()
                ElseIf CType(Sender, Cls_Button).Button_Type = Enum_ButtonType.Product Then

                    With Panel_Ticket
                        _Qty = 1
                        ' A plain number typed before tapping a product sets its quantity: typing
                        ' 3 and tapping adds 3. The tag must be empty, because in touch mode 2 a
                        ' numeric entry is a search, which tags the box "Search".
                        If IsNumeric(Panel_Tender.Search_Text) And Panel_Tender.Search_Text <> "" And Panel_Tender.Search_Tag = "" Then
                            _Qty = Val(Panel_Tender.Search_Text)
                        End If

                        ' New product lines also close the bill list overlay.
                        .New_Row(Dv, _Qty, 0, "")
                        Hide_Show_Ticket()

                    End With

                ElseIf CType(Sender, Cls_Button).Button_Type = Enum_ButtonType.Action Then
                    ' Actions return early, so the search text is not cleared here; Execute_Action
                    ' clears it itself where needed.
                    Execute_Action(Sender)
                    Exit Sub
                End If

                ' Category and product taps both clear the search text once they are done.
                Panel_Tender.Search_TextClear(True)

            End With


        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Button_Selected")

        End Try

    End Sub
    ''' <summary>
    ''' Enter in the tender search box: the text is an item code, optionally followed by a quantity
    ''' after a dot.
    ''' </summary>
    Private Sub Obj_Search_EnterPressed(ByVal _text As String)

        Dim dv As New Data.DataView
        Dim Sql As String = String.Empty
        Dim _array As [Array]
        Dim _qty As Double = 1
        Try
            If _text = "" Then Exit Sub

            ' While the pick list is shown, Enter selects its highlighted row instead of looking
            ' up the text.
            If Lov_Prod.Visible = True Then
                Obj_Search_Ticket(Keys.Enter)
                Exit Sub
            End If


            ''split qty
            _array = Split(_text, ".", , Microsoft.VisualBasic.CompareMethod.Binary)
            ' "101.2" splits into item 101 with quantity 2, and "101" keeps quantity 1.
            If _array.Length > 1 Then _qty = Val(_array(1))
            ' "101.2.5" joins the two parts into the string "2.5", which converts to the quantity
            ' 2.5.
            If _array.Length > 2 Then _qty = Val(_array(1)) & "." & Val(_array(2))
            ' A quantity of 0, as in "101.0", becomes 1.
            If _qty = 0 Then _qty = 1

            If _array.Length > 1 And DirectCast(Panel_Function.Controls(1).Controls(0), Cls_Button).Name = 10811 Then ''multiply symbol
                ' When the first function button's Name is 10811, text such as ".3" or "0.3" sets
                ' the selected line's quantity to 3 without any item lookup.
                If _array(0) = String.Empty Or Val(_array(0)) = 0 Then
                    If IsNumeric(_qty) = True Then
                        Panel_Ticket.Update_Qty(Val(_qty), False)
                    End If

                    Panel_Tender.Search_TextClear(False)
                    Exit Sub

                End If
            End If

            ' Lookups run in a fixed order and stop at the first single match: exact Item_Id, then
            ' the one item a search has left in the product panel, then a barcode longer than six
            ' characters, then Item_Alias. Several matches at one step fall through to the next
            ' step. If nothing matches, no item is added and the search text stays.
            Sql = "Item_Id = '" & Replace(_array(0).ToString, "'", "''") & "'"
            ' Single quotes in the text are doubled so they stay inside the filter literal.
            dv = New Data.DataView(Item_Dv.Table, Sql, Item_Dv.Sort, Data.DataViewRowState.CurrentRows)


            If dv.Count = 1 Then
                With Panel_Ticket
                    .New_Row(dv, _qty, 0, "")
                    Hide_Show_Ticket()

                End With
                Panel_Tender.Search_TextClear(False)
                Exit Sub

            ElseIf Panel_Prod.DView.Count = 1 And Panel_Tender.Search_Tag <> "" Then 'product dataview has only item
                With Panel_Ticket
                    dv = Panel_Prod.DView
                    .New_Row(dv, _qty, 0, "")

                    Hide_Show_Ticket()

                End With
                Panel_Tender.Search_TextClear(False)
                Exit Sub
            End If

            'Check EAN Code
            If _array(0).ToString.Length > 6 Then
                ' Codes longer than six characters are passed to Check_Eancode, and its result is
                ' used only if Val of it is positive.
                Sql = Check_Eancode(_array(0).ToString, New Cls_Variable, "")
                If Val(Sql) > 0 Then
                    Sql = "Item_Code = '" & Sql & "'"
                    dv = New Data.DataView(Item_Dv.Table, Sql, Item_Dv.Sort, Data.DataViewRowState.CurrentRows)
                    If dv.Count = 1 Then
                        With Panel_Ticket
                            .New_Row(dv, _qty, 0, "")
                            Hide_Show_Ticket()

                        End With
                        Panel_Tender.Search_TextClear(False)
                        Exit Sub
                    End If
                End If
            End If

            ' Last lookup; if it also finds zero or several rows, nothing is added and the search
            ' text stays.
            Sql = "Item_Alias = '" & Replace(_array(0).ToString, "'", "''") & "'"
            dv = New Data.DataView(Item_Dv.Table, Sql, Item_Dv.Sort, Data.DataViewRowState.CurrentRows)

            If dv.Count = 1 Then
                With Panel_Ticket
                    .New_Row(dv, _qty, 0, "")

                    Hide_Show_Ticket()

                End With
                Panel_Tender.Search_TextClear(False)
                Exit Sub

            End If

        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Search_EnterPressed")

        End Try
    End Sub


    ''' <summary>
    ''' Live search while typing in the tender box: it filters the product grid, or in touch mode 2
    ''' the pick list, and restores the previous grid when the box is emptied.
    ''' </summary>
    Private Sub Obj_Search_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim dv As New Data.DataView
        Dim Sql As String = String.Empty
        Dim _IsProduct As Boolean = False

        Try
            ' Outside touch mode 2, numbers are left alone so they can act as a quantity for the
            ' next product tap.
            If IsNumeric(sender.text) = True And Not Val(Config_Var_IsTouchPOS_Value) = 2 Then Exit Sub

            ' A lone "+" or "-" presses the first or second function button when its Name is 10811
            ' or 10812; the text is cleared before the press.
            If sender.text = "+" Then
                If DirectCast(Panel_Function.Controls(1).Controls(0), Cls_Button).Name = 10811 Then
                    sender.text = ""
                    Obj_Button_Selected(Panel_Function.Controls(1).Controls(0), CType(Panel_Function.Controls(1).Controls(0), Cls_Button).DView)
                    Exit Sub
                End If

            ElseIf sender.text = "-" Then
                If DirectCast(Panel_Function.Controls(1).Controls(1), Cls_Button).Name = 10812 Then
                    sender.text = ""
                    Obj_Button_Selected(Panel_Function.Controls(1).Controls(1), CType(Panel_Function.Controls(1).Controls(1), Cls_Button).DView)
                    Exit Sub
                End If
            End If

            ' Get_Search_Text builds the Item_Name condition. Touch mode 2 adds an Item_Id prefix
            ' match, other modes an exact Item_Id match.
            Sql = Get_Search_Text(sender.text, "Item_Name")
            If Val(Config_Var_IsTouchPOS_Value) = 2 Then
                Sql = "(Item_Id like '" & Replace(sender.Text, "'", "''") & "%') or " & Sql
            Else
                Sql = "(Item_Id = '" & Replace(sender.text, "'", "''") & "') or " & Sql
            End If


            If sender.text <> "" Then

                ' Only the first character of a search saves the grid's current view, so later
                ' keystrokes do not overwrite it with search results.
                If sender.tag = "" Then
                    PrvCat_Dv = Panel_Prod.DView
                    sender.tag = "Search"
                End If
                dv = New Data.DataView(Item_Dv.Table, Sql, Item_Dv.Sort, Data.DataViewRowState.CurrentRows)

            Else
                ' An empty box hides the pick list in touch mode 2.
                If Val(Config_Var_IsTouchPOS_Value) = 2 Then Lov_Prod.Visible = False

                ' An empty tag means no search was running, so there is no saved view to restore.
                If sender.tag = "" Then Exit Sub
                dv = PrvCat_Dv

                sender.tag = ""
            End If

            _IsProduct = True

            ' _IsProduct stays True when nothing matches or the text contains ".", "+" or "-", so
            ' quantity-style text such as "12.3" goes to the grid and not to the list.
            If dv.Count > 0 And InStr(sender.text, ".") = 0 And InStr(sender.text, "+") = 0 And InStr(sender.text, "-") = 0 Then _IsProduct = False

            ' In touch mode 2, plain text with matches shows the list: Item_Id prefix matches
            ' sorted by Item_Id, or all results sorted by name if none match by prefix.
            If Val(Config_Var_IsTouchPOS_Value) = 2 And sender.text <> "" And Not _IsProduct Then
                Dim dt As DataTable = dv.ToTable("Select_ItemLOV", True, "Item_Code", "Item_Id", "Item_Name")
                Dim dv1 As New Data.DataView(dt, "Item_Id like '" & Replace(sender.text, "'", "''") & "%'", "Item_Id", Data.DataViewRowState.CurrentRows)

                If dv1.Count > 0 Then
                    Lov_Prod.Column_Sort = "Item_Id"
                    Lov_Prod.Sql_DataView = dv1
                Else
                    Lov_Prod.Column_Sort = "Item_Name"
                    Lov_Prod.Sql_DataView = New Data.DataView(dt, "", Lov_Prod.Column_Sort, Data.DataViewRowState.CurrentRows)
                End If

                Lov_Prod.Display()
                Lov_Prod.Visible = True
                Lov_Prod.BringToFront()

            Else
                ' Otherwise the grid shows the results, which can be empty, or the restored view.
                Lov_Prod.Visible = False

                With Panel_Prod
                    .DView = dv
                    .Load_Controls()
                End With

            End If

        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Search_TextChanged")

        End Try

    End Sub
    ''' <summary>
    ''' Runs the ticket command for a key. Every key first passes role approval; F12 and F4 use
    ''' their own program codes, and all other keys use 0.
    ''' </summary>
    Private Sub Obj_Search_Ticket(ByVal KeyCode As System.Windows.Forms.Keys)
        Dim Index As Integer = 1
        Dim Prg_Code As Integer = 0
        Try
            If KeyCode = Keys.F12 Then 'Close
                Prg_Code = 10824
            ElseIf KeyCode = Keys.F4 Then 'Cancel
                Prg_Code = 10827
            End If

            If Get_Role_Admin_Approval(0, Prop_Transaction, Prg_Code, Role_Rights_Dv, True, "", "", MessageBoxIcon.None) = False Then Exit Sub

            ' Obj_Tender_Exit and Obj_Tender_Status also call this with F6 to save a fully paid
            ' ticket.
            If KeyCode = Keys.F6 Then 'Update
                Panel_Ticket.Update_Ticket()

            ElseIf KeyCode = Keys.F10 Then 'Settle Bill

                Panel_Ticket.Settle_Ticket()

            ElseIf KeyCode = Keys.F12 Then 'Close
                Panel_Ticket.Exit_Ticket()

            ElseIf KeyCode = Keys.F4 Then 'Cancel
                Panel_Ticket.Clear_Ticket()

            ElseIf KeyCode = Keys.F7 Then 'Print
                Panel_Ticket.Print_Ticket()

            ElseIf KeyCode = Keys.F2 Then 'New
                Panel_Ticket.Add_Ticket()

            ElseIf KeyCode = Keys.Enter Or KeyCode = Keys.Up Or KeyCode = Keys.Down Then
                ' Enter, Up and Down go to the pick list while it is visible. Otherwise Up and
                ' Down move the ticket selection by -1 and +1, and Enter does nothing.
                If Lov_Prod.Visible = True Then
                    Lov_Prod.TxtSearch_KeyDown(Lov_Prod.TxtSearch, New System.Windows.Forms.KeyEventArgs(KeyCode))
                Else
                    If KeyCode = Keys.Up Or KeyCode = Keys.Down Then

                        If KeyCode = Keys.Up Then Index = -1
                        If KeyCode = Keys.Down Then Index = 1

                        Panel_Ticket.Move_Row(Index)

                    End If
                End If

            End If

        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Search_Ticket")
        End Try

    End Sub

    ''' <summary>
    ''' Applies a tender discount to the ticket, either as a percentage or as an amount.
    ''' </summary>
    Private Sub Obj_Tender_Discount(ByVal Discount_Amt As Double, ByVal Is_Perc As Boolean)

        Try

            ' Printed (locked) tickets reject discount changes until unlocked through
            ' Unlock_Ticket.
            If Panel_Ticket.Is_Ticket_Locked Then
                Dim _Message As String = "<FONT=Verdana><SIZE=18><COLOR=Red>Discount cannot be applied/cancelled</COLOR></SIZE></FONT>" &
                                        vbLf & "for the printed tickets," & vbLf & vbLf &
                                        vbLf & "Please unlock ticket to continue ..."
                Bp_Confirm(_Message, "Discount", MessageBoxIcon.Asterisk)
                Exit Sub
            End If

            ' A percentage and an amount never both apply: entering 10% zeroes the amount, and
            ' entering an amount zeroes the percentage.
            If Is_Perc = True Then
                With Panel_Ticket
                    .Ticket_Dis_Amt = 0
                    .Ticket_Dis_Perc = Val(Discount_Amt)
                    .Ticket_Calc_Header()
                End With
            Else
                With Panel_Ticket
                    .Ticket_Dis_Perc = 0
                    .Ticket_Dis_Amt = Val(Discount_Amt)
                    .Ticket_Calc_Header()
                End With

            End If


        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Tender_Discount")

        End Try

    End Sub
    ''' <summary>
    ''' Leaving the full tender either saves the ticket, when a payment result exists and nothing is
    ''' owed, or goes back to the compact tender.
    ''' </summary>
    Private Sub Obj_Tender_Exit(ByVal Tender_Result As String, ByVal Total_Amt As String, ByVal Collected_Amt As String, ByVal Pending_Amt As String)

        Try

            ' A 100% discount leaves nothing to collect, so after confirmation a zero cash payment
            ' result is made and stored on the ticket.
            If Val(Panel_Ticket.Ticket_Dis_Perc) = 100 Then
                If Bp_Confirm("<SIZE=12>Do you want save <B>ZERO</B> Value Bill</SIZE>", "ZERO Bill", MessageBoxIcon.Question, 2, "&Yes", "&No") = MsgBoxResult.Yes Then
                    Tender_Result = ZEOR_Amount_Payment_Cash_Result(0)
                    Panel_Ticket.Ticket_Paym_Result = Tender_Result
                End If
            End If


            If Tender_Result <> "" Then
                ' Balance zero or below saves through F6. A positive balance keeps the tender open
                ' with a message.
                If Panel_Ticket.Tender_Balance <= 0 Then

                    Obj_Search_Ticket(Keys.F6)
                    Exit Sub
                Else
                    Bp_Confirm("<FONT=Verdana><SIZE=18><COLOR=Red>Bill cannot be saved</COLOR></SIZE></FONT>" & vbLf & vbLf &
                            vbLf & "Tender collection amount should be <B>GREATER THAN</B> or <B>EQUAL TO</B> bill amount," &
                            vbLf & "Please <B>clear the tender</B> or <B>complete the tender collections</B> to continue ...", "Tender", MessageBoxIcon.Asterisk)
                    Exit Sub

                End If

            Else
                ' Reading _Panel_Tender disposes the full tender and builds the compact one, so it
                ' is added and created again here.
                Me.Controls.Add(_Panel_Tender)
                Panel_Tender.On_CreateControl()

                Panel_Tender.Tender_Cash_Disc_Perc = Val(Panel_Ticket.Ticket_Dis_Perc)

                ' The amount is copied only when no percentage is set, the same rule as in
                ' Obj_Ticket_Total and Obj_Tender_Discount.
                If Val(Val(Panel_Ticket.Ticket_Dis_Perc)) = 0 Then Panel_Tender.Tender_Cash_Disc_Amt = Val(Panel_Ticket.Ticket_Dis_Amt)

                Panel_Tender.Tender_Split_Count = Val(Panel_Ticket.Split_Count)

                Panel_Tender.Tender_Total_Amount = Val(Panel_Ticket.Ticket_Net_Amount)


            End If

        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Tender_Exit")

        End Try

    End Sub
    ''' <summary>
    ''' Stored on the ticket so the next tender built from it starts with the same split count.
    ''' </summary>
    Private Sub Obj_Tender_Split(ByVal Split_Count As Integer)

        Try
            Panel_Ticket.Split_Count = Split_Count


        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Tender_Split")

        End Try

    End Sub
    ''' <summary>
    ''' Applies each tender change to the ticket, locks the ticket while money is collected, and
    ''' saves once it is fully paid.
    ''' </summary>
    Private Sub Obj_Tender_Status(ByVal Tender_Payment_Result As String, ByVal Tender_Type As String, ByVal Tender_Collected As String)

        Try
            With Panel_Ticket
                .Tender_Collected = Tender_Collected
                .Tender_Type = Tender_Type
                .Ticket_Paym_Result = Tender_Payment_Result 'Print Bill

                ' Any nonzero collection disables editing, and clearing it back to 0 enables
                ' editing again; the flag is written only when it changes.
                If Val(Tender_Collected) = 0 And .Ticket_Enable = False Then
                    .Ticket_Enable = True
                ElseIf Val(Tender_Collected) <> 0 And .Ticket_Enable = True Then
                    .Ticket_Enable = False
                End If

                ' The balance is read from the ticket after the new collected amount is set: with
                ' a net of 500 and 500 collected it is 0, so the ticket is saved through F6.
                If Val(.Tender_Collected) <> 0 And Val(.Tender_Balance) <= 0 Then
                    Obj_Search_Ticket(Keys.F6)
                End If

            End With


        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Tender_Status")

        End Try

    End Sub
    ''' <summary>
    ''' Keeps the tender's total and discount in step with the ticket after each recalculation.
    ''' </summary>
    Private Sub Obj_Ticket_Total(ByVal Balance_Amt As String, ByVal Discount_Amt As String, ByVal Discount_Perc As String)

        Try
            Panel_Tender.Tender_Total_Amount = Val(Balance_Amt)
            Panel_Tender.Tender_Cash_Disc_Perc = Val(Discount_Perc)
            ' The percentage wins; the amount is passed only when the percentage is 0.
            If Val(Discount_Perc) = 0 Then Panel_Tender.Tender_Cash_Disc_Amt = Val(Discount_Amt)

        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Ticket_Total")

        End Try

    End Sub

    ''' <summary>
    ''' Each status change from the ticket stores its flags and rebuilds the function buttons, which
    ''' means a new database query through CreateFunctionTable each time.
    ''' </summary>
    Private Sub Obj_Ticket_Status(ByVal IsHaving As Boolean, ByVal IsUnlock As Boolean, ByVal IsNew_Selected As Integer, ByVal IsItem_Selected As Boolean, ByVal IsMulti_Selected As Boolean, ByVal IsGiftItem_Selected As Integer, ByVal IsVoidItem_Selected As Integer, ByVal IsGiftBill_Selected As Boolean, ByVal IsLoaylty_Avail As Boolean)

        Try
            Func_IsItem = IsItem_Selected
            Func_IsMulti = IsMulti_Selected
            Func_Iscomplment_Item = IsGiftItem_Selected
            Func_IsNew = IsNew_Selected 'New Option
            Func_IsVoid = IsVoidItem_Selected
            Func_IsPrint = IsHaving
            Func_IsUnlock = IsUnlock
            Func_Iscomplment_Bill = IsGiftBill_Selected
            Func_IsLoyalty_Avail = IsLoaylty_Avail

            ' Built after all the flags are assigned, because Get_Action_Key reads them.
            Function_Dv = CreateFunctionTable()

            With Panel_Function
                .DView = Function_Dv
                .Load_Controls()

            End With

        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Ticket_Status")

        End Try

    End Sub
    ''' <summary>
    ''' Opens the full tender for settling the ticket, after setting which payment kinds the
    ''' customer may use.
    ''' </summary>
    Private Sub Obj_Settlment_Selected()

        ' Both global permissions are reset each time, so a previous customer's rights never carry
        ' over.
        PaymCreditAllowed = False : PaymDueAllowed = False

        ' A customer code of 0 or blank leaves both credit and due payment off.
        If Val(Prop_Cust_Dv.Item(0)("Cust_Code") & "") > 0 Then
            ' Due payment is refused for the Restaurant business type even for a known customer.
            If Not Installed_Business_Type = Relax_Business_Type.Restaurant Then
                PaymDueAllowed = True

            End If

            If Val(Prop_Cust_Dv.Item(0)("Cust_Credit_Allowed") & "") = 1 Then
                PaymCreditAllowed = True
            End If

        End If

        ' This opens the full tender, using the same discount precedence as the compact one. Its credit
        ' sale is the customer's (the ledger the credit is posted to).
        Me.Controls.Add(_Panel_Tender_Full)
        ' The customer code is set before On_CreateControl so the new tender has it while it
        ' builds.
        Panel_Tender.Tender_Customer_Code = Val(Prop_Cust_Dv.Item(0)("Cust_Code") & "")
        Panel_Tender.On_CreateControl()

        Panel_Tender.Tender_Cash_Disc_Perc = Val(Panel_Ticket.Ticket_Dis_Perc)
        If Val(Val(Panel_Ticket.Ticket_Dis_Perc)) = 0 Then Panel_Tender.Tender_Cash_Disc_Amt = Val(Panel_Ticket.Ticket_Dis_Amt)

        Panel_Tender.Tender_Split_Count = Val(Panel_Ticket.Split_Count)

        Panel_Tender.Tender_Total_Amount = Val(Panel_Ticket.Ticket_Net_Amount)

        Panel_Tender.BringToFront()

    End Sub
    ''' <summary>
    ''' The ticket already holds this view, so only the form's copy is updated.
    ''' </summary>
    Private Sub Obj_Ticket_Cust_Dv(ByVal Dv As DataView)
        Prop_Cust_Dv = Dv

    End Sub
    ''' <summary>
    ''' Runs a function button by its control name; an unknown name finds no control and nothing
    ''' happens. Execute_Action still applies role approval.
    ''' </summary>
    Private Sub Obj_Ticket_Function(ByVal Value As String)

        If DirectCast(Panel_Function.Controls(1).Controls(Value), Cls_Button) IsNot Nothing Then
            Execute_Action(DirectCast(Panel_Function.Controls(1).Controls.Item(Value), Cls_Button))
        End If

    End Sub
    ''' <summary>
    ''' Finishes the current ticket: it resets the ticket and overlays, prints, and either stays on
    ''' the screen or raises Sales_Exit.
    ''' </summary>
    Private Sub Obj_Ticket_Exit(ByVal Force_Exit As Boolean, Optional ByVal Exit_Screen As Boolean = False, Optional ByVal Kot_Ord_No As Integer = -1)
        ' Result and ticket number are taken before New_Ticket resets the ticket.
        Dim _Result As String = Panel_Ticket.Ticket_Paym_Result & ""
        Dim _Bill_No As Long = Panel_Ticket.Ticket_No
        Dim _Is_Multi_Kitchen As Boolean = False

        ' Without KOT, an unpaid ticket prints nothing, because PrintBill returns at once for bill
        ' number 0.
        If Val(Cfg_WithKOT) = 0 And _Result = "" Then

            _Bill_No = 0

        End If

        ' Only a caller passing 0 for Kot_Ord_No can ask for this; the default -1 never does, and
        ' neither does an unlocked ticket.
        If Kot_Ord_No = 0 And Val(Cfg_WithKOT) = 1 And _Result <> "" And Func_IsUnlock = False Then
            _Is_Multi_Kitchen = True
        End If


        Panel_Ticket.New_Ticket()

        If Panel_Show_Ticket.Visible = True Then Panel_Show_Ticket.Visible = False
        If Panel_Ticket_Note.Visible = True Then Panel_Ticket_Note.Visible = False
        If Panel_Ticket_Unlock_Reason.Visible = True Then Panel_Ticket_Unlock_Reason.Visible = False
        If Panel_Item_Note.Visible = True Then Panel_Item_Note.Visible = False


        ' The full tender keeps the Cls_Tender default for Show_Only_Cash; if it is showing, the
        ' compact one is rebuilt.
        If Panel_Tender.Show_Only_Cash = False Then
            Me.Controls.Add(_Panel_Tender)
            Panel_Tender.On_CreateControl()
        End If


        ' Exit_Screen leaves at once without printing.
        If Exit_Screen = True Then
            RaiseEvent Sales_Exit()

        Else
            ' PrintBill reads Ticket_Is_Bill from the ticket, which New_Ticket has already reset
            ' by this point.
            If Force_Exit = False Then
                PrintBill(_Bill_No, 0, False, False, False, True, False)

                'TAKEAWAY two print, one in counter
                If Prop_Order_Type = BpEnumOrderType.TakeAway And Config_Var_Takeaway_Printre_Name_Value <> "" Then
                    PrintBill(_Bill_No, 0, False, False, False, True, False, False, Config_Var_Takeaway_Printre_Name_Value)
                End If

                ' At most one token print: no KOT with multiple tokens, or a takeaway with KOT or
                ' a Cfg_Kot_Print of 400, or the multi-kitchen case, checked in that order.
                If Val(Cfg_WithKOT) = 0 And Cfg_Multiple_Token = 1 Then
                    PrintBill(_Bill_No, 0, False, False, False, True, False, True)
                ElseIf (Val(Cfg_WithKOT) = 1 Or Val(Cfg_Kot_Print) = 400) And Prop_Order_Type = BpEnumOrderType.TakeAway Then
                    PrintBill(_Bill_No, 0, False, False, False, True, False, True)
                ElseIf _Is_Multi_Kitchen = True Then
                    PrintBill(_Bill_No, 0, False, False, False, True, False, True)
                End If
            End If

            ' A paid ticket gets a fresh compact tender; without KOT the screen stays open for the
            ' next sale.
            If _Result <> "" Then
                Me.Controls.Add(_Panel_Tender)
                Panel_Tender.On_CreateControl()

                If Val(Cfg_WithKOT) = 0 Then
                    Exit Sub
                End If
            End If

            'for home delivery repeat order check
            If Prop_Order_Type = BpEnumOrderType.Delivery And Config_Var_Delivery_RepeatOrder_Value = True Then
                ' Delivery and takeaway stay on the screen for a repeat order when configured.
                Exit Sub
            ElseIf Prop_Order_Type = BpEnumOrderType.TakeAway And Config_Var_TakeAway_RepeatOrder_Value = True Then
                Exit Sub
            End If

            RaiseEvent Sales_Exit()

        End If

    End Sub
    ''' <summary>
    ''' Stores the typed ticket note, hides the keyboard and gives focus back to the tender box.
    ''' </summary>
    Private Sub Obj_Ticket_Note_Result(ByVal Data As String)
        Try
            ' Execute_Action turned off the tender's tab stop while the keyboard was open, so it
            ' is turned back on here.
            Me.Panel_Tender.TabStop = True
            Panel_Ticket_Note.Visible = False

            Panel_Ticket.Ticket_Note = Data
            Panel_Tender.Get_TextBox.Focus()

        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Ticket_Note_Result")

        End Try
    End Sub
    Private Sub Obj_Item_Note_Result(ByVal Data As String)
        Try
            Me.Panel_Tender.TabStop = True
            Panel_Item_Note.Visible = False

            Panel_Ticket.Update_Item_Note(Data)
            Panel_Tender.Get_TextBox.Focus()

        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Item_Note_Result")

        End Try
    End Sub
    ''' <summary>
    ''' Stores the unlock reason and unlocks the ticket when one was given.
    ''' </summary>
    Private Sub Obj_Ticket_Unlock_Reason(ByVal Data As String)
        Try

            Me.Panel_Tender.TabStop = True
            Panel_Ticket_Unlock_Reason.Visible = False
            Panel_Ticket.Ticket_Unlock_Reason = Data
            Panel_Tender.Get_TextBox.Focus()

            ' An empty reason is still stored, but the ticket stays locked.
            If Data <> "" Then Panel_Ticket.Unlock_Ticket()

        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Ticket_Unlock_Reason")

        End Try
    End Sub
    ''' <summary>
    ''' Raises Sales_ChangeTable for the form's owner; an open ticket moves only if Table_Dv is then
    ''' set.
    ''' </summary>
    Private Sub Change_Table()

        Try
            RaiseEvent Sales_ChangeTable()


        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Change_Table")

        End Try

    End Sub
    ''' <summary>
    ''' Raises Sales_ChangeCustomer; the open ticket follows only when Cust_Dv is then set.
    ''' </summary>
    Private Sub Change_Customer()

        Try
            RaiseEvent Sales_ChangeCustomer()


        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Change_Customer")

        End Try

    End Sub
    ''' <summary>
    ''' Called after each added item so the bill list overlay does not hide the ticket.
    ''' </summary>
    Private Sub Hide_Show_Ticket()

        If Panel_Show_Ticket.Visible = True Then Panel_Show_Ticket.Visible = False

    End Sub

    ''' <summary>
    ''' Runs the action for a function button. The button's Name holds its program code, which
    ''' passes role approval and is then matched against the Cls_Action codes.
    ''' </summary>
    Private Sub Execute_Action(ByVal sender As Object)
        Dim _Action As New Cls_Action
        Try

            With DirectCast(sender, Cls_Button)

                ' Failed approval stops here, before any action runs.
                If Get_Role_Admin_Approval(0, Prop_Transaction, Val(.Name), Role_Rights_Dv, True, "", "", MessageBoxIcon.None) = False Then Exit Sub

                ' Plus and minus pass 1 and -1 with True, while the Qty action passes the typed
                ' number with False.
                If .Name = _Action.Qty_Plus Then
                    Panel_Ticket.Update_Qty(1, True)

                ElseIf .Name = _Action.Qty_Minus Then
                    Panel_Ticket.Update_Qty(-1, True)

                ElseIf .Name = _Action.Qty Then
                    ' A non-numeric entry leaves the quantity unchanged, but the search text is
                    ' still cleared.
                    If IsNumeric(Panel_Tender.Search_Text) = True Then
                        Panel_Ticket.Update_Qty(Val(Panel_Tender.Search_Text), False)

                    End If
                    Panel_Tender.Search_TextClear(False) 'Tender - set clear

                ' Cancel, Void and Cancel_Void pass 0, 1 and 2 to Update_Delete.
                ElseIf .Name = _Action.Cancel Then
                    Panel_Ticket.Update_Delete(0)

                ElseIf .Name = _Action.Void Then
                    Panel_Ticket.Update_Delete(1)
                ElseIf .Name = _Action.Cancel_Void Then
                    Panel_Ticket.Update_Delete(2)

                ElseIf .Name = _Action.ItemCompliment Then
                    Panel_Ticket.Update_ItemCompliment(True)

                ElseIf .Name = _Action.Cancel_ItemCompliment Then
                    Panel_Ticket.Update_ItemCompliment(False)

                ElseIf .Name = _Action.Compliment Then
                    Panel_Ticket.Update_BillCompliment(True)

                ElseIf .Name = _Action.Cancel_Compliment Then
                    Panel_Ticket.Update_BillCompliment(False)

                ElseIf .Name = _Action.Ticket_Note Then
                    ' The tender loses its tab stop while the keyboard overlay is open; the
                    ' matching result handler turns it back on.
                    Panel_Tender.TabStop = False
                    With Panel_Ticket_Note
                        .Visible = True
                        .Set_Text = Panel_Ticket.Ticket_Note
                        .Show_KeyBoard(Cls_Pan_KeyBoard.Enum_KeyBoard_Position.bottom)
                        .BringToFront()
                    End With

                ElseIf .Name = _Action.Item_Note Then
                    Panel_Tender.TabStop = False
                    With Panel_Item_Note
                        .Visible = True
                        .Set_Text = Panel_Ticket.Item_Note
                        .Show_KeyBoard(Cls_Pan_KeyBoard.Enum_KeyBoard_Position.bottom)
                        .BringToFront()
                    End With

                ElseIf .Name = _Action.Print_Bill Then
                    ' A partial tender (something collected but a positive balance left) blocks
                    ' printing, the same check as in Obj_Tender_Exit.
                    If Val(Panel_Ticket.Tender_Collected) <> 0 And Val(Panel_Ticket.Tender_Balance) > 0 Then
                        Bp_Confirm("<FONT=Verdana><SIZE=18><COLOR=Red>Bill cannot be saved</COLOR></SIZE></FONT>" & vbLf & vbLf &
                            vbLf & "Tender collection amount should be <B>GREATER THAN</B> or <B>EQUAL TO</B> bill amount," &
                            vbLf & "Please <B>clear the tender</B> or <B>complete the tender collections</B> to continue ...", "Tender", MessageBoxIcon.Asterisk)
                        Exit Sub
                    End If
                    ' The number is read before Print_Bill so the print uses this ticket.
                    Dim _Bill_No As Long = Panel_Ticket.Ticket_No
                    Panel_Ticket.Print_Bill() 'Update Print Bill Flag KOT

                    PrintBill(_Bill_No, 0, False, False, False, True, True)  'Take out bill

                ElseIf .Name = _Action.Unlock_Ticket Then
                    Panel_Tender.TabStop = False
                    With Panel_Ticket_Unlock_Reason
                        .Visible = True
                        .Set_Text = Panel_Ticket.Ticket_Unlock_Reason
                        .Show_KeyBoard(Cls_Pan_KeyBoard.Enum_KeyBoard_Position.bottom)
                        .BringToFront()

                    End With

                ElseIf .Name = _Action.Add_Ticket Then 'New Ticket
                    Panel_Ticket.New_Ticket()

                ElseIf .Name = _Action.Change_Table Then 'Change Table
                    Change_Table()

                ElseIf .Name = _Action.Change_Customer Then 'Change Customer
                    ' Customer change, reprint and bill editing all need the online connection and
                    ' are refused offline.
                    If ChkOffline() = True Then

                        Bp_Confirm("<SIZE=12><B>Customer selection cannot be done in offline mode ...</B></SIZE>", "Offline Customer Selection", MessageBoxIcon.Asterisk)
                        Exit Sub
                    End If

                    Change_Customer()

                ElseIf .Name = _Action.RePrint Then

                    If ChkOffline() = True Then
                        Bp_Confirm("<SIZE=12><B>Reprint cannot be done in offline mode ...</B></SIZE>", "Offline Reprint", MessageBoxIcon.Asterisk)
                        Exit Sub
                    End If


                    ' Opens the bill list in Preview mode; a picked bill is reprinted by
                    ' Obj_Show_Ticket_Selected.
                    With Panel_Show_Ticket
                        .Table_Dv = Prop_Table_Dv
                        .Order_Type = Prop_Order_Type

                        .Ticket_Type = Cls_Show_Ticket.Show_Ticket_Type.Show_Preview
                        .Show_Ticket_Details()
                        .Visible = True
                        .BringToFront()

                    End With

                ElseIf .Name = _Action.Edit_Bill Then
                    If ChkOffline = True Then
                        Bp_Confirm("<SIZE=12><B>Edit bill cannot be done in offline mode ...</B></SIZE>", "Offline Edit", MessageBoxIcon.Asterisk)
                        Exit Sub
                    End If

                    ' Opens the bill list in Show_Bills mode; a picked bill is loaded into the
                    ' ticket for editing.
                    With Panel_Show_Ticket
                        .Table_Dv = Prop_Table_Dv
                        .Order_Type = Prop_Order_Type
                        .Ticket_Type = Cls_Show_Ticket.Show_Ticket_Type.Show_Bills
                        .Show_Ticket_Details()
                        .Visible = True
                        .BringToFront()

                    End With

                ElseIf .Name = _Action.Redeem_Points Then
                    Show_Loyalty_Redeem()

                End If

            End With


        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Execute_Action")

        End Try

    End Sub
    ''' <summary>
    ''' Builds the row filter "Prg_Code in (...)" of program codes the function panel should show,
    ''' from the Func_ flags. The list starts with -909, so it always has at least one entry.
    ''' </summary>
    Private Function Get_Action_Key()
        Dim _Action As New Cls_Action
        Dim _Function_Key As String
        Dim _Search_String As String
        Try

            _Function_Key = ""

            ' With no line selected the list holds ticket-level actions; with a line selected it
            ' holds line-level ones.
            If Func_IsItem = False Then

                _Function_Key = "-909"

                If Func_IsTable_Selected = False Then
                    _Function_Key &= "," & _Action.Select_Table
                ElseIf Func_IsTable_Selected = True Then
                    _Function_Key &= "," & _Action.Change_Table
                End If

                If Func_IsCustomer_Selected = False Then
                    _Function_Key &= "," & _Action.Select_Customer
                ElseIf Func_IsCustomer_Selected = True Then
                    _Function_Key &= "," & _Action.Change_Customer
                End If

                If Func_Iscomplment_Bill = False Then
                    _Function_Key &= "," & _Action.Compliment
                ElseIf Func_Iscomplment_Bill = True Then
                    _Function_Key &= "," & _Action.Cancel_Compliment
                End If

                _Function_Key &= "," & _Action.Ticket_Note

                If Func_IsUnlock = True Then
                    _Function_Key &= "," & _Action.Unlock_Ticket
                End If

                ' Print_Bill is never offered for takeaway orders.
                If Func_IsPrint = True And Not Prop_Order_Type = BpEnumOrderType.TakeAway Then
                    _Function_Key &= "," & _Action.Print_Bill
                End If

                If Func_IsNew = 2 Then
                    _Function_Key &= "," & _Action.Add_Ticket
                End If

                If Func_IsLoyalty_Avail = True Then
                    _Function_Key &= "," & _Action.Redeem_Points
                End If
                _Function_Key &= "," & _Action.RePrint
                _Function_Key &= "," & _Action.Edit_Bill


            ElseIf Func_IsItem = True Then
                _Function_Key = "-909"

                ' Quantity actions are hidden when several lines are selected or the line is
                ' voided (Func_IsVoid 2). Example: one plain new line (Func_IsMulti False,
                ' Func_IsVoid 0, Func_IsNew 1, no compliment) gives -909, Qty_Plus, Qty_Minus,
                ' Qty, Item_Note and Cancel.
                If Func_IsMulti = False And Func_IsVoid <= 1 Then

                    _Function_Key &= "," & _Action.Qty_Plus
                    _Function_Key &= "," & _Action.Qty_Minus

                    _Function_Key &= "," & _Action.Qty


                    If Func_IsVoid = 0 Then

                        _Function_Key &= "," & _Action.Item_Note

                    End If


                End If

                ' A new line (1) can be cancelled; only a line of value 2 can be voided or have
                ' its void cancelled.
                If Func_IsNew = 1 Then
                    _Function_Key &= "," & _Action.Cancel
                ElseIf Func_IsNew = 2 Then
                    If Func_IsVoid = 1 And Func_Iscomplment_Item < 2 Then
                        _Function_Key &= "," & _Action.Void
                    ElseIf Func_IsVoid = 2 Then
                        _Function_Key &= "," & _Action.Cancel_Void
                    End If

                End If

                If Func_Iscomplment_Item = 1 And Func_IsVoid < 2 Then
                    _Function_Key &= "," & _Action.ItemCompliment
                ElseIf Func_Iscomplment_Item = 2 And Func_IsVoid < 2 Then
                    _Function_Key &= "," & _Action.Cancel_ItemCompliment
                End If

                If Func_IsNew = 2 Then
                    _Function_Key &= "," & _Action.Move_Ticket
                End If

            End If

            _Search_String = "Prg_Code in (" & _Function_Key & ")"


        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Get_Action_Key")
            ' On an error the empty string is returned in place of a filter.
            _Search_String = ""

        End Try

        Return _Search_String

    End Function
    ''' <summary>
    ''' Loads this screen's function programs that the login role may use, narrowed by
    ''' Get_Action_Key, and returns them as the view for the function panel.
    ''' </summary>
    Private Function CreateFunctionTable() As DataView
        Dim _Action As New Cls_Action
        Dim dv_Function As New DataView
        Dim sche_Str As String = ""
        Dim _Str As String = ""
        Dim _DisOrderType As String = ""

        Try

            ' Sql is not declared in this method; the query text is built in that shared variable.
            Sql = "Select Prg_Code as Func_Code, Prg_Name as Func_Name, Prg_Display_Order as Func_Order"
            Sql &= " from mast_func_prog_value"

            Sql &= " left outer join "
            Sql &= " Mast_Role_rights on Rights_Screen_Code = Prg_Screen_code "
            Sql &= " and Rights_Prg_Code = Prg_Code "
            Sql &= " and Rights_Screen_Code = " & Prop_Transaction
            Sql &= " and Rights_Role_Code = " & Val(Login_Role)

            Sql &= " where Prg_Screen_Code = " & Prop_Transaction
            ' The left join with isnull makes a program allowed when the role has no rights row
            ' for it.
            Sql &= " and isnull(Rights_Allow, 1) = 1"
            Sql &= " and Prg_Code not in ("
            ' Outside dine-in the table actions are excluded. Edit_Bill is excluded unless the
            ' order is dine-in without KOT or takeaway.
            If Prop_Order_Type = BpEnumOrderType.DineIn Then
                _DisOrderType &= -1
                Sql &= _DisOrderType
            Else
                _DisOrderType = _DisOrderType & _Action.Select_Table
                _DisOrderType = _DisOrderType & "," & _Action.Change_Table
                Sql &= _DisOrderType
            End If
            If (Prop_Order_Type = BpEnumOrderType.DineIn And Cfg_WithKOT = 0) Or Prop_Order_Type = BpEnumOrderType.TakeAway Then

            Else
                _DisOrderType = _DisOrderType & "," & _Action.Edit_Bill

                Sql &= _DisOrderType
            End If

            Sql &= ")"

            Sql &= " and "

            ' The action-key filter is appended after the "and", making it the last condition of
            ' the where clause.
            _Str &= Get_Action_Key()

            Sql = Sql & _Str

            ' Offline the query result is filtered again on the DataView: the exclusions become a
            ' chain of "<>" checks and the key list a chain of "or" checks.
            If Mod_WebService.ChkOffline = True Then
                _DisOrderType = "(Func_Code <> " & Replace(_DisOrderType, ",", " and Func_Code <> ") & ")"
                _Str = Replace(_Str, "Prg_Code in (", "")
                _Str = Replace(_Str, ")", "")
                ' For example "Prg_Code in (-909,5,6)" becomes "(Func_Code = -909 or Func_Code = 5
                ' or Func_Code = 6)".
                _Str = "(Func_Code = " & Replace(_Str, ",", " or Func_Code = ") & ")"
                sche_Str = _DisOrderType & " and " & _Str
            End If

            If Mod_WebService.ChkOffline = False Then
                sche_Str = ""
            End If

            'Remove table before filling table again.
            Con.Remove_DataTable("Function_Master", False)

            ' The previous Function_Master table is removed first, so this fill replaces the table
            ' rather than adding a second one.
            Con.Fill_DataSet(Sql, "Function_Master", False)

            ' Online the filter is empty, so the view shows every row the query returned.
            dv_Function = New DataView(Con.Con_DataSet.Tables("Function_Master"), sche_Str, "", DataViewRowState.CurrentRows)
            Return dv_Function

        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - CreateFunctionTable")
            Return dv_Function

        End Try

    End Function

    ''' <summary>
    ''' Prints a bill or a KOT for a bill number through the shared print object, asking for
    ''' confirmation as configured.
    ''' </summary>
    Private Sub PrintBill(ByVal BillNo As Long, ByVal Split_BillNo As Long, _
                            ByVal DuplicatePrint As Boolean, ByVal Preview As Boolean, _
                            ByVal DosModePrint As Boolean, ByVal Regional_Print As Boolean, _
                            ByVal Is_BillPrint As Boolean, Optional ByVal Print_Kitchen_Token As Boolean = False, Optional ByVal TakeAway_PrinterName As String = "")


        Try
            ' Bill number 0 prints nothing; Obj_Ticket_Exit relies on this for unpaid tickets
            ' without KOT.
            If BillNo = 0 Then

                Exit Sub
            End If

            ' The bill path is taken when the caller asks for a bill or the current ticket is a
            ' bill; otherwise the KOT path is used.
            If Is_BillPrint = True Or Panel_Ticket.Ticket_Is_Bill Then 'Bill Print

                ' Kitchen-token prints skip the bill confirmation even when it is configured.
                If Cfg_Confirm_Print Then 'Confirmation to print
                    If Not Print_Kitchen_Token Then
                        If Bp_Confirm("Do you want to print bill ?", "Bill Print", MessageBoxIcon.Question, 1, "&Yes", "&No") = MsgBoxResult.No Then Exit Sub
                    End If
                End If
            Else 'KOT Print
                ' 2 suppresses the KOT and 3 asks first; other values print without asking.
                If Val(Cfg_Kot_Print) = 2 Then Exit Sub 'Bill print only
                If Val(Cfg_Kot_Print) = 3 Then 'KOT print with confirmation
                    If Bp_Confirm("Do you want to print KOT ?", "KOT Print", MessageBoxIcon.Question, 1, "&Yes", "&No") = MsgBoxResult.No Then Exit Sub
                End If
            End If

            Bill_PrintCls.Print_CompName = InstComp_Name
            Bill_PrintCls.Print_CompTagLine = InstComp_TagLine
            Bill_PrintCls.Print_CompAddr1 = InstComp_Address_Print
            Bill_PrintCls.Print_CompAddr = InstComp_Address
            Bill_PrintCls.Print_CompPlace = InstComp_Place
            Bill_PrintCls.Print_CompCity = InstComp_City
            Bill_PrintCls.Print_CompPin = InstComp_Pin
            Bill_PrintCls.Print_CompPhone = InstComp_Phone
            Bill_PrintCls.Print_CompTin = InstComp_Tin

            ' Same bill-or-KOT test as above, checked again to fill in the job settings.
            If Is_BillPrint = True Or Panel_Ticket.Ticket_Is_Bill Then 'Bill Print

                'Preview Bill print Company Title.
                Bill_PrintCls.Print_CompTitle = Sales_Print_Ini.CompTitle

                ' A preview in DOS mode uses job 1; everything else uses the sales print profile.
                If Preview = True And DosModePrint = True Then
                    Bill_PrintCls.Print_Job_Id = 1
                Else
                    Bill_PrintCls.Print_Job_Id = Sales_Print_Ini.Profile_Id
                End If

                Bill_PrintCls.Print_RefNo = BillNo
                Bill_PrintCls.Print_SplitNo = Split_BillNo
                Bill_PrintCls.Print_Duplicate = DuplicatePrint
                Bill_PrintCls.Print_Preview = Preview
                Bill_PrintCls.DosMode_Print = DosModePrint

                ' Regional text is used only when the configured language value is longer than
                ' four characters.
                If Regional_Print = True And Config_Var_Regional_Language_Value.Length > 4 Then
                    Bill_PrintCls.Print_Regional_Langauge = Config_Var_Regional_Language_Value
                Else
                    Bill_PrintCls.Print_Regional_Langauge = ""
                End If

                ' On the bill path the token flag comes from the caller, while the KOT path below
                ' takes it from the multiple-kitchen setting.
                Bill_PrintCls.Print_Multiple_Kitchen = Print_Kitchen_Token

                Bill_PrintCls.Print_Inter_GroupSummary = If(Cfg_Print_Inter_Group_Total = 0, False, True)
                Bill_PrintCls.Print_Tax_Summary = Sales_Print_Ini.Print_Tax_Summary
                Bill_PrintCls.Print_Vat_Details = Sales_Print_Ini.Print_Vat_Details

                ' Offline bills read item names from Sales_Item_Lov.
                If Mod_WebService.ChkOffline Then
                    Bill_PrintCls.Print_Table_Name_Item = "Sales_Item_Lov"
                End If

                Bill_PrintCls.Print_TakeAway_PrinterName = TakeAway_PrinterName

                Bill_PrintCls.Print_Restaurant()

            Else 'KOT Print

                ' KOTs use the KOT profile's job and DOS-mode settings instead of the caller's
                ' DosModePrint.
                Bill_PrintCls.Print_Job_Id = KOT_Print_Ini.Profile_Id
                Bill_PrintCls.Print_RefNo = BillNo
                Bill_PrintCls.Print_SplitNo = Split_BillNo
                Bill_PrintCls.Print_Duplicate = DuplicatePrint
                Bill_PrintCls.Print_Preview = Preview
                Bill_PrintCls.DosMode_Print = KOT_Print_Ini.Dos_Mode

                If Regional_Print = True And Config_Var_Regional_Language_Value.Length > 4 Then
                    Bill_PrintCls.Print_Regional_Langauge = Config_Var_Regional_Language_Value
                Else
                    Bill_PrintCls.Print_Regional_Langauge = ""
                End If

                Bill_PrintCls.Print_Multiple_Kitchen = If(Cfg_Multiple_Kitchen = 0, False, True)

                Bill_PrintCls.Print_Kot()

            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "PrintBill", ex, "", vbCritical)

        End Try

    End Sub
    ''' <summary>
    ''' Opens the loyalty redemption dialog for the ticket's customer and copies the redeemed value
    ''' and points back into the ticket.
    ''' </summary>
    Private Sub Show_Loyalty_Redeem()
        Try

            ' Redemption needs the online connection and is refused offline.
            If Mod_WebService.ChkOffline = True Then
                Bp_Confirm("Loyalty Redeem Discount cannont be availed in <COLOR=Red><B>Offline</B></COLOR> Mode", "Offline", MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            Dim Frm_Gift As New FrmLoyaltyGift
            With Frm_Gift
                .WindowState = FormWindowState.Normal
                .StartPosition = FormStartPosition.Manual
                ' The dialog is placed over the product grid, slightly larger than the grid.
                .Top = Panel_Prod.Top + 27
                .Left = Panel_Prod.Left - 4
                .Width = Panel_Prod.Width + 10
                .Height = Panel_Prod.Height

                .Transaction_Type = ClsTransaction.Transaction.Nt_LoylatyRedeem_Bill_Discount ' transaction code sales
                .Redeem_Customer_Code = Val(Prop_Cust_Dv.Item(0)("Cust_Code") & "")
                ' Abs passes the points already redeemed on the ticket as a positive count,
                ' whatever sign the ticket stores.
                .Redeem_Loyalty_Redeem_Points = System.Math.Abs(Val(Panel_Ticket.Ticket_Loyalty_Redeemed))
                .Redeem_Is_OTP = Not Val(Cfg_Sms_OTP_Loyalty_Redeemption) = 0
                ' Cfg_Sms_OTP_Loyalty_Redeemption True , send oTP ,AND redeem OTP code generation.
                .Redeem_Is_OTP_Whatsapp = Not Val(Cfg_WhatsApp_OTP_Loyalty_Redeemption) = 0
                ' EDIT is passed only when the ticket was loaded through Edit_Bill.
                .Redeem_Is_EditMode = ""
                If Panel_Ticket.Ticket_Is_EditBill = True Then .Redeem_Is_EditMode = "EDIT"
                .Redeem_Is_POS = True
                .ControlBox = False
                .ShowIcon = False

                .ShowDialog()

                ' The dialog's values are read back however it was closed, then the dialog is
                ' disposed and the totals are recalculated.
                Panel_Ticket.Ticket_Redeem_Dis = Format(Val(.Redeem_Loyalty_Redeem_Value), Format_AmtWithPaise)
                Panel_Ticket.Ticket_LoyaltyCode = .Redeem_LoyaltyPrg_Code
                Panel_Ticket.Ticket_Loyalty_Redeemed = .Redeem_Loyalty_Redeem_Points
                Panel_Ticket.Ticket_LoyaltyName = .Redeem_Customer_Code
                .Close()
                .Dispose()
                Panel_Ticket.Ticket_Calc_Header()

            End With

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Show_Loyalty_Redeem", ex, "", vbCritical)
        End Try
    End Sub

End Class
