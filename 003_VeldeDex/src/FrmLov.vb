' Runs a touch-screen customer picker and a quick add/edit customer form from one class, with the
' mode chosen through Lov_Screen_Type before the form loads. On Load, lazily built controls are
' added for that mode. Select mode gets a searchable customer list and an on-screen keypad.
' Quick-add mode gets name, mobile, address and place boxes. Both modes get a right-hand action
' panel whose buttons come from CreateFunctionTable. Keypad keys and list typing go through
' Obj_TextChanged, which filters the list and then rebuilds the action buttons. Edit and New hide
' this form and open a second instance in quick-add mode, whose Update saves in a transaction and
' raises Customer_Exit so this form can close it and search for the saved mobile.
Imports ZendeNo
Public Class FrmLov
#Region " Windows Constructor "
    ''' <summary>
    ''' Does no layout; every control is created and placed in Frm_Cust_Load once the mode and
    ''' customer fields are known.
    ''' </summary>
    Sub New()
        MyBase.New()
    End Sub
#End Region

#Region " Allocate Modules "
    ''' <summary>
    ''' The quick-add child opened by Edit_Customer or New_Customer; Obj_QA_Customer_Exit reads its
    ''' phone box, then closes and disposes it.
    ''' </summary>
    Dim MyQaFrm As FrmLov
    Dim MyTheme As New Cls_ColorTheme
    ''' <summary>
    ''' Picks which controls and which action buttons the form builds. It is read during Load, so it
    ''' must be set before Show.
    ''' </summary>
    Public Enum Lov_Type

        Customer_Select = 1
        Customer_Quick_Add = 2

    End Enum

    ''' <summary>
    ''' A form created without setting the mode opens as the customer picker.
    ''' </summary>
    Private Prop_Lov_Screen_Type As Lov_Type = Lov_Type.Customer_Select

    ''' <summary>
    ''' Search text handed from a picker to its quick-add child; the child puts it in the mobile box
    ''' when it is numeric and in the name box otherwise.
    ''' </summary>
    Private Prop_Search_String As String = ""
    ''' <summary>
    ''' Customer values copied in by Edit_Customer. The control properties read them only when they
    ''' first build their boxes, so they must be set before the form loads; 0 and empty strings
    ''' leave the boxes blank.
    ''' </summary>
    Private Prop_Code As Long = 0
    Private Prop_Id As String = ""
    Private Prop_Name As String = ""
    Private Prop_Addr1 As String = ""
    Private Prop_Addr2 As String = ""
    Private Prop_Addr3 As String = ""
    Private Prop_Place As String = ""
    Private Prop_Phone As String = ""

    ''' <summary>
    ''' Rows of Func_Code, Func_Name and Func_Order that the action panel turns into buttons; Load
    ''' and every Check_Action_Key call replace it with a fresh view from CreateFunctionTable.
    ''' </summary>
    Private Function_Dv As New DataView

    Public Property Lov_Screen_Type() As Lov_Type
        Get
            Return Prop_Lov_Screen_Type
        End Get
        Set(ByVal Value As Lov_Type)
            Prop_Lov_Screen_Type = Value
        End Set
    End Property

    Public Property LOV_Search_String() As String
        Get
            Return Prop_Search_String
        End Get
        Set(ByVal Value As String)
            Prop_Search_String = Value
        End Set
    End Property

    Public Property LOV_Cust_Code() As Long
        Get
            Return Prop_Code
        End Get
        Set(ByVal Value As Long)
            Prop_Code = Value
        End Set
    End Property

    Public Property LOV_Cust_Id() As String
        Get
            Return Prop_Id
        End Get
        Set(ByVal Value As String)
            Prop_Id = Value
        End Set
    End Property

    Public Property LOV_Cust_Name() As String
        Get
            Return Prop_Name
        End Get
        Set(ByVal Value As String)
            Prop_Name = Value
        End Set
    End Property

    Public Property LOV_Cust_Addr1() As String
        Get
            Return Prop_Addr1
        End Get
        Set(ByVal Value As String)
            Prop_Addr1 = Value
        End Set
    End Property

    Public Property LOV_Cust_Addr2() As String
        Get
            Return Prop_Addr2
        End Get
        Set(ByVal Value As String)
            Prop_Addr2 = Value
        End Set
    End Property

    Public Property LOV_Cust_Addr3() As String
        Get
            Return Prop_Addr3
        End Get
        Set(ByVal Value As String)
            Prop_Addr3 = Value
        End Set
    End Property

    Public Property LOV_Cust_Place() As String
        Get
            Return Prop_Place
        End Get
        Set(ByVal Value As String)
            Prop_Place = Value
        End Set
    End Property

    Public Property LOV_Cust_Phone() As String
        Get
            Return Prop_Phone
        End Get
        Set(ByVal Value As String)
            Prop_Phone = Value
        End Set
    End Property

    ''' <summary>
    ''' Each underscore property builds its control on first read, stores it in the matching field
    ''' and returns that same instance afterwards. Later properties size themselves from earlier
    ''' controls, so this label must be read before the search box, the delete button and the list.
    ''' </summary>
    Private ReadOnly Property _Lbl_Search() As Object
        Get
            If Lbl_Search Is Nothing Then
                Lbl_Search = New System.Windows.Forms.Label
                With Lbl_Search
                    .Name = "Lbl_Search"
                    .Text = "Search"
                    .AutoSize = False
                    .Top = 2
                    .Left = 2
                    .Width = 120
                    .Height = 40
                    .Font = New System.Drawing.Font("Verdana", 20, FontStyle.Regular)
                    .TextAlign = ContentAlignment.MiddleRight
                    .Visible = False
                End With
            End If
            Return Lbl_Search
        End Get
    End Property

    Private ReadOnly Property _Txt_Search() As Object
        Get
            If Txt_Search Is Nothing Then
                Txt_Search = New ZendeNo.Bp_TextBox
                With Txt_Search
                    .Name = "Txt_Search"
                    .Text = ""
                    .Font = New System.Drawing.Font("Verdana", 20, FontStyle.Regular)
                    .Top = Lbl_Search.Top
                    .Left = Lbl_Search.Left + Lbl_Search.Width
                    .Height = Lbl_Search.Height
                    ' Leaves room for the square delete button on the right. For a 1000-wide
                    ' client: Left = 2 + 120 = 122, so Width = 800 - 122 - 40 - 5 = 633, ending at
                    ' 755.
                    .Width = (Me.ClientSize.Width * 0.8) - .Left - .Height - 5
                    .Format = CType(ZendeNo.Bp_TextBox.Bp_Text_Format.Character, ZendeNo.Bp_TextBox.Bp_Text_Format)
                    .TextAlign = HorizontalAlignment.Left
                    .Visible = False
                End With
            End If
            Return Txt_Search
        End Get
    End Property

    ''' <summary>
    ''' Hidden holder for the customer code. A zero code leaves it empty, and Update_Customer reads
    ''' Val of empty text as 0, which marks a new customer.
    ''' </summary>
    Private ReadOnly Property _Txt_Code() As Object
        Get
            If Txt_Code Is Nothing Then
                Txt_Code = New ZendeNo.Bp_TextBox
                With Txt_Code
                    .Name = "Txt_Code"
                    .Text = ""
                    .Font = New System.Drawing.Font("Verdana", 20, FontStyle.Regular)
                    .Top = 0
                    .Left = 0
                    .Height = 20
                    .Width = 100
                    .Format = CType(ZendeNo.Bp_TextBox.Bp_Text_Format.Character, ZendeNo.Bp_TextBox.Bp_Text_Format)
                    .TextAlign = HorizontalAlignment.Left
                    .Text = ""
                    If Not Prop_Code = 0 Then .Text = Prop_Code
                    .Visible = False
                End With
            End If
            Return Txt_Code
        End Get
    End Property

    ''' <summary>
    ''' Hidden holder for the customer id; Update_Customer generates one from the code when this is
    ''' empty.
    ''' </summary>
    Private ReadOnly Property _Txt_ID() As Object
        Get
            If Txt_ID Is Nothing Then
                Txt_ID = New ZendeNo.Bp_TextBox
                With Txt_ID
                    .Name = "Txt_Id"
                    .Text = ""
                    .Font = New System.Drawing.Font("Verdana", 20, FontStyle.Regular)
                    .Top = 0
                    .Left = 0
                    .Height = 20
                    .Width = 100
                    .Format = CType(ZendeNo.Bp_TextBox.Bp_Text_Format.Character, ZendeNo.Bp_TextBox.Bp_Text_Format)
                    .TextAlign = HorizontalAlignment.Left
                    .Text = ""
                    If Not Prop_Id = "" Then .Text = Prop_Id
                    .Visible = False
                End With
            End If
            Return Txt_ID
        End Get
    End Property

    Private ReadOnly Property _Lbl_Name() As Object
        Get
            If Lbl_Name Is Nothing Then
                Lbl_Name = New System.Windows.Forms.Label
                With Lbl_Name
                    .Name = "Lbl_Name"
                    .Text = "Name"
                    .AutoSize = False
                    .Top = 10
                    .Left = 2
                    .Width = 120
                    .Height = 40
                    .Font = New System.Drawing.Font("Verdana", 20, FontStyle.Regular)
                    .TextAlign = ContentAlignment.MiddleRight
                End With
            End If
            Return Lbl_Name
        End Get
    End Property

    Private ReadOnly Property _Txt_Name() As Object
        Get
            If Txt_Name Is Nothing Then
                Txt_Name = New ZendeNo.Bp_TextBox
                With Txt_Name
                    .Name = "Txt_Name"
                    .Text = ""
                    .Font = New System.Drawing.Font("Verdana", 20, FontStyle.Regular)
                    .Top = Lbl_Name.Top
                    .Left = Lbl_Name.Left + Lbl_Name.Width
                    .Height = Lbl_Name.Height
                    ' Ends the name box just short of 80% of the client width. With a 1000-wide
                    ' client it spans 122 to 795, lining up with the delete button above it.
                    .Width = (Me.ClientSize.Width * 0.8) - .Left - 5
                    .Format = CType(ZendeNo.Bp_TextBox.Bp_Text_Format.Character, ZendeNo.Bp_TextBox.Bp_Text_Format)
                    .MaxLength = 50
                    .TextAlign = HorizontalAlignment.Left
                    .WaterMark_Text = "Enter Customer Name ..."
                    ' A search that is not numeric is taken as the start of a name. For example,
                    ' "Ravi" lands here, while "98" goes to the mobile box instead.
                    If (Not Prop_Search_String = "") Then
                        If (Not IsNumeric(Prop_Search_String)) Then
                            .Text = Prop_Search_String
                        End If
                    End If
                    ' An existing customer's name replaces any search text and is locked and
                    ' skipped by Tab, so an edit cannot rename; Update_Customer still writes this
                    ' unchanged name back.
                    If (Not Prop_Name = "") Then
                        .Text = Prop_Name
                        .ReadOnly = True
                        .TabStop = False
                    End If
                End With
            End If
            Return Txt_Name
        End Get
    End Property

    Private ReadOnly Property _Lbl_Phone() As Object
        Get
            If Lbl_Phone Is Nothing Then
                Lbl_Phone = New System.Windows.Forms.Label
                With Lbl_Phone
                    .Name = "Lbl_Phone"
                    .Text = "Mobile"
                    .AutoSize = False
                    ' Stacks the rows 6 pixels apart. The name row at 10 with height 40 puts this
                    ' row at 56, and each later label adds 46 more (102, 148, 194).
                    .Top = Lbl_Name.Top + Lbl_Name.Height + 6
                    .Left = Lbl_Name.Left
                    .Width = Lbl_Name.Width
                    .Height = Lbl_Name.Height
                    .Font = Lbl_Name.Font
                    .TextAlign = Lbl_Name.TextAlign
                End With
            End If
            Return Lbl_Phone
        End Get
    End Property

    Private ReadOnly Property _Txt_Phone() As Object
        Get
            If Txt_Phone Is Nothing Then
                Txt_Phone = New ZendeNo.Bp_TextBox
                With Txt_Phone
                    .Name = "Txt_Phone"
                    .Text = ""
                    .Font = Txt_Name.Font
                    .Top = Lbl_Phone.Top
                    .Left = Txt_Name.Left
                    .Height = Txt_Name.Height
                    .Width = Txt_Name.Width
                    ' Numeric format with at most 10 characters; Validate_Customer rejects the
                    ' save if this stays empty.
                    .Format = CType(ZendeNo.Bp_TextBox.Bp_Text_Format.Number, ZendeNo.Bp_TextBox.Bp_Text_Format)
                    .MaxLength = 10
                    .TextAlign = Txt_Name.TextAlign
                    .WaterMark_Text = "Enter Mobile Number ..."
                    If (Not Prop_Search_String = "") Then
                        If IsNumeric(Prop_Search_String) Then
                            .Text = Prop_Search_String
                        End If
                    End If

                    ' An existing customer's mobile overrides a numeric search string.
                    If Not Prop_Phone = "" Then .Text = Prop_Phone
                End With
            End If
            Return Txt_Phone
        End Get
    End Property

    Private ReadOnly Property _Lbl_Addr1() As Object
        Get
            If Lbl_Addr1 Is Nothing Then
                Lbl_Addr1 = New System.Windows.Forms.Label
                With Lbl_Addr1
                    .Name = "Lbl_Addr1"
                    .Text = "Addr 1"
                    .AutoSize = False
                    .Top = Lbl_Phone.Top + Lbl_Phone.Height + 6
                    .Left = Lbl_Phone.Left
                    .Width = Lbl_Phone.Width
                    .Height = Lbl_Phone.Height
                    .Font = Lbl_Phone.Font
                    .TextAlign = Lbl_Phone.TextAlign
                End With
            End If
            Return Lbl_Addr1
        End Get
    End Property

    Private ReadOnly Property _Txt_Addr1() As Object
        Get
            If Txt_Addr1 Is Nothing Then
                Txt_Addr1 = New ZendeNo.Bp_TextBox
                With Txt_Addr1
                    .Name = "Txt_Addr1"
                    .Text = ""
                    .Font = Txt_Name.Font
                    .Top = Lbl_Addr1.Top
                    .Left = Txt_Phone.Left
                    .Height = Txt_Phone.Height
                    .Width = Txt_Phone.Width
                    .Format = CType(ZendeNo.Bp_TextBox.Bp_Text_Format.Character, ZendeNo.Bp_TextBox.Bp_Text_Format)
                    .MaxLength = 50
                    .TextAlign = Txt_Name.TextAlign
                    .WaterMark_Text = "Enter Door#/Building Name ..."
                    If Not Prop_Addr1 = "" Then .Text = Prop_Addr1
                End With
            End If
            Return Txt_Addr1
        End Get
    End Property

    Private ReadOnly Property _Lbl_Addr2() As Object
        Get
            If Lbl_Addr2 Is Nothing Then
                Lbl_Addr2 = New System.Windows.Forms.Label
                With Lbl_Addr2
                    .Name = "Lbl_Addr2"
                    .Text = "Addr 2"
                    .AutoSize = False
                    .Top = Lbl_Addr1.Top + Lbl_Addr1.Height + 6
                    .Left = Lbl_Addr1.Left
                    .Width = Lbl_Addr1.Width
                    .Height = Lbl_Addr1.Height
                    .Font = Lbl_Addr1.Font
                    .TextAlign = Lbl_Addr1.TextAlign
                End With
            End If
            Return Lbl_Addr2
        End Get
    End Property

    Private ReadOnly Property _Txt_Addr2() As Object
        Get
            If Txt_Addr2 Is Nothing Then
                Txt_Addr2 = New ZendeNo.Bp_TextBox
                With Txt_Addr2
                    .Name = "Txt_Addr2"
                    .Text = ""
                    .Font = Txt_Name.Font
                    .Top = Lbl_Addr2.Top
                    .Left = Txt_Addr1.Left
                    .Height = Txt_Addr1.Height
                    .Width = Txt_Addr1.Width
                    .Format = CType(ZendeNo.Bp_TextBox.Bp_Text_Format.Character, ZendeNo.Bp_TextBox.Bp_Text_Format)
                    .MaxLength = 50
                    .TextAlign = Txt_Name.TextAlign
                    .WaterMark_Text = "Enter Street/Road Name ..."
                    If Not Prop_Addr2 = "" Then .Text = Prop_Addr2
                End With
            End If
            Return Txt_Addr2
        End Get
    End Property

    Private ReadOnly Property _Lbl_Addr3() As Object
        Get
            If Lbl_Addr3 Is Nothing Then
                Lbl_Addr3 = New System.Windows.Forms.Label
                With Lbl_Addr3
                    .Name = "Lbl_Addr3"
                    .Text = "Addr 3"
                    .AutoSize = False
                    .Top = Lbl_Addr2.Top + Lbl_Addr2.Height + 6
                    .Left = Lbl_Addr2.Left
                    .Width = Lbl_Addr2.Width
                    .Height = Lbl_Addr2.Height
                    .Font = Lbl_Addr2.Font
                    .TextAlign = Lbl_Addr2.TextAlign
                End With
            End If
            Return Lbl_Addr3
        End Get
    End Property

    Private ReadOnly Property _Txt_Addr3() As Object
        Get
            If Txt_Addr3 Is Nothing Then
                Txt_Addr3 = New ZendeNo.Bp_TextBox
                With Txt_Addr3
                    .Name = "Txt_Addr3"
                    .Text = ""
                    .Font = Txt_Name.Font
                    .Top = Lbl_Addr3.Top
                    .Left = Txt_Addr2.Left
                    .Height = Txt_Addr2.Height
                    .Width = Txt_Addr2.Width
                    .Format = CType(ZendeNo.Bp_TextBox.Bp_Text_Format.Character, ZendeNo.Bp_TextBox.Bp_Text_Format)
                    .MaxLength = 50
                    .TextAlign = Txt_Name.TextAlign
                    .WaterMark_Text = "Enter Area/Nagar/Colony Name ..."
                    If Not Prop_Addr3 = "" Then .Text = Prop_Addr3
                End With
            End If
            Return Txt_Addr3
        End Get
    End Property

    Private ReadOnly Property _Lbl_Place() As Object
        Get
            If Lbl_Place Is Nothing Then
                Lbl_Place = New System.Windows.Forms.Label
                With Lbl_Place
                    .Name = "Lbl_Place"
                    .Text = "Place"
                    .AutoSize = False
                    .Top = Lbl_Addr3.Top + Lbl_Addr3.Height + 6
                    .Left = Lbl_Addr3.Left
                    .Width = Lbl_Addr3.Width
                    .Height = Lbl_Addr3.Height
                    .Font = Lbl_Addr3.Font
                    .TextAlign = Lbl_Addr3.TextAlign
                End With
            End If
            Return Lbl_Place
        End Get
    End Property

    Private ReadOnly Property _Txt_Place() As Object
        Get
            If Txt_Place Is Nothing Then
                Txt_Place = New ZendeNo.Bp_TextBox
                With Txt_Place
                    .Name = "Txt_Place"
                    .Text = ""
                    .Font = Txt_Name.Font
                    .Top = Lbl_Place.Top
                    .Left = Txt_Addr3.Left
                    .Height = Txt_Addr3.Height
                    .Width = Txt_Addr3.Width
                    .Format = CType(ZendeNo.Bp_TextBox.Bp_Text_Format.Character, ZendeNo.Bp_TextBox.Bp_Text_Format)
                    .MaxLength = 20
                    .TextAlign = Txt_Name.TextAlign
                    .WaterMark_Text = "Enter Place ..."
                    If Not Prop_Place = "" Then .Text = Prop_Place
                End With
            End If
            Return Txt_Place
        End Get
    End Property

    ''' <summary>
    ''' Square button, one pixel shorter than the search box and sized from it, placed 2 pixels to
    ''' its right. With the figures above it spans 757 to 796.
    ''' </summary>
    Private ReadOnly Property _Btn_Delete() As Object
        Get
            If Btn_Delete Is Nothing Then
                Btn_Delete = New Cls_Button
                With Btn_Delete
                    .Name = "Btn_Delete"
                    .Button_Type = Enum_ButtonType.Normal
                    .Item_Position = Enum_Item_Position.Middle
                    .Top = Txt_Search.Top
                    .Height = Txt_Search.Height - 1
                    .Width = Txt_Search.Height - 1
                    .Left = Txt_Search.Left + Txt_Search.Width + 2
                    .BackColour_1 = Color.Tomato
                    .BackColour_2 = Color.DarkRed
                    .ForeColour = Color.White
                    .IsGradient = True
                    .Font = New Font("Verdana", 12, FontStyle.Regular)
                    .Label_Text = "X"
                    .Visible = False
                    AddHandler .Button_Selected, AddressOf Obj_Action_Button_Selected
                End With
            End If
            Return Btn_Delete
        End Get
    End Property

    ''' <summary>
    ''' Takes the right fifth of the client at full height. For a 1000-wide client it is 200 wide at
    ''' Left 798, just past the delete button. One column of eight rows holds at most eight actions
    ''' per page.
    ''' </summary>
    Private ReadOnly Property _Panel_Function() As Object
        Get
            If Panel_Function Is Nothing Then
                Panel_Function = New Cls_BtnPanel
                With Panel_Function
                    .Name = "Func_Panel"
                    .DView = Function_Dv
                    .Width = Me.ClientSize.Width * 0.2
                    .Left = Me.ClientSize.Width - .Width - 2
                    .Top = 0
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
    ''' Docked to the bottom of the left 80%. For a client 700 high it is 245 high with Top at 455.
    ''' </summary>
    Private ReadOnly Property _Pan_keyPad() As Object
        Get
            If Pan_keyPad Is Nothing Then
                Pan_keyPad = New Cls_KeyPad
                With Pan_keyPad
                    .Name = "Pan_keyPad"
                    .Left = 2
                    .Height = Me.ClientSize.Height * 0.35
                    .Width = (Me.ClientSize.Width * 0.8) - .Left
                    .Top = Me.ClientSize.Height - .Height
                    .KeypadType = Cls_KeyPad.Enum_KeyPad_Type.Alpha
                    AddHandler .Keypad_Text, AddressOf Obj_Keypad_Text
                End With
            End If
            Return Pan_keyPad
        End Get
    End Property

    ''' <summary>
    ''' Builds the customer grid once. Later reads return the same list, so Get_Action_Key and the
    ''' handlers all see one shared view.
    ''' </summary>
    Private ReadOnly Property _Cust_Lov() As Object
        Get
            Dim ItemDv As DataView
            Dim Itemdt As DataTable = Nothing
            If Cust_Lov Is Nothing Then
                ' Offline, the grid is fed from a local copy instead of a query.
                If CBool(ChkOffline()) = True Then
                    ItemDv = New DataView(Con.Con_DataSet.Tables("Sales_Cust_Lov"), "", "", DataViewRowState.CurrentRows)
                    ' ToTable with distinct set to True keeps one row per distinct combination of
                    ' the nine listed columns.
                    Itemdt = ItemDv.ToTable("Cust_Qadd_LOV", True, "Cust_Code", "Cust_Id", "Cust_Name", "Cust_Mobile", "Cust_Phone_Res", "Cust_Address_1", "Cust_Address_2", "Cust_Address_3", "Cust_Place")
                    ' Drops any earlier Cust_Qadd_LOV so adding the new table does not clash on
                    ' the name.
                    Con.Remove_DataTable("Cust_Qadd_LOV", True)
                    Con.Con_DataSet.Tables.Add(Itemdt)
                End If

                Cust_Lov = New ZendeNo.Bp_Lov
                With Cust_Lov
                    .Name = "Cust_Lov"
                    .Touch_Screen = True
                    .Top = Lbl_Search.Top
                    .Left = Lbl_Search.Left
                    ' Spans from the label's left edge to the delete button's right edge. The
                    ' height stops 5 pixels above the keypad; with the figures above that is 455 -
                    ' 2 - 5 = 448.
                    .Width = Btn_Delete.Left + Btn_Delete.Width - .Left
                    .Height = Pan_keyPad.Top - .Top - 5

                    If CBool(ChkOffline()) = True Then
                        ' Offline rows start sorted by mobile, matching Column_Sort below.
                        .Sql_DataView = New DataView(Itemdt, "", "Cust_Mobile", DataViewRowState.CurrentRows)
                    Else
                        .Sql_Query = "Select Cust_Code, Cust_Id, Cust_Name, Cust_Mobile, Cust_Phone_Res, Cust_Address_1, Cust_Address_2, Cust_Address_3, Cust_Place from mast_customer"
                    End If
                    .DataTableName = "Cust_Qadd_LOV"
                    .Column_Caption = ",,Name,Mobile,Phone,Address1,Address2,Address3,Place"
                    ' Code, id and the three address columns get zero width. Name, mobile and
                    ' residence phone share 0.70, 0.15 and 0.15, which sum to 1.
                    .Column_Width = "0,0,0.70,0.15,0.15,0,0,0,0"
                    .Column_Sort = "Cust_Mobile"
                    .SetTheme()

                    .Display()
                    ' Typing in the list's own search box drives the filtering, and choosing a row
                    ' in the grid acts like the Select button.
                    AddHandler .TxtSearch.TextChanged, AddressOf Obj_TextChanged
                    AddHandler .Selected, AddressOf Lov_Selected
                End With
            End If
            Return Cust_Lov
        End Get
    End Property

    ''' <summary>
    ''' Add order matters: the list sizes itself from the keypad, so the keypad is added first. The
    ''' action table is built only after the list exists, so Get_Action_Key can see whether the list
    ''' has rows.
    ''' </summary>
    Private Sub Frm_Cust_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
                                        Handles MyBase.Load
        MyTheme.UserColourTheme = Def_MyColour
        If Prop_Lov_Screen_Type = Lov_Type.Customer_Select Then
            Me.Controls.Add(_Lbl_Search)
            Me.Controls.Add(_Txt_Search)
            Me.Controls.Add(_Btn_Delete)
            Btn_Delete.On_CreateControl()
        ElseIf Prop_Lov_Screen_Type = Lov_Type.Customer_Quick_Add Then
            Me.Controls.Add(_Txt_Code)
            Me.Controls.Add(_Txt_ID)
            Me.Controls.Add(_Lbl_Name)
            Me.Controls.Add(_Txt_Name)
            Me.Controls.Add(_Lbl_Phone)
            Me.Controls.Add(_Txt_Phone)
            Me.Controls.Add(_Lbl_Addr1)
            Me.Controls.Add(_Txt_Addr1)
            Me.Controls.Add(_Lbl_Addr2)
            Me.Controls.Add(_Txt_Addr2)
            Me.Controls.Add(_Lbl_Addr3)
            Me.Controls.Add(_Txt_Addr3)
            Me.Controls.Add(_Lbl_Place)
            Me.Controls.Add(_Txt_Place)
        End If
        ' Both modes share the keypad; Obj_Keypad_Text routes its keys by mode.
        Me.Controls.Add(_Pan_keyPad)
        Pan_keyPad.On_CreateControl()
        If Prop_Lov_Screen_Type = Lov_Type.Customer_Select Then
            Me.Controls.Add(_Cust_Lov)
        End If

        ' Rebuilt before the panel is created, so the panel is given the filled view rather than
        ' the empty initial one.
        Function_Dv = CreateFunctionTable()
        Me.Controls.Add(_Panel_Function)
        Panel_Function.On_CreateControl()
    End Sub

    Private Sub Lov_Selected(ByVal Sender As Object, ByVal e As System.EventArgs)
        Try
            Select_Customer()
        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Me.Name & " - Lov_Selected")
        End Try
    End Sub

#End Region

#Region " KeyPress Creations "
    Private Sub Obj_TextChanged(ByVal Sender As Object, ByVal e As System.EventArgs)
        Dim Dv As New DataView
        Try
            ' The list's own search box is the one staff type into. Its text is copied into the
            ' hidden Txt_Search, and the filtering is then rerun with Txt_Search as sender. Empty
            ' text clears the filter so the whole list shows again.
            If Sender.name = Cust_Lov.TxtSearch.Name Then
                Txt_Search.Text = Sender.text
                If Not Txt_Search.Text = "" Then
                    Call Obj_TextChanged(Txt_Search, New System.EventArgs)
                Else
                    Cust_Lov.Get_DataView.RowFilter = ""
                End If
                Exit Sub
            End If
            ' Tries one column after another and keeps the first that has matches. The sort is
            ' switched to that column. For "98", mobiles starting with 98 win. For "Ra", the
            ' mobile, residence phone and id columns find nothing, so names starting with Ra are
            ' shown.
            If Sender.name = Txt_Search.Name Then
                With Cust_Lov
                    Dv = Cust_Lov.Get_DataView
                    ' Doubling single quotes keeps a quote the user typed inside the LIKE literal;
                    ' the trailing % makes this a prefix match.
                    Dv.RowFilter = "Cust_Mobile like '" & Replace(Txt_Search.Text, "'", "''") & "%'"
                    If (Dv.Count > 0) Then
                        If (Not Dv.Sort.ToUpper = ("Cust_Mobile").ToUpper) Then
                            Dv.Sort = "Cust_Mobile"
                        End If
                        .TxtSearch.Text = Txt_Search.Text
                        Exit Sub
                    Else
                        Dv.RowFilter = "Cust_Phone_Res like '" & Replace(Txt_Search.Text, "'", "''") & "%'"
                        If (Dv.Count > 0) Then
                            If (Not Dv.Sort.ToUpper = ("Cust_Phone_Res").ToUpper) Then
                                Dv.Sort = "Cust_Phone_Res"
                            End If
                            .TxtSearch.Text = Txt_Search.Text
                            Exit Sub
                        Else
                            Dv.RowFilter = "Cust_ID like '" & Replace(Txt_Search.Text, "'", "''") & "%'"
                            If (Dv.Count > 0) Then
                                If (Not Dv.Sort.ToUpper = ("Cust_ID").ToUpper) Then
                                    Dv.Sort = "Cust_ID"
                                End If
                                .TxtSearch.Text = Txt_Search.Text
                                Exit Sub
                            Else
                                ' If no column matches, the filter is left on Cust_Name with zero
                                ' rows, so the list shows empty.
                                Dv.RowFilter = "Cust_Name like '" & Replace(Txt_Search.Text, "'", "''") & "%'"
                                If Dv.Count > 0 Then
                                    If (Not Dv.Sort.ToUpper = ("Cust_Name").ToUpper) Then
                                        Dv.Sort = "Cust_Name"
                                    End If
                                    .TxtSearch.Text = Txt_Search.Text
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                End With
            End If
        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Me.Name & " - Obj_TextChanged")
        Finally
            ' Finally still runs after each Exit Sub, so the action buttons are rebuilt after
            ' every search. A nested call through Txt_Search rebuilds them once more.
            Call Check_Action_Key()
        End Try
    End Sub


    ''' <summary>
    ''' Receives keys from the on-screen keypad. An empty Data clears the text rather than typing a
    ''' character.
    ''' </summary>
    Private Sub Obj_Keypad_Text(ByVal Name As String, ByVal Data As String)
        Try
            If Prop_Lov_Screen_Type = Lov_Type.Customer_Select Then
                ' Picker mode: the key goes to the hidden search box, whose text is then copied to
                ' the list's box. That copy raises the list's TextChanged, which runs the
                ' filtering above.
                Txt_Search.KeyPressed = New System.Windows.Forms.KeyPressEventArgs(Data)
                Cust_Lov.TxtSearch.Text = Txt_Search.Text
                If Data = "" Then
                    Txt_Search.Text = ""
                    Cust_Lov.TxtSearch.Text = ""
                End If
            ElseIf Prop_Lov_Screen_Type = Lov_Type.Customer_Quick_Add Then
                ' Quick-add mode: the key goes to whichever text box has focus; any other focused
                ' control ignores the keypad.
                If TypeOf (Me.ActiveControl) Is Bp_TextBox Then
                    CType(Me.ActiveControl, Bp_TextBox).KeyPressed = New System.Windows.Forms.KeyPressEventArgs(Data)
                    If Data = "" Then
                        CType(Me.ActiveControl, Bp_TextBox).Contol_IsEditing = True
                        CType(Me.ActiveControl, Bp_TextBox).Text = ""
                    End If
                End If
            End If
        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Me.Name & " - Obj_Keypad_Text")
        End Try
    End Sub
#End Region

#Region " Button Creations "

    ''' <summary>
    ''' Empties only the hidden Txt_Search; the list's own box and its filter are not changed here.
    ''' </summary>
    Private Sub Obj_Action_Button_Selected(ByVal Sender As Object, ByVal Dv As DataView)
        If Sender.name = Btn_Delete.Name Then
            Txt_Search.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Presses are ignored when the panel's view has no rows. Only Action-type buttons are
    ''' dispatched.
    ''' </summary>
    Private Sub Obj_Button_Selected(ByVal Sender As Object, ByVal Dv As DataView)
        Dim Dv1 As New DataView
        Dim Sl_No As Integer = 1
        Try
            If Dv.Count = 0 Then Exit Sub
            If CType(Sender, Cls_Button).Button_Type = Enum_ButtonType.Action Then
                Call Execute_Action(Sender)
                Exit Sub
            End If

        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Me.Name & " - Obj_Button_Selected")
        End Try
    End Sub

    ''' <summary>
    ''' Handles Customer_Exit from the quick-add child. Is_Exit is True when the child's Exit button
    ''' was pressed and False after a successful save.
    ''' </summary>
    Private Sub Obj_QA_Customer_Exit(ByVal Is_Exit As Boolean)
        Dim Ph As String = ""
        Try
            ' The phone is read before Close and Dispose, while the child's box still holds the
            ' saved mobile.
            If Not (Is_Exit) Then Ph = MyQaFrm.Txt_Phone.Text
            MyQaFrm.Close()
            MyQaFrm.Dispose()
            Me.Visible = True
            ' After a save, the list is displayed again and searched by the saved mobile, so the
            ' added or edited customer is brought up through Obj_TextChanged.
            If Not (Is_Exit) Then Cust_Lov.Display()
            If Not (Is_Exit) Then Cust_Lov.TxtSearch.Text = Ph

        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Me.Name & " - Obj_QA_Customer_Exit")
        End Try
    End Sub

    ''' <summary>
    ''' Maps the pressed button to its handler by comparing the button's Name with the action codes
    ''' that CreateFunctionTable used.
    ''' </summary>
    Private Sub Execute_Action(ByVal sender As Object)
        Dim MyAction As New Cls_Action
        Try
            With CType(sender, Cls_Button)

                If .Name = MyAction.QA_Select_Customer Then
                    Call Select_Customer()
                ElseIf .Name = MyAction.QA_Edit_Customer Then
                    Call Edit_Customer()
                ElseIf .Name = MyAction.QA_New_Customer Then
                    Call New_Customer()
                ElseIf .Name = MyAction.QA_Update Then
                    Call Update_Customer()
                ElseIf .Name = MyAction.QA_Exit Then
                    ' In a quick-add child this reaches Obj_QA_Customer_Exit in the parent, which
                    ' then leaves the list as it was.
                    RaiseEvent Customer_Exit(True)
                End If

            End With
        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Me.Name & " - Execute_Action")
        End Try
    End Sub

#End Region

#Region " Button Codings "

    ''' <summary>
    ''' Returns True only when name and mobile are filled and no other customer already has this
    ''' name. On an empty field it shows a message and moves focus there if the box can take it.
    ''' </summary>
    Private Function Validate_Customer()
        Dim Tmp_Dv As New DataView
        Try
            If Txt_Name.Text = String.Empty Then
                MsgBox("Customer Name cannot be empty", MsgBoxStyle.Critical)
                If Txt_Name.Enabled And Txt_Name.Visible Then Txt_Name.Focus()
                Return False
            End If
            If Txt_Phone.Text = String.Empty Then
                MsgBox("Customer Mobile number cannot be empty", MsgBoxStyle.Critical)
                If Txt_Phone.Enabled And Txt_Phone.Visible Then Txt_Phone.Focus()
                Return False
            End If

            Sql = "Select Cust_Code"
            Sql += ", Cust_Id"
            Sql += ", Cust_Name"
            Sql += " from Mast_Customer"
            Sql += " where (Cust_Name = '" & Replace(Txt_Name.Text, "'", "''") & "')"
            ' Excludes the customer being edited. For a new customer the empty code gives Val 0,
            ' so every stored customer is checked.
            Sql += " and Cust_Code <> " & Val(Txt_Code.Text)
            Con.Remove_DataTable("Qa_Validate_Cust", False)
            Con.Fill_DataSet(Sql, "Qa_Validate_Cust", False)

            Tmp_Dv = New DataView(Con.Con_DataSet.Tables("Qa_Validate_Cust"), "", "Cust_Id", DataViewRowState.CurrentRows)

            Con.Remove_DataTable("ValidateDist", False)

            If Tmp_Dv.Count > 0 Then
                ' Only the first row by Cust_Id is compared, ignoring case; its id is shown so the
                ' user can find the existing customer.
                If UCase(Tmp_Dv.Item(0).Item("Cust_Name").ToString) = UCase(Txt_Name.Text) Then
                    MsgBox("Customer Name already found with" & vbCrLf & "Customer Id :" & UCase(Tmp_Dv.Item(0).Item("Cust_Id").ToString), MsgBoxStyle.Critical)
                    Return False
                End If
            End If
            Return True

        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Me.Name & " - Validate_Customer")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves the quick-add form: it validates, then in one transaction either inserts a new
    ''' customer with the next ledger number or updates the existing row. On success it raises
    ''' Customer_Exit(False).
    ''' </summary>
    Private Sub Update_Customer()
        Dim LedgerNumber As Long = 0
        Dim Str_ID As String = ""
        Dim Str_Number As String = ""
        Try
            If Not Validate_Customer() Then Exit Sub
            Con.Open()
            Con.BeginTransaction()

            If Val(Txt_Code.Text) = 0 Then
                ' This no-op update writes the counter row inside the transaction, which locks it
                ' before the value is read. Another save doing the same waits until this one
                ' commits or rolls back.
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Ledger Master'")
                ' The next code is the stored counter plus one, or 1 when it is null; a counter of
                ' 41 gives 42.
                LedgerNumber = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'Ledger Master'")
                Txt_Code.Text = LedgerNumber
            End If
            If Trim(Txt_ID.Text) = String.Empty And Trim(Txt_Name.Text) <> String.Empty Then
                ' Left-pads the code to five digits and adds a C prefix. Code 42 gives "000042",
                ' then "00042", then "C00042". Codes above 99999 keep only their last five digits.
                Str_Number = "0000" & Val(Txt_Code.Text)
                Str_Number = Str_Number.Substring(Str_Number.Length - 5, 5)
                Txt_ID.Text = "C" & Str_Number
            End If

            ' A non-zero LedgerNumber means a code was issued above, so the row is inserted;
            ' otherwise the existing row is updated by its code.
            If Not Val(LedgerNumber) = 0 Then

                ' The values are positional and must match the column list returned by
                ' FrmCustomer.Get_SqlCustomerMast one for one. Only id, name, addresses, place,
                ' mobile and state code come from the form; the rest are fixed defaults.
                Sql = FrmCustomer.Get_SqlCustomerMast()
                Sql += " values "
                Sql += "(" & Val(Txt_Code.Text)
                Sql += ", '" & "'"
                Sql += ", '" & Replace(Txt_ID.Text, "'", "''") & "'"
                Sql += ", '" & "'"
                Sql += ", '" & Replace(Txt_Name.Text, "'", "''") & "'"
                Sql += ", " & 0
                Sql += ", " & 0 'Tax Type for Indirect/Direct
                Sql += ", " & 0
                Sql += ", '" & Replace(Txt_Addr1.Text, "'", "''") & "'"
                Sql += ", '" & Replace(Txt_Addr2.Text, "'", "''") & "'"
                Sql += ", '" & Replace(Txt_Addr3.Text, "'", "''") & "'"
                Sql += ", '" & Replace(Txt_Place.Text, "'", "''") & "'"
                Sql += ", '" & "'"
                Sql += ", '" & "'"
                Sql += ", '" & Replace(Txt_Phone.Text, "'", "''") & "'"
                Sql += ", '" & "'"
                Sql += ", " & 0  'Deposit Amt
                Sql += ", " & 0 'Opening Balance
                Sql += ", " & 0
                Sql += ", '" & "'"
                Sql += ", '" & "'"
                Sql += ", " & 1 'Cust_FA_Code
                Sql += ", " & 1 'Cust_Discount_FA_Code
                Sql += ", " & 1 'Cust_Ro_FA_Code
                Sql += ", " & 1 'Cust_JW_FA_Code
                Sql += ", " & 0
                Sql += ", " & "'" & "'"
                Sql += ", " & "'" & "'"
                Sql += ", " & "'" & "'"
                Sql += ", " & "'" & "'"
                Sql += ", " & 1
                Sql += ", " & 0
                Sql += ", " & 1  'Cust_Sound_PriceNum
                Sql += ", " & Val(Cfg_State_code) 'Cust_State_Code
                Sql += ", " & 0 'Cust_Exclude_OS_Check
                Sql += ", ''"
                Sql += ", '01/01/1900'"
                Sql += ", '01/01/1900'"
                Sql += ", getdate()"
                Sql += ", getdate()"
                Sql += ")"

            Else
                ' Edits change only name, addresses, place, mobile and Ts; every other column
                ' keeps its stored value.
                Sql = "Update Mast_Customer set"
                Sql += " Cust_Name = '" & Replace(Txt_Name.Text, "'", "''") & "'"
                Sql += ", Cust_Address_1 = '" & Replace(Txt_Addr1.Text, "'", "''") & "'"
                Sql += ", Cust_Address_2 = '" & Replace(Txt_Addr2.Text, "'", "''") & "'"
                Sql += ", Cust_Address_3 = '" & Replace(Txt_Addr3.Text, "'", "''") & "'"
                Sql += ", Cust_Place = '" & Replace(Txt_Place.Text, "'", "''") & "'"
                Sql += ", Cust_Mobile = '" & Replace(Txt_Phone.Text, "'", "''") & "'"
                Sql += ", Ts = Getdate()"
                Sql += " where Cust_Code = " & Val(Txt_Code.Text)
            End If

            Con.Execute(Sql)

            ' The counter is advanced only after the insert runs, so both commit or roll back
            ' together.
            If Not LedgerNumber = 0 Then Con.Execute("Update Ref_Number set ref_number = " & Val(LedgerNumber) & " where Ref_Type = 'Ledger Master'")

            Con.CommitTransaction()

            Try

                ' Kept in its own Try so that an error in the parent's handler, which runs after
                ' the commit, does not reach the outer Catch and its rollback.
                RaiseEvent Customer_Exit(False)

            Catch ex As Exception
                Call ShowErrorMsg(ex.Message, Me.Name & " - After Update_Customer")
            End Try

        Catch ex As Exception
            ' Clears the code and id generated in this attempt, so a retry issues them again from
            ' the counter.
            Con.RollBack()
            Con.Close()
            If Not LedgerNumber = 0 Then Txt_Code.Text = ""
            If Not Str_Number = "" Then Txt_ID.Text = ""
            Call ShowErrorMsg(ex.Message, Me.Name & " - Update_Customer")
        Finally
            Con.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Rebuilds the action view and reloads the panel's buttons so they follow the list's current
    ''' row count.
    ''' </summary>
    Private Sub Check_Action_Key()
        Try
            Function_Dv = CreateFunctionTable()
            With Panel_Function
                .DView = Function_Dv
                .Load_Controls()
            End With
        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Me.Name & " - Check_Action_Key")
        End Try
    End Sub

    ''' <summary>
    ''' Builds a Func_Code filter: New and Exit always, plus Edit and Select only when the list
    ''' exists and shows at least one row. An empty search result therefore hides Edit and Select.
    ''' </summary>
    Private Function Get_Action_Key()
        Dim MyAction As New Cls_Action
        Dim My_Str As String
        Try
            My_Str = ""

            My_Str = MyAction.QA_New_Customer
            My_Str = My_Str & "," & MyAction.QA_Exit
            If Not Cust_Lov Is Nothing Then
                If (Cust_Lov.Get_DataView.Count) <> 0 Then
                    My_Str = My_Str & "," & MyAction.QA_Edit_Customer
                    My_Str = My_Str & "," & MyAction.QA_Select_Customer
                End If
            End If
            ' With the four action codes written as N, X, E and S, a non-empty list gives
            ' "Func_Code in (N,X,E,S)".
            Get_Action_Key = "Func_Code in (" & My_Str & ")"
        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Me.Name & " - Get_Action_Key")
            Get_Action_Key = ""
        End Try
    End Function

    ''' <summary>
    ''' Builds the action rows through a query of constant unions, so the panel gets a normal table
    ''' with fixed order values. Picker mode is filtered by Get_Action_Key; quick-add mode always
    ''' offers Update and Exit.
    ''' </summary>
    Private Function CreateFunctionTable() As DataView
        Dim MyAction As New Cls_Action
        Dim Tmp_Dv As New DataView

        If Prop_Lov_Screen_Type = Lov_Type.Customer_Select Then

            Sql = "Select Func_Code, Func_Name, Func_Order"
            Sql += " from ("

            Sql += "Select " & MyAction.QA_Select_Customer & " as Func_Code, 'Select Customer' as Func_Name, 0 as Func_Order"
            Sql += " union all "
            Sql += "Select " & MyAction.QA_Edit_Customer & " as Func_Code, 'Edit Customer' as Func_Name, 1 as Func_Order"
            Sql += " union all "
            Sql += "Select " & MyAction.QA_New_Customer & " as Func_Code, 'New Customer' as Func_Name, 2 as Func_Order"
            Sql += " union all "
            Sql += "Select " & MyAction.QA_Exit & " as Func_Code, 'Exit' as Func_Name, 3 as Func_Order"

            Sql += ") a"

            Sql += " where "
            Sql += Get_Action_Key()

        ElseIf Prop_Lov_Screen_Type = Lov_Type.Customer_Quick_Add Then

            Sql = "Select Func_Code, Func_Name, Func_Order"
            Sql += " from ("

            Sql += "Select " & MyAction.QA_Update & " as Func_Code, 'Update' as Func_Name, 0 as Func_Order"
            Sql += " union all "
            Sql += "Select " & MyAction.QA_Exit & " as Func_Code, 'Exit' as Func_Name, 1 as Func_Order"

            Sql += ") a"

        End If

        ' Replaces the previous Function_Master table in the shared dataset before refilling it.
        Con.Remove_DataTable("Function_Master", False)
        Con.Fill_DataSet(Sql, "Function_Master", False)
        Tmp_Dv = New DataView(Con.Con_DataSet.Tables("Function_Master"), "", "", DataViewRowState.CurrentRows)
        Return Tmp_Dv
    End Function

    ''' <summary>
    ''' Raised with a view holding only the chosen customer's row, carrying the list's columns.
    ''' </summary>
    Public Event Customer_Selected(ByVal Dv As DataView)

    ''' <summary>
    ''' True when the user left without saving and False after Update_Customer committed.
    ''' </summary>
    Public Event Customer_Exit(ByVal Is_Exit As Boolean)

    ''' <summary>
    ''' Sends the grid's current row out through Customer_Selected; nothing is raised when no row is
    ''' current.
    ''' </summary>
    Private Sub Select_Customer()
        Dim Tmp_Dv As New DataView
        Try
            With Cust_Lov.Mast_Lov
                If Not (.CurrentRow Is Nothing) Then
                    ' ToTable copies the rows the current search shows, and the code filter then
                    ' keeps the chosen one. Appending "" turns a null code into empty text, which
                    ' Val reads as 0.
                    Tmp_Dv = New DataView(Cust_Lov.Get_DataView.ToTable, "Cust_Code = " & Val(.Item("Cust_Code", .CurrentRow.Index).Value & ""), "", DataViewRowState.CurrentRows)
                    RaiseEvent Customer_Selected(Tmp_Dv)
                End If
            End With
        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Me.Name & " - Select_Customer")
        End Try
    End Sub

    ''' <summary>
    ''' Opens a quick-add child filled from the grid's current row, hiding this form until the child
    ''' raises Customer_Exit.
    ''' </summary>
    Private Sub Edit_Customer()
        Dim Tmp_Dv As New DataView
        Try
            With Cust_Lov.Mast_Lov
                If Not (.CurrentRow Is Nothing) Then
                    Tmp_Dv = New DataView(Cust_Lov.Get_DataView.ToTable, "Cust_Code = " & Val(.Item("Cust_Code", .CurrentRow.Index).Value & ""), "", DataViewRowState.CurrentRows)
                End If
            End With

            Me.Visible = False
            ' Every customer value is set before Show, because the child's Load builds its boxes
            ' from them.
            MyQaFrm = New FrmLov
            With MyQaFrm
                .MdiParent = Me.MdiParent
                .WindowState = FormWindowState.Maximized
                .Lov_Screen_Type = Lov_Type.Customer_Quick_Add
                ' Tmp_Dv(0) is the single row matched by code above; trimming and appending ""
                ' turn nulls into empty strings.
                .LOV_Cust_Code = Val(Tmp_Dv(0).Item("Cust_Code") & "")
                .LOV_Cust_Id = Trim(Tmp_Dv(0).Item("Cust_ID") & "")
                .LOV_Cust_Name = Trim(Tmp_Dv(0).Item("Cust_Name") & "")
                .LOV_Cust_Addr1 = Trim(Tmp_Dv(0).Item("Cust_Address_1") & "")
                .LOV_Cust_Addr2 = Trim(Tmp_Dv(0).Item("Cust_Address_2") & "")
                .LOV_Cust_Addr3 = Trim(Tmp_Dv(0).Item("Cust_Address_3") & "")
                .LOV_Cust_Place = Trim(Tmp_Dv(0).Item("Cust_Place") & "")
                .LOV_Cust_Phone = Trim(Tmp_Dv(0).Item("Cust_Mobile") & "")
                .LOV_Search_String = Txt_Search.Text
                .Show()
                ' Subscribing after Show is enough, because Customer_Exit is raised only later,
                ' from the child's Update or Exit buttons.
                AddHandler .Customer_Exit, AddressOf Obj_QA_Customer_Exit
            End With

        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Me.Name & " - Select_Customer")
        End Try
    End Sub

    ''' <summary>
    ''' Opens an empty quick-add child. Only the search text is passed, so a numeric search prefills
    ''' the mobile and any other search prefills the name.
    ''' </summary>
    Private Sub New_Customer()
        Try
            Me.Visible = False
            MyQaFrm = New FrmLov
            With MyQaFrm
                .MdiParent = Me.MdiParent
                .WindowState = FormWindowState.Maximized
                .Lov_Screen_Type = Lov_Type.Customer_Quick_Add
                .LOV_Search_String = Txt_Search.Text
                .Show()
                AddHandler .Customer_Exit, AddressOf Obj_QA_Customer_Exit
            End With


        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Me.Name & " - New_Customer")
        End Try
    End Sub


#End Region

End Class
