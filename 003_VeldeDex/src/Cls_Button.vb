' Implements a clickable tile used for several button kinds: categories, actions, denominations,
' tenders, tables, delivery and takeaway orders, kitchen notes, stewards, menus and products. It
' builds up to four child labels (image, caption, selling line, elapsed time), lays them out and
' restyles the pressed state. The caller sets the properties first and then calls
' On_CreateControl, because each label reads the properties only once, when it is first built. For
' table and order buttons, Show_ElapsedTime queries the order status and recolours the tile. A
' click on the panel or on any label raises Button_Selected with the current DataView.
Imports System.IO
Imports System.Drawing.Drawing2D
Public Class Cls_Button
    Inherits Bp_Panel.Bp_Panel

    ''' <summary>
    ''' Theme whose table colours are used by Show_ElapsedTime; On_CreateControl loads Def_MyColour
    ''' into it, so that call must come before any status refresh.
    ''' </summary>
    Dim MyTheme As New ZendeNo.Cls_ColorTheme

    ''' <summary>
    ''' Where the caption sits relative to the image; Show_Button forces Middle when a Product, Menu
    ''' or SubMenu tile has no image file.
    ''' </summary>
    Dim Prop_Item_Position As Enum_Item_Position
    Dim Prop_Selling_Position As Enum_Selling_Position = Enum_Selling_Position.Bottom
    Dim Prop_Button_Type As Enum_ButtonType
    Dim Prop_Label_Text As String
    Dim Prop_ImageFile As String
    Dim Prop_Item_Code As String
    ''' <summary>
    ''' Starts as an empty view, so the Count &gt; 0 checks in the label builders skip row lookups
    ''' until the caller assigns a real one; Show_ElapsedTime later replaces it with the status row.
    ''' </summary>
    Dim Prop_DView As New DataView
    Dim Prop_IsGradient As Boolean
    Dim Prop_IsAutoShrink As Boolean
    Dim Prop_IsOnOff As Boolean = False
    ''' <summary>
    ''' Only meaningful when IsOnOff is set; while True the tile's text is drawn GreenYellow.
    ''' </summary>
    Dim Prop_IsOn As Boolean = False

    '// Table Colours
    Dim Prop_Ticket_Count As Integer = 0
    Dim Prop_Ticket_Status As Integer = 0

    ''' <summary>
    ''' Default caption height in pixels; used as is unless the button type sizes the caption from
    ''' the client height.
    ''' </summary>
    Dim Prop_Item_Height As Integer = 30


    Dim Prop_BackColour_1 As New System.Drawing.Color
    Dim Prop_BackColour_2 As New System.Drawing.Color
    Dim Prop_ForeColour As New System.Drawing.Color

    ''' <summary>
    ''' True only while Trigger_Button_Click is calling Obj_MouseDown, letting that handler tell
    ''' keyboard-driven presses from real mouse presses.
    ''' </summary>
    Dim _Trigger_Event As Boolean = False
    ''' <summary>
    ''' Last key state passed to Trigger_Button_Click; an identical repeated state is ignored, so a
    ''' held key presses the tile only once.
    ''' </summary>
    Dim _Block_KeyDown As Boolean = False
    ''' <summary>
    ''' Re-entry guard for Sync_ElapsedTime; Show_ElapsedTime clears it in its Finally block.
    ''' </summary>
    Dim _Timer_Running As Boolean = False

    Private Lbl_Image As Label
    Private Lbl_Item As Label
    Private Lbl_Selling As Label
    Private Lbl_Time As Label

    ''' <summary>
    ''' Raised on a click with the DataView current at that moment, which for table and order tiles
    ''' is the latest status row rather than the row first assigned.
    ''' </summary>
    Public Event Button_Selected(ByVal Sender As Object, ByVal Dv As DataView)

#Region " Properties "

    Public Property BackColour_1 As Color
        Get
            BackColour_1 = Prop_BackColour_1
        End Get
        Set(ByVal value As Color)
            Prop_BackColour_1 = value
        End Set
    End Property
    Public Property BackColour_2 As Color
        Get
            BackColour_2 = Prop_BackColour_2
        End Get
        Set(ByVal value As Color)
            Prop_BackColour_2 = value
        End Set
    End Property
    ''' <summary>
    ''' Normal text colour; Set_Colour_OnOff falls back to it when an on-off tile is off.
    ''' </summary>
    Public Property ForeColour As Color
        Get
            ForeColour = Prop_ForeColour
        End Get
        Set(ByVal value As Color)
            Prop_ForeColour = value
        End Set
    End Property
    Public Property IsGradient As Boolean
        Get
            IsGradient = Prop_IsGradient
        End Get
        Set(ByVal value As Boolean)
            Prop_IsGradient = value
        End Set
    End Property
    Public Property IsAutoShrink As Boolean
        Get
            IsAutoShrink = Prop_IsAutoShrink
        End Get
        Set(ByVal value As Boolean)
            Prop_IsAutoShrink = value
        End Set
    End Property
    Public Property IsOnOff As Boolean
        Get
            IsOnOff = Prop_IsOnOff
        End Get
        Set(ByVal value As Boolean)
            Prop_IsOnOff = value
        End Set
    End Property
    ''' <summary>
    ''' Setting this repaints the text colour at once through Set_Colour_OnOff, unlike the other
    ''' colour properties, which only take effect when Show_Button or the status refresh applies
    ''' them.
    ''' </summary>
    Public Property IsOn As Boolean
        Get
            IsOn = Prop_IsOn
        End Get
        Set(value As Boolean)
            Prop_IsOn = value
            Set_Colour_OnOff()
        End Set
    End Property
    Public Property Item_Position As Enum_Item_Position
        Get
            Return Prop_Item_Position
        End Get
        Set(ByVal Item_Position As Enum_Item_Position)
            Prop_Item_Position = Item_Position
        End Set
    End Property
    Public Property Selling_Position As Enum_Selling_Position
        Get
            Return Prop_Selling_Position
        End Get
        Set(ByVal Selling_Position As Enum_Selling_Position)
            Prop_Selling_Position = Selling_Position
        End Set
    End Property
    Public Property Button_Type As Enum_ButtonType
        Get
            Return Prop_Button_Type
        End Get
        Set(ByVal Button_Type As Enum_ButtonType)
            Prop_Button_Type = Button_Type
        End Set
    End Property
    ''' <summary>
    ''' Before the caption label exists the value becomes its initial text, but a non-empty DView of
    ''' a listed type overrides it with a column from the first row.
    ''' </summary>
    Public Property Label_Text As String
        Get
            Return Prop_Label_Text
        End Get
        Set(ByVal Text As String)
            Prop_Label_Text = Text
            If Lbl_Item IsNot Nothing Then Lbl_Item.Text = Prop_Label_Text
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes the selling label directly, so it needs that label to have been built by
    ''' On_CreateControl first.
    ''' </summary>
    Public Property Selling_Text As String
        Get
            Return Lbl_Selling.Text
        End Get
        Set(ByVal Text As String)
            Lbl_Selling.Text = Text
        End Set
    End Property
    Public Property ImageFile As String
        Get
            Return Prop_ImageFile
        End Get
        Set(ByVal pic As String)
            Prop_ImageFile = pic
        End Set
    End Property
    Public Property Item_Code As String
        Get
            Return Prop_Item_Code
        End Get
        Set(ByVal Item_Code As String)
            Prop_Item_Code = Item_Code
        End Set
    End Property
    Public Property DView As DataView
        Get
            Return Prop_DView
        End Get
        Set(ByVal Item_Code As DataView)
            Prop_DView = Item_Code
        End Set
    End Property

    Public Property Item_Height As Integer
        Get
            Return Prop_Item_Height
        End Get
        Set(ByVal Item_Height As Integer)
            Prop_Item_Height = Item_Height
        End Set
    End Property

#End Region

#Region " Control Events "

    ''' <summary>
    ''' Built once, on first access; it holds either a background image or nothing, and it forwards
    ''' mouse events to the shared handlers so the whole tile reacts as one button.
    ''' </summary>
    Private ReadOnly Property _Lbl_Image As Object
        Get
            If Lbl_Image Is Nothing Then
                Lbl_Image = New Label
                With Lbl_Image
                    .Name = "Lbl_Image"
                    .BackColor = Color.Transparent
                    .AutoSize = False
                    .BorderStyle = False
                    AddHandler .MouseDown, AddressOf Obj_MouseDown
                    AddHandler .MouseUp, AddressOf Obj_MouseUp
                    AddHandler .Click, AddressOf Obj_Click
                End With
            End If
            Return Lbl_Image
        End Get
    End Property

    ''' <summary>
    ''' Builds the caption label once, taking its text from the first DView row according to the
    ''' button type. Category, Action and Denomination captions take 60% of the client height, so a
    ''' 100-pixel tile gets a 60-pixel caption. Most other types take 40%, and Menu, SubMenu and
    ''' Product do so only when there is no image file. Any other case keeps Item_Height.
    ''' </summary>
    Private ReadOnly Property _Lbl_Item As Object
        Get
            If Lbl_Item Is Nothing Then
                Lbl_Item = New Label
                With Lbl_Item
                    .Name = "Lbl_Item"
                    .BackColor = Color.Transparent
                    .AutoSize = False
                    .Height = Prop_Item_Height
                    .BorderStyle = False
                    ' Gets a fresh Font instance copied from the panel's font, so the label's font
                    ' can later be replaced and disposed by ManageFontSize without touching the
                    ' panel's own font.
                    .Font = New Font(Font.Name, Font.Size, Font.Style)
                    .Text = Prop_Label_Text

                    If Prop_DView.Count > 0 Then
                        If Prop_Button_Type = Enum_ButtonType.Category Then
                            ' Appending an empty string turns a DBNull column value into text
                            ' instead of throwing.
                            .Text = Prop_DView(0).Item("Maj_Name") & ""
                            .Height = ClientSize.Height * 0.6
                        ElseIf Prop_Button_Type = Enum_ButtonType.Action Then
                            .Text = Prop_DView(0).Item("Func_Name") & ""
                            .Height = ClientSize.Height * 0.6
                        ElseIf Prop_Button_Type = Enum_ButtonType.Denomination Then
                            .Text = Prop_DView(0).Item("Denom_Amt") & ""
                            .Height = ClientSize.Height * 0.6
                        ElseIf Prop_Button_Type = Enum_ButtonType.Tender_Type Then
                            .Text = Prop_DView(0).Item("Description") & ""
                            ' Tender rows with key 1 or 4 get an "F8 " or "F9 " prefix, so key 1
                            ' "Cash" would show as "F8 Cash".
                            If Val(Prop_DView(0).Item("Tid_Pk") & "") = 1 Then
                                .Text = "F8 " & .Text
                            ElseIf Val(Prop_DView(0).Item("Tid_Pk") & "") = 4 Then
                                .Text = "F9 " & .Text
                            End If
                            .Height = ClientSize.Height * 0.4
                        ElseIf Prop_Button_Type = Enum_ButtonType.Table Then
                            .Text = Prop_DView(0).Item("Table_Id") & ""
                            .Height = ClientSize.Height * 0.4
                        ElseIf Prop_Button_Type = Enum_ButtonType.Delivery_Order Then
                            .Text = Prop_DView(0).Item("Bill_Cust_Name") & ""
                            .Height = ClientSize.Height * 0.4
                        ElseIf Prop_Button_Type = Enum_ButtonType.Takeaway_Order Then
                            .Text = Prop_DView(0).Item("Bill_Cust_Name") & ""
                            .Height = ClientSize.Height * 0.4
                        ElseIf Prop_Button_Type = Enum_ButtonType.Kitchen_Notes Then
                            .Text = Prop_DView(0).Item("Kn_Name") & ""
                            .Height = ClientSize.Height * 0.4
                        ElseIf Prop_Button_Type = Enum_ButtonType.Steward Then
                            .Text = Prop_DView(0).Item("Stew_Name") & ""
                            .Height = ClientSize.Height * 0.4
                        ElseIf Prop_Button_Type = Enum_ButtonType.Menu Or
                               Prop_Button_Type = Enum_ButtonType.SubMenu Then
                            .Text = Prop_DView(0).Item("Menu_Caption") & ""
                            If Prop_ImageFile = "" Then
                                .Height = ClientSize.Height * 0.4
                            End If
                        ElseIf Prop_Button_Type = Enum_ButtonType.Product Then
                            .Text = Prop_DView(0).Item("Item_Name") & ""
                            If Prop_ImageFile = "" Then
                                .Height = ClientSize.Height * 0.4
                            End If
                        End If
                    End If
                    AddHandler .MouseDown, AddressOf Obj_MouseDown
                    AddHandler .MouseUp, AddressOf Obj_MouseUp
                    AddHandler .Click, AddressOf Obj_Click
                End With
            End If
            Return Lbl_Item
        End Get
    End Property

    ''' <summary>
    ''' Built once. Only products get a price line here, formatted as Currency_Symbol_Rs plus
    ''' Item_Selling in Format_ItemPrice. Table and order tiles have this text filled later by
    ''' Show_ElapsedTime. The type branches below only set the font and a 25-pixel height; other
    ''' types keep 15 pixels.
    ''' </summary>
    Private ReadOnly Property _Lbl_Selling As Object
        Get
            If Lbl_Selling Is Nothing Then
                Lbl_Selling = New Label
                With Lbl_Selling
                    .Name = "Lbl_Selling"
                    .BackColor = Color.Transparent
                    .AutoSize = False
                    .Height = 15
                    .BorderStyle = False
                    .Font = New Font("Verdana", 8, FontStyle.Regular)
                    .Text = ""
                    If Prop_DView.Count > 0 Then
                        If Prop_Button_Type = Enum_ButtonType.Product Then
                            .Text = Currency_Symbol_Rs & Format(Val(Prop_DView(0).Item("Item_Selling") & ""), Format_ItemPrice)
                        End If
                    End If
                    .TextAlign = ContentAlignment.MiddleCenter

                    If Prop_Button_Type = Enum_ButtonType.Tender_Type Or
                               Prop_Button_Type = Enum_ButtonType.Normal Then
                        .Font = New Font("Verdana", 9, FontStyle.Regular)
                        .Height = 25
                    ElseIf Prop_Button_Type = Enum_ButtonType.Table Then
                        .Font = New Font("Verdana", 8, FontStyle.Regular)
                        .Height = 25
                    ElseIf Prop_Button_Type = Enum_ButtonType.Delivery_Order Then
                        .Font = New Font("Verdana", 8, FontStyle.Regular)
                        .Height = 25
                    ElseIf Prop_Button_Type = Enum_ButtonType.Takeaway_Order Then
                        .Font = New Font("Verdana", 8, FontStyle.Regular)
                        .Height = 25
                    ElseIf Prop_Button_Type = Enum_ButtonType.Kitchen_Notes Then
                        .Font = New Font("Verdana", 8, FontStyle.Regular)
                        .Height = 25
                    ElseIf Prop_Button_Type = Enum_ButtonType.Steward Then
                        .Font = New Font("Verdana", 8, FontStyle.Regular)
                        .Height = 25
                    ElseIf Prop_Button_Type = Enum_ButtonType.Menu Or
                           Prop_Button_Type = Enum_ButtonType.SubMenu Then
                        .Font = New Font("Verdana", 8, FontStyle.Regular)
                        .Height = 25
                    End If

                    AddHandler .MouseDown, AddressOf Obj_MouseDown
                    AddHandler .MouseUp, AddressOf Obj_MouseUp
                    AddHandler .Click, AddressOf Obj_Click
                End With
            End If
            Return Lbl_Selling
        End Get
    End Property

    ''' <summary>
    ''' Built once for table and order tiles. The field is assigned before this block runs, so the
    ''' Sync_ElapsedTime call below can already write into it while it is still being set up.
    ''' </summary>
    Private ReadOnly Property _Lbl_Time As Object
        Get
            If Lbl_Time Is Nothing Then
                Lbl_Time = New Label
                With Lbl_Time
                    .Name = "Lbl_Time"
                    .BackColor = Color.Transparent
                    .AutoSize = False
                    .Height = 25
                    .BorderStyle = False
                    .Font = New Font("Verdana", 8, FontStyle.Regular)
                    .Text = ""
                    If Prop_DView.Count > 0 Then
                        If Prop_Button_Type = Enum_ButtonType.Table Or
                           Prop_Button_Type = Enum_ButtonType.Delivery_Order Or
                           Prop_Button_Type = Enum_ButtonType.Takeaway_Order Then
                            ' The status query runs only when ChkOffline reports the terminal
                            ' online and the DView holds a row.
                            If Not ChkOffline() Then
                                Sync_ElapsedTime()
                            End If
                        End If
                    End If
                    .TextAlign = ContentAlignment.MiddleRight

                    AddHandler .MouseDown, AddressOf Obj_MouseDown
                    AddHandler .MouseUp, AddressOf Obj_MouseUp
                    AddHandler .Click, AddressOf Obj_Click
                End With
            End If
            Return Lbl_Time
        End Get
    End Property
    ''' <summary>
    ''' Entry point after all properties are set: it loads the theme, attaches the panel's own click
    ''' handler, adds the labels the type needs, then lays them out. The label order matters: the
    ''' selling label is created before the time label because Show_ElapsedTime, which may run while
    ''' the time label is built, writes to the selling label too. The add order also decides how the
    ''' docked labels share space.
    ''' </summary>
    Public Sub On_CreateControl()
        Me.OnCreateControl()
        MyTheme.UserColourTheme = Def_MyColour
        AddHandler Me.Click, AddressOf Obj_Click

        '//Control Creation by opetions to control
        Me.Controls.Add(_Lbl_Image)
        Me.Controls.Add(_Lbl_Item)

        If Prop_Button_Type = Enum_ButtonType.Product Or
            Prop_Button_Type = Enum_ButtonType.Tender_Type Or
            Prop_Button_Type = Enum_ButtonType.Table Or
            Prop_Button_Type = Enum_ButtonType.Delivery_Order Or
            Prop_Button_Type = Enum_ButtonType.Takeaway_Order Or
            Prop_Button_Type = Enum_ButtonType.Kitchen_Notes Or
           Prop_Button_Type = Enum_ButtonType.Normal Or
           Prop_Button_Type = Enum_ButtonType.Menu Or
           Prop_Button_Type = Enum_ButtonType.SubMenu Then
            Me.Controls.Add(_Lbl_Selling)
        End If

        If Prop_Button_Type = Enum_ButtonType.Table Or
            Prop_Button_Type = Enum_ButtonType.Delivery_Order Or
            Prop_Button_Type = Enum_ButtonType.Takeaway_Order Then
            Me.Controls.Add(_Lbl_Time)
        End If

        Show_Button()
    End Sub

    ''' <summary>
    ''' Applies the colours, the on-off state, the image and the docking of every label, then runs
    ''' the font auto-sizing. Any exception is reported as a message rather than thrown, so a layout
    ''' failure leaves a partly styled tile.
    ''' </summary>
    Private Sub Show_Button()
        Try
            Me.BackColour1 = Prop_BackColour_1
            Me.BackColour2 = Prop_BackColour_2
            ' Without a gradient both panel colours are set to the first colour, giving a flat
            ' fill.
            If Prop_IsGradient = False Then Me.BackColour2 = Prop_BackColour_1
            Me.ForeColor = Prop_ForeColour

            'If On-Off Buttons enabled and ON
            'EX> Capital Ky

            If Me.Name = Keys.Capital.ToString _
            Or Me.Name = Keys.LShiftKey.ToString _
            Or Me.Name = Keys.RShiftKey.ToString Then
                ' Tiles named after the Caps Lock or Shift keys always act as on-off toggles,
                ' whatever IsOnOff was set to.
                Prop_IsOnOff = True
            End If

            If Me.Name = Keys.Capital.ToString Then
                ' A Caps Lock tile starts in step with the real keyboard lock state.
                Prop_IsOn = Control.IsKeyLocked(System.Windows.Forms.Keys.CapsLock)
            End If
            Set_Colour_OnOff()

            With Lbl_Image
                ' The image label takes whatever height the caption leaves; image-bearing types
                ' also subtract the selling line. For example, 100 - (40 + 25) leaves 35 pixels.
                .Height = Me.ClientSize.Height - Lbl_Item.Height
                If Prop_ImageFile <> "" _
                Or Prop_Button_Type = Enum_ButtonType.Product _
                Or Prop_Button_Type = Enum_ButtonType.Menu _
                Or Prop_Button_Type = Enum_ButtonType.SubMenu Then

                    .Height = Me.ClientSize.Height - (Lbl_Item.Height + Lbl_Selling.Height)
                    If Prop_ImageFile = "" Then
                        'Default Logo
                        Prop_Item_Position = Enum_Item_Position.Middle
                    Else
                        ' A backslash marks a file path, which is loaded only if the file exists
                        ' and is stretched to fit. Any other value is looked up by name in the
                        ' project resources and zoomed to keep its aspect ratio.
                        If InStr(Prop_ImageFile, "\", CompareMethod.Text) > 0 Then
                            If File.Exists(Prop_ImageFile) Then
                                .BackgroundImage = System.Drawing.Image.FromFile(Prop_ImageFile)
                                .BackgroundImageLayout = ImageLayout.Stretch
                            End If
                        Else
                            .BackgroundImage = My.Resources.ResourceManager.GetObject(Prop_ImageFile)
                            .BackgroundImageLayout = ImageLayout.Zoom
                        End If
                    End If
                End If
            End With

            With Lbl_Item

                Select Case Prop_Item_Position

                    Case Enum_Item_Position.Bottom
                        Lbl_Image.Dock = DockStyle.Top
                        Lbl_Item.Dock = DockStyle.Bottom
                        Lbl_Item.TextAlign = ContentAlignment.MiddleCenter

                    Case Enum_Item_Position.Left
                        Lbl_Image.Dock = DockStyle.Right
                        Lbl_Item.Dock = DockStyle.Left

                    Case Enum_Item_Position.Middle
                        Lbl_Image.Dock = DockStyle.Fill
                        Lbl_Item.Width = Me.ClientSize.Width
                        ' Centres the caption vertically over the full-size image: a 100-pixel
                        ' tile with a 40-pixel caption puts its top at 30. BringToFront keeps the
                        ' caption above the filling image label.
                        Lbl_Item.Top = (Me.ClientSize.Height - .Height) / 2
                        Lbl_Item.Left = 0
                        Lbl_Item.TextAlign = ContentAlignment.MiddleCenter
                        Lbl_Item.BringToFront()

                    Case Enum_Item_Position.Right
                        Lbl_Image.Dock = DockStyle.Left
                        Lbl_Item.Dock = DockStyle.Right

                    Case Enum_Item_Position.Top
                        Lbl_Image.Dock = DockStyle.Bottom
                        Lbl_Item.Dock = DockStyle.Top
                        Lbl_Item.TextAlign = ContentAlignment.MiddleCenter

                End Select

                ' Type-specific alignment is applied after the position switch, so it wins over
                ' the alignment set there.
                If Prop_Button_Type = Enum_ButtonType.Steward Then
                    Lbl_Item.TextAlign = ContentAlignment.MiddleLeft
                ElseIf Prop_Button_Type = Enum_ButtonType.Menu Or
                        Prop_Button_Type = Enum_ButtonType.SubMenu Then
                    Lbl_Item.TextAlign = ContentAlignment.MiddleCenter
                End If

                ' The caption's current client size becomes its upper bound, and ManageFontSize
                ' measures against that bound.
                If IsAutoShrink Then
                    .MaximumSize = New Size(.ClientSize.Width, .ClientSize.Height)
                End If
            End With

            'Lbl_Selling
            If Prop_Button_Type = Enum_ButtonType.Product Or
            Prop_Button_Type = Enum_ButtonType.Tender_Type Or
            Prop_Button_Type = Enum_ButtonType.Table Or
            Prop_Button_Type = Enum_ButtonType.Delivery_Order Or
            Prop_Button_Type = Enum_ButtonType.Takeaway_Order Or
            Prop_Button_Type = Enum_ButtonType.Kitchen_Notes Or
           Prop_Button_Type = Enum_ButtonType.Normal Then

                With Lbl_Selling
                    Select Case Prop_Selling_Position
                        Case Enum_Selling_Position.Bottom
                            Lbl_Selling.Dock = DockStyle.Bottom

                        Case Enum_Selling_Position.Left
                            Lbl_Selling.Dock = DockStyle.Left

                        Case Enum_Selling_Position.Middle
                            Lbl_Selling.Dock = DockStyle.Fill

                        Case Enum_Selling_Position.Right
                            Lbl_Selling.Dock = DockStyle.Right

                        Case Enum_Selling_Position.Top
                            Lbl_Selling.Dock = DockStyle.Top

                    End Select
                End With
            End If

            'Lbl_Time
            If Prop_Button_Type = Enum_ButtonType.Table Or
            Prop_Button_Type = Enum_ButtonType.Delivery_Order Or
            Prop_Button_Type = Enum_ButtonType.Takeaway_Order Then
                ' The elapsed-time line always sits at the top, whatever the selling position.
                With Lbl_Time
                    .Dock = DockStyle.Top
                End With
            End If

            ManageFontSize(Lbl_Item)

        Catch ex As Exception
            Mod_Message.ShowErrorMsg(ex.Message, "Button-Align")
        End Try
    End Sub

    ''' <summary>
    ''' Only runs for auto-shrink tiles. It raises the font in 0.5-point steps, starting at the
    ''' current size, and keeps each size that passes. It stops at the first size that exceeds 22
    ''' points, is taller than the maximum height, or is wider than 95% of the maximum width while
    ''' the label has no spare height for another line. So the font only ever grows. For example, a
    ''' 9-point caption that fits at 14 but not at 14.5 ends at 14, and one that fits everywhere
    ''' ends at 22.
    ''' </summary>
    Private Sub ManageFontSize(ByVal Obj As Label)
        Try
            If Prop_IsAutoShrink = False Then Exit Sub
            ' A one-pixel bitmap supplies a Graphics object only so that text can be measured
            ' without drawing.
            Dim img As Image = New Bitmap(1, 1)
            Dim drawing As Graphics = Graphics.FromImage(img)

            Dim MaxCharHeight As Single = 1
            Dim MaxCharWidth As Integer = Obj.MaximumSize.Width * 0.95
            Dim MaxWordHeight As Integer = Obj.MaximumSize.Height
            Dim M_FontSize As Single = Obj.Font.Size - 0.5
            Dim AvgCharWidht As Single

            ' Width of a single "A" in the starting font, used to estimate how many lines the
            ' caption needs.
            Dim CharSize As System.Drawing.SizeF = drawing.MeasureString("A", Obj.Font)


            Do
                M_FontSize += 0.5
                Dim MeasureFont As New Font(Obj.Font.Name, M_FontSize, Obj.Font.Style)
                Dim WordSize As System.Drawing.SizeF = drawing.MeasureString(Obj.Text, MeasureFont)
                MeasureFont.Dispose()

                Dim StretchY As Single = Obj.Height / WordSize.Height
                Dim StretchX As Single = Obj.Width / WordSize.Width
                ' Estimated line count: the "A" width times the character count, divided by the
                ' usable width, never below 2. For example, 10 pixels x 19 characters / 95 gives
                ' 2.
                AvgCharWidht = (CharSize.Width * Obj.Text.Length) / MaxCharWidth
                If AvgCharWidht < 2 Then AvgCharWidht = 2

                ' Because And binds tighter than Or, the overflow test reads: too large, or (too
                ' wide and the label height holds no more text heights than the estimated lines),
                ' or too tall.
                If Obj.MaximumSize.Width <> 0 And (M_FontSize > 22 Or MaxCharWidth < WordSize.Width And StretchY <= AvgCharWidht Or
                    MaxWordHeight < WordSize.Height) Then
                    drawing.Dispose()
                    img.Dispose()
                    Exit Sub
                Else
                    ' The old font is disposed only after the label holds the new one, so the
                    ' label never points at a disposed font.
                    Dim OldFont As Font = Obj.Font
                    Obj.Font = New Font(Obj.Font.FontFamily, M_FontSize, Obj.Font.Style)
                    OldFont.Dispose()
                End If
            Loop

        Catch ex As Exception
            Mod_Message.ShowErrorMsg(ex.Message, "Button-ManageFontSize")
        End Try
    End Sub

    ''' <summary>
    ''' Tiles with item code -99 or named "&lt;&lt;Empty&gt;&gt;" (compared case-insensitively)
    ''' ignore presses. An on-off tile flips its state. Any other tile toggles between its raised
    ''' and pressed look, and Obj_MouseUp calls this a second time to undo it.
    ''' </summary>
    Private Sub Obj_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            If Val(Prop_Item_Code) = -99 _
                Or Me.Name.ToUpper = "<<Empty>>".ToUpper Then
                Exit Sub
            End If

            If Prop_Button_Type = Enum_ButtonType.Table Or
                 Prop_Button_Type = Enum_ButtonType.Delivery_Order Or
                Prop_Button_Type = Enum_ButtonType.Takeaway_Order Then
                If Not ChkOffline() Then
                End If
            End If

            Dim Sw As Integer
            Dim Fnt As Font
            Dim _FontStyle As FontStyle
            Dim _FontSize As Single
            Dim Raise As Boolean

            If Prop_IsOnOff = True Then
                Raise = True
                Prop_IsOn = Not Prop_IsOn 'Toggle
                Set_Colour_OnOff()
            Else
                Dim T As Color
                Dim M As Color
                ' A single border marks the pressed state. Leaving it restores a borderless panel
                ' with the normal colour order. Entering it draws the two gradient colours
                ' swapped, so the shading appears inverted.
                If Me.BorderStyle = BorderStyle.FixedSingle Then
                    Sw = BorderStyle.None
                    T = If(Prop_IsGradient, Me.BackColour_2, Me.BackColour_1)
                    M = Me.BackColour_1
                    Raise = True
                Else
                    Sw = BorderStyle.FixedSingle
                    T = Me.BackColour_1
                    M = Me.BackColour_2
                    Raise = False
                End If

                Me.BorderStyle = Sw
                Me.BackColour1 = M
                Me.BackColour2 = T

                '// Object Point Lbl_Image / Lbl_Item.. etc...
                For i As Integer = 0 To Me.Controls.Count - 1
                    Fnt = Me.Controls(i).Font
                    _FontStyle = FontStyle.Regular
                    _FontSize = Fnt.Size * 1.25
                    If Fnt.Bold = False Then
                        _FontStyle = FontStyle.Bold
                        _FontSize = Fnt.Size * 0.8
                    End If
                    Me.Controls(i).Font = New Font(Fnt.Name, _FontSize, _FontStyle)
                Next
            End If

            If Raise = True Then
                If _Trigger_Event = False Then
                End If
            End If

        Catch ex As Exception
            Mod_Message.ShowErrorMsg(ex.Message, "Button-Obj_MouseDown")
        End Try
    End Sub
    ''' <summary>
    ''' On-off tiles already toggled on mouse-down, so only momentary tiles continue here. It first
    ''' re-runs Obj_MouseDown to release the pressed look, then refreshes the status of table and
    ''' order tiles.
    ''' </summary>
    Private Sub Obj_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            If Prop_IsOnOff = True Then
                Exit Sub
            End If

            Obj_MouseDown(sender, e)
            If Val(Prop_Item_Code) = -99 _
                Or Me.Name.ToUpper = "<<Empty>>".ToUpper Then
                Exit Sub
            End If

            If Prop_Button_Type = Enum_ButtonType.Table Or
                Prop_Button_Type = Enum_ButtonType.Delivery_Order Or
                Prop_Button_Type = Enum_ButtonType.Takeaway_Order Then
                If Not ChkOffline() Then
                    Sync_ElapsedTime()
                End If
            End If

        Catch ex As Exception
            Mod_Message.ShowErrorMsg(ex.Message, "Button-Obj_MouseUp")
        End Try
    End Sub

    ''' <summary>
    ''' Hooked to the panel and to every label, so a click anywhere on the tile raises the selection
    ''' event, except on placeholder tiles.
    ''' </summary>
    Private Sub Obj_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If Val(Prop_Item_Code) = -99 _
                Or Me.Name.ToUpper = "<<Empty>>".ToUpper Then
            Exit Sub
        End If
        RaiseEvent Button_Selected(Me, Prop_DView)
    End Sub

    ''' <summary>
    ''' Lets keyboard handling drive the tile: True for key down and False for key up. A repeat of
    ''' the last state does nothing. For the Caps Lock tile the release is only recorded, so it
    ''' toggles once per keystroke. Other tiles go through the same press path as the mouse, once
    ''' per state change.
    ''' </summary>
    Public Sub Trigger_Button_Click(ByVal Block_KeyDown As Boolean)
        If _Block_KeyDown = Block_KeyDown Then Exit Sub

        _Block_KeyDown = Block_KeyDown
        If Me.Name = Keys.Capital.ToString And Block_KeyDown = False Then Exit Sub

        _Trigger_Event = True
        Obj_MouseDown(Me, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        _Trigger_Event = False
    End Sub

    ''' <summary>
    ''' GreenYellow text marks an on-off tile as on; otherwise the configured foreground colour
    ''' returns.
    ''' </summary>
    Private Sub Set_Colour_OnOff()
        If Prop_IsOn Then
            Me.ForeColor = Color.GreenYellow
        Else
            Me.ForeColor = Prop_ForeColour
        End If
    End Sub

#End Region

#Region " Sync Process "

    Private Delegate Sub MyDelegate()
    ''' <summary>
    ''' Runs Show_ElapsedTime on the control's UI thread through Invoke, which waits until it
    ''' finishes. The flag blocks a second refresh from starting while one is in progress. If Invoke
    ''' itself throws, the flag is cleared here, because Show_ElapsedTime never ran to clear it.
    ''' </summary>
    Private Sub Sync_ElapsedTime()
        Try
            If _Timer_Running = False Then
                _Timer_Running = True
                Invoke(New MyDelegate(AddressOf Show_ElapsedTime))
            End If
        Catch ex As Exception
            _Timer_Running = False
        End Try

    End Sub

    ''' <summary>
    ''' Fetches the current order row for this tile through a stored procedure and stores it in
    ''' DView. It writes the elapsed time into the time label and, when status or count changed, the
    ''' status text and theme colours. The tile's Name serves as the table number or customer code
    ''' argument.
    ''' </summary>
    Private Sub Show_ElapsedTime()
        Try
            Dim _Seq_Name As String = "sp_table_status"
            Dim _Arg_Name As String = "@Table_No"
            Dim _Arg_Type As String = "int"
            Dim _Arg_Value As String = Me.Name

            ' The cached result table is dropped first, so the new DataView reads only this
            ' query's rows.
            Con.Remove_DataTable("Mast_Table_Time", False)

            If Prop_Button_Type = Enum_ButtonType.Delivery_Order Then
                _Seq_Name = "sp_DeliveryOrder_status"
                ' Argument names, types and values are comma-separated lists that line up by
                ' position. Order tiles pass their name as the code and an empty second value.
                _Arg_Name = "@Cust_Code,@Cust_Name"
                _Arg_Type = "int,Varchar"
                _Arg_Value = Me.Name & ","
            ElseIf Prop_Button_Type = Enum_ButtonType.Takeaway_Order Then
                _Seq_Name = "sp_TakeawayOrder_status"
                _Arg_Name = "@Cust_Code,@Cust_Name"
                _Arg_Type = "int,Varchar"
                _Arg_Value = Me.Name & ","
            End If
            Con.Fill_DataSet_Sp(_Seq_Name,
                                                    "Mast_Table_Time",
                                                     _Arg_Name,
                                                    _Arg_Type,
                                                    _Arg_Value,
                                                    False)
            With Lbl_Time
                .Text = ""

                Prop_DView = New DataView(Con.Con_DataSet.Tables("Mast_Table_Time"), "", "", DataViewRowState.CurrentRows)
                If Prop_DView.Count = 0 Then
                    Exit Sub
                Else

                    ' Only statuses above 1 show a time; otherwise the label stays blank.
                    If Val(Prop_DView(0).Item("Bill_Status") & "") > 1 Then
                        Dim Td As TimeSpan
                        Dim Tt As DateTime

                        Tt = GetSqlDateTime()
                        ' Round-tripping the server time through its default string form drops the
                        ' fractional seconds before the subtraction.
                        Tt = DateTime.Parse(Tt.ToString)
                        Td = Tt.Subtract(DateTime.Parse(Prop_DView(0).Item("Bill_Time") & ""))

                        .Text = "00:00"
                        ' Produces hours:minutes, for example 1 h 5 min gives "01:05", 7 min gives
                        ' "00:07" and under a minute gives "00:00". TimeSpan.Hours is 0–23, so
                        ' whole days are not shown: 25 hours reads "01:00".
                        If Val(Td.Minutes) > 0 Then .Text = "00:" & Format(Td.Minutes, "#00")
                        If Val(Td.Hours) > 0 Then .Text = Format(Td.Hours, "#00") & ":" & Format(Td.Minutes, "#00")
                    End If
                End If
            End With

            If Prop_Ticket_Status = Val(Prop_DView(0).Item("Bill_Status") & "") And
                Prop_Ticket_Count = Val(Prop_DView(0).Item("Bill_Count") & "") Then
                Exit Sub
            Else
                Prop_Ticket_Status = Val(Prop_DView(0).Item("Bill_Status") & "")
                Prop_Ticket_Count = Val(Prop_DView(0).Item("Bill_Count") & "")
                With Lbl_Selling
                    .Text = ""
                    If Val(Prop_DView(0).Item("Bill_Status") & "") = 2 Then
                        .Text = "Occupied"
                    ElseIf Val(Prop_DView(0).Item("Bill_Status") & "") = 3 Then
                        .Text = "Pending"
                    End If


                    ' The count is appended only to a non-empty status with more than one order,
                    ' for example status 2 with count 3 reads "Occupied (3)".
                    If .Text <> "" And Val(Prop_DView(0).Item("Bill_Count") & "") > 1 Then
                        .Text &= " (" & Val(Prop_DView(0).Item("Bill_Count") & "") & ")"
                    End If
                End With

                ' Both the stored colours and the panel are updated, so later presses, which read
                ' the stored colours, keep the status colouring. Status 2 uses the occupied theme,
                ' 3 the payment theme, and anything else the available theme.
                If Val(Prop_DView(0).Item("Bill_Status") & "") = 2 Then
                    Prop_BackColour_1 = MyTheme.UserColourTableOcuBackColor1
                    Prop_BackColour_2 = MyTheme.UserColourTableOcuBackColor2
                    Prop_ForeColour = MyTheme.UserColourTableOcuForeColor

                    Me.BackColour1 = Prop_BackColour_1
                    Me.BackColour2 = Prop_BackColour_2
                    Me.ForeColor = Prop_ForeColour

                ElseIf Val(Prop_DView(0).Item("Bill_Status") & "") = 3 Then
                    Prop_BackColour_1 = MyTheme.UserColourTablePaymBackColor1
                    Prop_BackColour_2 = MyTheme.UserColourTablePaymBackColor2
                    Prop_ForeColour = MyTheme.UserColourTablePaymForeColor

                    Me.BackColour1 = Prop_BackColour_1
                    Me.BackColour2 = Prop_BackColour_2
                    Me.ForeColor = Prop_ForeColour
                Else
                    Prop_BackColour_1 = MyTheme.UserColourTableAvailBackColor1
                    Prop_BackColour_2 = MyTheme.UserColourTableAvailBackColor2
                    Prop_ForeColour = MyTheme.UserColourTableAvailForeColor

                    Me.BackColour1 = Prop_BackColour_1
                    Me.BackColour2 = Prop_BackColour_2
                    Me.ForeColor = Prop_ForeColour
                End If
            End If

            _Timer_Running = False
        Catch ex As Exception
            _Timer_Running = False
            Dim MSG = ex.Message
            ' A failure whose message mentions an already open data reader is dropped silently;
            ' every other error is shown with the tile's name.
            If InStr(MSG.ToLower, "already an open datareader".ToLower) > 0 Then
            Else
                Mod_Message.ShowErrorMsg(MSG, Me.Name & " - Show_ElapsedTime")
            End If
        Finally
            ' The Finally block clears the guard on every exit path, including the early Exit Sub
            ' when the query returns no rows.
            _Timer_Running = False
        End Try
    End Sub


#End Region

End Class
