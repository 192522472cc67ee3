' Collects the IMEI, battery, charger and serial numbers for one stock item. In Nt_Serial_In mode
' it captures many units into a grid; in Nt_Serial_Out mode it looks up a single unit. The caller
' sets the properties before showing the form. Load then sizes the form and grid, builds one label
' and text box per enabled field, reloads any earlier wrap string into the grid, and focuses the
' first field. Add and Done check the text boxes against the grid and the Mast_item_serial table
' and append rows; Done also packs the grid into Mod_Serialized.Prop_wrapstring before closing.
Imports ZendeNo

Public Class FrmSerialized

    ''' <summary>
    ''' Chooses the layout and the flow, and is compared against Nt_Serial_In and Nt_Serial_Out
    ''' throughout. Any other value skips form sizing, field creation and button wiring.
    ''' </summary>
    Dim Prop_Tran_Type As ClsTransaction.Transaction
    Dim Prop_Item_Code As Integer
    ''' <summary>
    ''' Expected quantity. In In mode the grid row count must equal it before Escape or Done closes
    ''' the form; in Out mode any value above 1 is refused by Done.
    ''' </summary>
    Dim Prop_Row_count As Integer
    ''' <summary>
    ''' Serialized rows handed in by the caller. When it is non-empty at Load, Parse_Ser_String
    ''' turns it back into grid rows; Cancel blanks it.
    ''' </summary>
    Public Prop_Wrap_String As String
    Dim Prop_Item_Name As String
    Dim Prop_Serial_Tran_Type As Integer
    ''' <summary>
    ''' Requested screen position. A value of 0 keeps the default position; any other value makes
    ''' Designform move the form there and pull it back if it would run off the primary screen.
    ''' </summary>
    Dim Prop_Top As Long
    Dim Prop_Left As Long
    ''' <summary>
    ''' Only forwarded by this form, to Validate_Textboxes and Check_sales_Duplicate_validation.
    ''' </summary>
    Dim Prop_Tmp_Dw As New DataView
    ''' <summary>
    ''' Field switches: a value of exactly 1 makes Create_Control build that field's label and text
    ''' box, and any other value leaves the field out.
    ''' </summary>
    Dim Prop_Imei As Integer
    Dim Prop_Battery As Integer
    Dim Prop_charger As Integer
    Dim Prop_Serial As Integer
    ''' <summary>
    ''' Number of passes Create_Control makes when laying out fields. With fewer passes than
    ''' switches set to 1, the later fields are never built; extra passes add controls with no name.
    ''' </summary>
    Dim prop_count As Integer
    ''' <summary>
    ''' Holds the Ser_No of the last saved row removed with the Delete key; Dgv_Keydown only writes
    ''' it when that Ser_No is non-zero.
    ''' </summary>
    Dim Edit_SerNo As Long
    ''' <summary>
    ''' Shows the quantity and item name under the form heading, and its bounds anchor the grid and
    ''' the field rows.
    ''' </summary>
    Dim LblTitle As New Label
    Dim lblQty As New Label
    ''' <summary>
    ''' Text preloaded into the Imei text box when Out mode builds it.
    ''' </summary>
    Dim Prop_Imei_Number As String

    Public Tran_Type As ClsTransaction.Transaction
    '------------------------------------------------ COMMON VARIABLES FOR SERIAL PROJECT
    Public Const Col_Split As String = "@@"               'COLUMN DELIMITER
    Public Const Row_Split As String = "##"
    ''' <summary>
    ''' Set by Designform to 106 for In mode and 107 for Out mode.
    ''' </summary>
    Dim ScreenCode As Integer
    Dim ActionType As String
    ''' <summary>
    ''' All three buttons share Updt_Click, which tells them apart by Name, so Add, Done and Exit
    ''' must stay distinct.
    ''' </summary>
    Dim Butadd As New Button
    Dim Butupdt As New Button
    Dim ButExit As New Button
    ''' <summary>
    ''' One row per unit. It is the only store of entered units until Done packs it into the wrap
    ''' string.
    ''' </summary>
    Dim Dgv_Serial As New Bp_Dgv
    '------------------------------------------------ Flex_Serial Control
    Dim Flex_Ser_Sno = "Flex_Ser_Sno"
    Dim Flex_Ser_Serno = "Flex_Ser_Serno"
    Dim Flex_Ser_ItemCode = "Flex_Ser_ItemCode"
    Dim Flex_Ser_Imei_No = "Flex_Ser_Imei_No"
    Dim Flex_Ser_Battery_No = "Flex_Ser_Battery_No"
    Dim Flex_Ser_Charger_No = "Flex_Ser_Charger_No"
    Dim Flex_Ser_Serial_No = "Flex_Ser_Serial_No"
    Dim Flex_Ser_Serial_Status = "Flex_Ser_Serial_Status"

    ''' <summary>
    ''' Must match the eight column indices below (0 to 7). Parse_Ser_String also needs at least
    ''' this many fields in every record.
    ''' </summary>
    Dim Flex_Ser_Columns As Integer = 8
    '----------------------------------------------------------------------------------
    Dim FlexSer_Sno As Integer = 0
    Dim FlexSer_Serno As Integer = 1
    Dim FlexSer_ItemCode As Integer = 2
    Dim FlexSer_Imei_No As Integer = 3
    Dim FlexSer_Battery_No As Integer = 4
    Dim FlexSer_Charger_No As Integer = 5
    Dim FlexSer_Serial_No As Integer = 6
    Dim FlexSer_Serial_Status As Integer = 7


    ''' <summary>
    ''' Must be set before the form is shown, because Load reads it to pick the layout.
    ''' </summary>
    Public Property Transaction_Type() As ClsTransaction.Transaction
        Get
            Return Prop_Tran_Type
        End Get
        Set(ByVal value As ClsTransaction.Transaction)
            Prop_Tran_Type = value
        End Set
    End Property


    ''' <summary>
    ''' Kept as an Integer and cast back to the enumeration on read.
    ''' </summary>
    Public Property Serial_Transaction_Type() As ClsTransaction.Transaction
        Get
            Return CType(Prop_Serial_Tran_Type, ClsTransaction.Transaction)
        End Get
        Set(ByVal value As ClsTransaction.Transaction)
            Prop_Serial_Tran_Type = value
        End Set
    End Property

    Public Property Prop_Itemcode() As Integer
        Get
            Return Prop_Item_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Item_Code = value
        End Set
    End Property


    ''' <summary>
    ''' Same backing value as Prop_Row_count, which the form's own code reads directly.
    ''' </summary>
    Public Property prop_rowscount() As Integer
        Get
            Return Prop_Row_count
        End Get
        Set(ByVal value As Integer)
            Prop_Row_count = value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the same string as the public field Prop_Wrap_String.
    ''' </summary>
    Public Property prop_wrapString() As String
        Get
            Return Prop_Wrap_String
        End Get
        Set(ByVal value As String)
            Prop_Wrap_String = value
        End Set
    End Property

    Public Property Prop_Itemname() As String
        Get
            Return Prop_Item_Name
        End Get
        Set(ByVal value As String)
            Prop_Item_Name = value
        End Set
    End Property
    Public Property Form_Top() As Long
        Get
            Return Prop_Top
        End Get
        Set(ByVal value As Long)
            Prop_Top = value
        End Set
    End Property

    Public Property Form_Left() As Long
        Get
            Return Prop_Left
        End Get
        Set(ByVal value As Long)
            Prop_Left = value
        End Set
    End Property


    Public Property Prop_Imei_No() As String
        Get
            Return Prop_Imei_Number
        End Get
        Set(ByVal value As String)
            Prop_Imei_Number = value
        End Set
    End Property

    Public Property Tmp_dw() As DataView
        Get
            Return Prop_Tmp_Dw
        End Get
        Set(ByVal value As DataView)
            Prop_Tmp_Dw = value
        End Set
    End Property
    ''' <summary>
    ''' The four switches are passed to Create_Control by value, so clearing them while building
    ''' controls leaves these properties unchanged.
    ''' </summary>
    Public Property Imei() As Integer
        Get
            Return Prop_Imei
        End Get
        Set(ByVal value As Integer)
            Prop_Imei = value
        End Set
    End Property
    Public Property Battery() As Integer
        Get
            Return Prop_Battery
        End Get
        Set(ByVal value As Integer)
            Prop_Battery = value
        End Set
    End Property
    Public Property charger() As Integer
        Get
            Return Prop_charger
        End Get
        Set(ByVal value As Integer)
            Prop_charger = value
        End Set
    End Property
    Public Property serial() As Integer
        Get
            Return Prop_Serial
        End Get
        Set(ByVal value As Integer)
            Prop_Serial = value
        End Set
    End Property
    ''' <summary>
    ''' Passed to Create_Control as its count argument.
    ''' </summary>
    Public Property count() As Integer
        Get
            Return prop_count
        End Get
        Set(ByVal value As Integer)
            prop_count = value
        End Set
    End Property

    ''' <summary>
    ''' Escape closes the form only when the grid holds exactly the expected quantity. Otherwise it
    ''' warns with both counts and returns focus to the grid. This path never writes
    ''' Mod_Serialized.Prop_wrapstring.
    ''' </summary>
    Private Sub FrmSerialized_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.Escape Then
                If Dgv_Serial.RowCount = Prop_Row_count Then
                    ExitScreen()
                Else
                    Bp_Confirm("Received Qty (" & prop_rowscount & ") And Entered Qty(" & Dgv_Serial.Rows.Count & ") are not same", "MisMatch", MessageBoxIcon.Information)
                    Dgv_Serial.Focus()
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmSerialized_KeyDown", ex)
        End Try
    End Sub

    Private Sub FrmSerialized_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Try
            ' Releasing Shift, Ctrl or Alt (Keys.Menu) resets the shared functkeypost flag to 0.
            If e.KeyCode = Keys.ShiftKey Or e.KeyCode = Keys.ControlKey Or e.KeyCode = Keys.Menu Then
                functkeypost = 0
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmAgent_KeyUp", ex)
        End Try
    End Sub

    Public Sub Parse_Ser_String(ByVal ser_string As String)
        Try
            Dim ser_string_split() As String = Split(ser_string, Col_Split)
            For FlexRow As Integer = 0 To ser_string_split.Length - 2
                With Dgv_Serial
                    ' Set to the record count on every pass; only the first pass changes it.
                    .RowCount = ser_string_split.Length - 1
                    Dim Col_Values() As String = Split(ser_string_split(FlexRow), Row_Split)
                    ' A grid still at one column is widened to the full column count; Designform
                    ' normally sets this already.
                    If .ColumnCount = 1 Then .ColumnCount = Flex_Ser_Columns
                    ' Sno is recomputed rather than read from the record, so numbering always runs
                    ' from 1 in record order.
                    .Item(FlexSer_Sno, FlexRow).Value = FlexRow + 1
                    .Item(FlexSer_Serno, FlexRow).Value = Col_Values(FlexSer_Serno)
                    .Item(FlexSer_ItemCode, FlexRow).Value = Col_Values(FlexSer_ItemCode)
                    .Item(FlexSer_Imei_No, FlexRow).Value = Col_Values(FlexSer_Imei_No)
                    .Item(FlexSer_Battery_No, FlexRow).Value = Col_Values(FlexSer_Battery_No)
                    .Item(FlexSer_Charger_No, FlexRow).Value = Col_Values(FlexSer_Charger_No)
                    .Item(FlexSer_Serial_No, FlexRow).Value = Col_Values(FlexSer_Serial_No)
                    .Item(FlexSer_Serial_Status, FlexRow).Value = Col_Values(FlexSer_Serial_Status)
                End With
            Next
            ' In Out mode the first grid row is copied back into the matching text boxes. This
            ' needs at least one parsed row.
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Serial_Out Then
                For Each ctrl As Control In Me.Controls
                    If ctrl.[GetType]() Is GetType(Bp_TextBox) Then
                        If ctrl.Name.ToUpper = "Imei".ToUpper Then
                            ctrl.Text = Dgv_Serial.Item(FlexSer_Imei_No, 0).Value
                        ElseIf ctrl.Name.ToUpper = "Battery".ToUpper Then
                            ctrl.Text = Dgv_Serial.Item(FlexSer_Battery_No, 0).Value
                        ElseIf ctrl.Name.ToUpper = "Charger".ToUpper Then
                            ctrl.Text = Dgv_Serial.Item(FlexSer_Charger_No, 0).Value
                        ElseIf ctrl.Name.ToUpper = "Serial".ToUpper Then
                            ctrl.Text = Dgv_Serial.Item(FlexSer_Serial_No, 0).Value
                        End If
                    End If
                Next
            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Check_Item_Inventory_Exists", ex)
        End Try
    End Sub
    Private Sub FrmSerialized_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.MaximizeBox = False
        ' Order matters here. Designform sizes the form and grid before Create_Control lays fields
        ' out from those sizes. SetThemes runs once every control exists. The wrap string is
        ' parsed only after the Out text boxes exist, so they can be filled. Focus is set last.
        Designform()
        ' Arguments follow the parameter order Imei, Charger, Battery, Serial, count.
        Create_Control(Prop_Imei, Prop_charger, Prop_Battery, Prop_Serial, prop_count)
        SetThemes(Me)
        If Prop_Wrap_String <> "" Then
            Parse_Ser_String(Prop_Wrap_String)
        End If
        Ctrl_Focus()
    End Sub

    ''' <summary>
    ''' Sizes and places the form for the mode, sets the heading text and builds the eight grid
    ''' columns. Errors here are shown with MsgBox rather than ShowErrorMsg.
    ''' </summary>
    Sub Designform()
        Try
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Serial_In Then
                Me.Width = 900
                Me.Height = 600
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Serial_Out Then
                Me.Width = 500
                Me.Height = 300
            End If

            If Prop_Top <> 0 Then
                Me.Top = Prop_Top
                ' Example: a Top of 700 with a 600-high form on a 1080-high screen gives 1300 >
                ' 1080, so Top becomes 700 - 600 - 25 = 75 and the form opens above the requested
                ' point.
                If Me.Top + Me.Height > Screen.PrimaryScreen.Bounds.Height Then
                    Me.Top = Me.Top - Me.Height - 25
                End If
            End If
            If Prop_Left <> 0 Then
                Me.Left = Prop_Left
                ' Same idea horizontally: a Left of 1200 with a 900-wide form on a 1920-wide
                ' screen becomes 300, so the right edge lands on the requested point.
                If Me.Left + Me.Width > Screen.PrimaryScreen.Bounds.Width Then
                    Me.Left = Me.Left - Me.Width
                End If
            End If


            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Serial_In Then
                ScreenCode = 106
                Set_FormHead_Label(Lblformhead, Me.Width, "Serialized In")
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Serial_Out Then
                ScreenCode = 107
                Set_FormHead_Label(Lblformhead, Me.Width, "Serialized Out")
            End If

            '----------- Flex_Control Initialize
            '------------------------------------------------------- Flex_Config

            With Dgv_Serial
                .Parent = Lblformhead.Parent
                .Top = LblTitle.Top + LblTitle.Height + 75
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
                .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
                .CellBorderStyle = DataGridViewCellBorderStyle.None
                .BorderStyle = BorderStyle.FixedSingle
                .RowHeadersVisible = False
                .RowTemplate.MinimumHeight = 25
                .Restrict_New_Rows = True
                .Track_Current_Row = True
                .Left = 1
                .RowCount = 0
                .ColumnCount = Flex_Ser_Columns
                .Width = Me.Width - 20
                ' Leaves 90 pixels under the grid for the Done and Cancel buttons, which In mode
                ' places 10 pixels below it.
                .Height = Me.Height - (.Top + 90)


                With .Columns(FlexSer_Sno)
                    .Tag = "DISABLED"
                    .Name = Flex_Ser_Sno
                    .HeaderText = "Sno"
                    ' Visible widths add up to 0.116 + 3 × 0.22 + 0.218 = 0.994 of the grid width,
                    ' and the hidden columns get no width. With the In grid at 880 pixels this
                    ' gives 102, 194, 194, 194 and 192.
                    .Width = Dgv_Serial.Width * 0.116
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With


                With .Columns(FlexSer_Serno)
                    .Tag = "DISABLED"
                    .Name = Flex_Ser_Serno
                    .HeaderText = "SerialNo"
                    ' Serno and ItemCode are hidden but still filled by Insert_New_Record and
                    ' Parse_Ser_String.
                    .Visible = False
                    .DefaultCellStyle.WrapMode = DataGridViewTriState.True
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(FlexSer_ItemCode)
                    .Tag = "DISABLED"
                    .Name = Flex_Ser_ItemCode
                    .HeaderText = "ItemCode"
                    .Visible = False
                    .DefaultCellStyle.WrapMode = DataGridViewTriState.True
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.WrapMode = DataGridViewTriState.True
                End With

                With .Columns(FlexSer_Imei_No)
                    .Tag = "TABSTOPREADONLY"
                    .Name = Flex_Ser_Imei_No
                    .HeaderText = "Imei No"
                    .Width = Dgv_Serial.Width * 0.22
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With


                With .Columns(FlexSer_Battery_No)
                    .Tag = "TABSTOPREADONLY"
                    .Name = Flex_Ser_Battery_No
                    .HeaderText = "Battery No"
                    .Width = Dgv_Serial.Width * 0.22
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With


                With .Columns(FlexSer_Charger_No)
                    .Tag = "TABSTOPREADONLY"
                    .Name = Flex_Ser_Charger_No
                    .HeaderText = "Charger No"
                    .Width = Dgv_Serial.Width * 0.22
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(FlexSer_Serial_No)
                    .Tag = "TABSTOPREADONLY"
                    .Name = Flex_Ser_Serial_No
                    .HeaderText = "Serial No"
                    .Width = Dgv_Serial.Width * 0.218
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                End With

                With .Columns(FlexSer_Serial_Status)
                    .Tag = "DISABLED"
                    .Name = FlexSer_Serial_Status
                    .HeaderText = "Serial Status"
                    ' Hidden, but Dgv_Keydown reads it to decide whether a row may be deleted.
                    .Visible = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                .Sno_Name = Flex_Ser_Sno
                .First_Column = Flex_Ser_Imei_No

                ' Hooked once here, so Designform must run only once per form instance or each
                ' Delete would be handled twice.
                AddHandler Dgv_Serial.KeyDown, AddressOf Dgv_Keydown

                ' In Out mode the grid is still built and receives the looked-up row, but it stays
                ' hidden and is pinned to the bottom of the client area.
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Serial_Out Then
                    .Top = ClientSize.Height - .Height
                    .ScrollBars = ScrollBars.Vertical
                    Dgv_Serial.Visible = False
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Selects the first of the four named text boxes in the form's control order, which is the
    ''' order Create_Control added them, and stops there. Labels with the same names fail the type
    ''' check. If no such text box exists, focus stays where it was.
    ''' </summary>
    Sub Ctrl_Focus()
        Dim Ctrl_Imei As Integer
        Dim Ctrl_Battery As Integer
        Dim Ctrl_Charger As Integer
        Dim Ctrl_Serial As Integer

        Try
            For Each ctrl As Control In Me.Controls
                If ctrl.[GetType]() Is GetType(Bp_TextBox) Then
                    If ctrl.Name.ToUpper = "Imei".ToUpper Then
                        Ctrl_Imei = 1
                        ctrl.Select()
                        Exit Sub
                    ElseIf ctrl.Name.ToUpper = "Battery".ToUpper Then
                        Ctrl_Battery = 1
                        ctrl.Select()
                        Exit Sub
                    ElseIf ctrl.Name.ToUpper = "Charger".ToUpper Then
                        Ctrl_Charger = 1
                        ctrl.Select()
                        Exit Sub
                    ElseIf ctrl.Name.ToUpper = "Serial".ToUpper Then
                        Ctrl_Serial = 1
                        ctrl.Select()
                        Exit Sub
                    End If
                End If
            Next
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Ctrl_Focus", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the title, then one label and text box per field, then the buttons. Each loop pass
    ''' takes the first switch still equal to 1, in the order Imei, Charger, Battery, Serial, and
    ''' clears it. As a result the fields always appear in that order. Passes left over once every
    ''' switch is consumed still add a label and text box with no name, and the name-based lookups
    ''' elsewhere ignore them.
    ''' </summary>
    Sub Create_Control(ByVal Imei As Integer, ByVal Charger As Integer, ByVal Battery As Integer, ByVal Serial As Integer, ByVal count As Integer)
        Dim Imei_width As Integer
        Dim Lbl_WidthTop As Integer
        Dim Lbl_Width As Integer
        Dim Txt_Width As Integer
        Try
            ' Invisible template that is never shown; each field label copies its position, font
            ' and alignment.
            Dim Lbl_SpaceHolder As New Label

            '=========================================LblTitle Property Initialize
            With LblTitle
                .Parent = Me
                .Left = 0
                .Top = Lblformhead.Top + Lblformhead.Height
                .AutoSize = False
                .Width = Lblformhead.Width
                .Font = New Font("verdana", 9, FontStyle.Bold)
                .TextAlign = ContentAlignment.MiddleLeft
                .BackColor = Color.White
                .BorderStyle = BorderStyle.FixedSingle
                .Height = 25
            End With

            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Serial_In Then

                ' Produces a title such as " 5 Qty, " followed by the item name.
                LblTitle.Text = " " & Prop_Row_count & " Qty, " & Prop_Item_Name

                '=========================================Lbl_SpaceHolder Property Initialize
                With Lbl_SpaceHolder
                    .Parent = Me
                    .Left = 1
                    .Top = LblTitle.Top + LblTitle.Height + 3
                    .AutoSize = False
                    .Width = .Parent.ClientSize.Width * 0.17
                    .Visible = False
                    .Font = New Font("Verdana", 8, FontStyle.Regular)
                    .TextAlign = ContentAlignment.MiddleLeft
                End With

                With Butadd
                    .Parent = Me
                    .Name = "Add"
                    .Text = "Add"
                    .Font = New Font("Verdana", 9, FontStyle.Bold)
                    .Width = 150
                    .Left = Dgv_Serial.Width - .Width
                    .Height = 35
                    .Top = Lbl_SpaceHolder.Top + Lbl_SpaceHolder.Height - 7
                    .BackColor = System.Drawing.Color.White
                End With

                ' Add goes to the same handler as Done and Cancel; Updt_Click branches on the
                ' sender's Name.
                AddHandler Butadd.Click, AddressOf Me.Updt_Click

                '=========================================Lbl Control Allotment
                For grp1 As Integer = 0 To count - 1
                    Dim Lbl_Els As New Label
                    Dim Txt_Els As New Bp_TextBox
                    '=================================================================================================
                    With Lbl_Els
                        .AutoSize = False
                        ' Splits the space left of the Add button evenly between the fields. With
                        ' the form at 900 and Add at 150, each field gets (900 - 150 - 50) /
                        ' count, for example 350 pixels for two fields.
                        .Width = ((Me.Width - Butadd.Width) - 50) / count
                        .Top = Lbl_SpaceHolder.Top
                        .Parent = Lbl_SpaceHolder.Parent
                        .Font = Lbl_SpaceHolder.Font
                        .TextAlign = Lbl_SpaceHolder.TextAlign
                    End With

                    '=========================================Txt_Dte Property Initialize
                    With Txt_Els
                        .Parent = Lbl_Els.Parent
                        .Top = Lbl_Els.Top + Lbl_Els.Height + 3
                        .Width = Lbl_Els.Width
                        .Font = New Font("verdana", 9, FontStyle.Regular)
                    End With

                    If Imei = 1 Then

                        With Lbl_Els
                            .Name = "Imei"
                            .Text = "Imei No "
                            ' The IMEI field starts at the template's left edge. Imei_width then
                            ' tracks the running right edge for every field type, and each later
                            ' field starts 5 pixels after it. Without an IMEI field, the first
                            ' field starts at 5.
                            .Left = Lbl_SpaceHolder.Left
                        End With
                        With Txt_Els
                            .Left = Lbl_Els.Left
                            .Name = "Imei"
                        End With
                        Imei_width = Lbl_Els.Left + Lbl_Els.Width
                        Imei = 0

                    ElseIf Charger = 1 Then

                        With Lbl_Els
                            .Name = "Charger"
                            .Text = "Charger No "
                            .Left = Imei_width + 5
                        End With
                        With Txt_Els
                            .Left = Lbl_Els.Left
                            .Name = "Charger"
                        End With
                        Imei_width = Lbl_Els.Left + Lbl_Els.Width
                        Charger = 0


                    ElseIf Battery = 1 Then

                        With Lbl_Els
                            .Name = "Battery"
                            .Text = "Battery No "
                            .Left = Imei_width + 5
                        End With
                        With Txt_Els
                            .Left = Lbl_Els.Left
                            .Name = "Battery"
                        End With
                        Imei_width = Lbl_Els.Left + Lbl_Els.Width
                        Battery = 0

                    ElseIf Serial = 1 Then

                        With Lbl_Els
                            .Name = "Serial"
                            .Text = "Serial No "
                            .Left = Imei_width + 5
                        End With
                        With Txt_Els
                            .Left = Lbl_Els.Left
                            .Name = "Serial"
                        End With
                        Imei_width = Lbl_Els.Left + Lbl_Els.Width
                        Serial = 0

                    End If
                    Lbl_Width = Txt_Els.Left + Txt_Els.Width
                    ' Each pass moves the Add button's tab index one past the current text box, so
                    ' after the loop it follows the last field.
                    Butadd.TabIndex = Txt_Els.TabIndex + 1
                Next

                '-----------------------------------------------------Butupdt Property Initialize

                With Butupdt
                    .Parent = Me
                    .Name = "Done"
                    .Text = "&Done"
                    .Font = New Font("Verdana", 9, FontStyle.Bold)
                    .Width = 120
                    .Height = 35
                    ' With the 900-wide In form, Done sits at 900 - 140 = 760 and Cancel 10 pixels
                    ' to its left, at 630.
                    .Left = Me.Width - (.Width + 20)
                    .Top = Dgv_Serial.Top + Dgv_Serial.Height + 10
                    .BackColor = System.Drawing.Color.White
                End With


                AddHandler Butupdt.Click, AddressOf Me.Updt_Click

                '-----------------------------------------ButExit Property Initialize
                With ButExit
                    .Parent = Me
                    .Name = "Exit"
                    .Text = "&Cancel"
                    .Font = New Font("Verdana", 9, FontStyle.Bold)
                    .Width = 120
                    .Height = 35
                    .Left = Butupdt.Left - (.Width + 10)
                    .Top = Butupdt.Top
                    .BackColor = System.Drawing.Color.White
                End With

                AddHandler ButExit.Click, AddressOf Me.Updt_Click
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Serial_Out Then

                LblTitle.Text = " " & Prop_Row_count & " Qty, " & Prop_Item_Name
                '----------------------- Label_legent_control
                Dim Height As Integer = Me.ClientSize.Height - (LblTitle.Top + LblTitle.Height + 15 + 30 + 15) - ((25 * count))
                If count > 1 Then
                    Height = Height / count
                End If
                With Lbl_SpaceHolder
                    .Parent = Me
                    .Left = LblTitle.Top + LblTitle.Height + 15
                    .Top = LblTitle.Top + LblTitle.Height + 15
                    .AutoSize = False
                    .Width = 100
                    .Visible = False
                    .Font = New Font("Verdana", 8, FontStyle.Regular)
                    .TextAlign = ContentAlignment.MiddleRight
                End With
                For var As Integer = 0 To count - 1

                    Dim Lbl_Els As New Label
                    Dim Txt_Els As New Bp_TextBox
                    '=================================================================================================
                    With Lbl_Els
                        .AutoSize = False
                        .Width = Lbl_SpaceHolder.Width
                        .Left = Lbl_SpaceHolder.Left
                        .Parent = Lbl_SpaceHolder.Parent
                        .Font = Lbl_SpaceHolder.Font
                        .Top = Lbl_SpaceHolder.Top
                        .TextAlign = Lbl_SpaceHolder.TextAlign
                    End With

                    '=========================================Txt_Dte Property Initialize
                    With Txt_Els
                        .Parent = Lbl_Els.Parent
                        .Left = Lbl_Els.Right + 10
                        .Width = .Parent.ClientSize.Width * 0.5
                        .Font = New Font("verdana", 9, FontStyle.Regular)
                    End With
                    ' Lbl_WidthTop is the running top for the next field and starts at the
                    ' template's top.
                    If Lbl_WidthTop = 0 Then
                        Lbl_WidthTop = Lbl_Els.Top
                    End If

                    ' The IMEI row uses the template top directly and is preloaded with
                    ' Prop_Imei_No; the other fields take the running top.
                    If Imei = 1 Then

                        With Lbl_Els
                            .Name = "Imei"
                            .Text = "Imei No "
                            .Left = Lbl_SpaceHolder.Left
                        End With
                        With Txt_Els
                            .Name = "Imei"
                            .Top = Lbl_Els.Top
                            .Text = Prop_Imei_No
                        End With
                        Imei = 0
                    ElseIf Charger = 1 Then

                        With Lbl_Els
                            .Name = "Charger"
                            .Text = "Charger No "
                            .Left = Lbl_SpaceHolder.Left
                            .Top = Lbl_WidthTop
                        End With

                        With Txt_Els
                            .Top = Lbl_WidthTop
                            .Name = "Charger"
                        End With

                        Charger = 0


                    ElseIf Battery = 1 Then

                        With Lbl_Els
                            .Name = "Battery"
                            .Text = "Battery No "
                            .Top = Lbl_WidthTop
                        End With

                        With Txt_Els
                            .Top = Lbl_WidthTop
                            .Name = "Battery"
                        End With

                        Battery = 0

                    ElseIf Serial = 1 Then

                        With Lbl_Els
                            .Name = "Serial"
                            .Text = "Serial No "
                            .Top = Lbl_WidthTop
                        End With

                        With Txt_Els
                            .Top = Lbl_WidthTop
                            .Name = "Serial"
                        End With

                        Serial = 0
                    End If
                    ' Advance by the label height plus the gap computed above.
                    Lbl_WidthTop = Lbl_Els.Top + Lbl_Els.Height + Height

                    ' Keeps the text-box width, half the client width, so the buttons below can be
                    ' sized from it.
                    Txt_Width = Txt_Els.Width

                Next
                With Butupdt
                    .Parent = Me
                    .Name = "Done"
                    .Text = "&Done"
                    .Font = New Font("Verdana", 9, FontStyle.Bold)
                    ' Done and Cancel are each half a text box wide and sit side by side. They
                    ' start where the text boxes start and end 15 pixels above the bottom edge.
                    .Width = CInt(Txt_Width / 2)
                    .Left = Lbl_SpaceHolder.Right + 10
                    .Height = 30
                    .Top = .Parent.ClientSize.Height - .Height - 15
                    .BackColor = System.Drawing.Color.White
                End With
                AddHandler Butupdt.Click, AddressOf Me.Updt_Click

                With ButExit
                    .Parent = Me
                    .Name = "Exit"
                    .Text = "&Cancel"
                    .Font = New Font("Verdana", 9, FontStyle.Bold)
                    .Width = Butupdt.Width
                    .Left = Butupdt.Left + Butupdt.Width + 5
                    .Top = Butupdt.Top
                    .Height = 30
                    .BackColor = System.Drawing.Color.White
                End With
                AddHandler ButExit.Click, AddressOf Me.Updt_Click

            End If


        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Create_Control", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when every named text box is filled, no value already appears in the
    ''' grid's matching column, and Validate_Textboxes returns an empty string for the database
    ''' lookup. An empty value or a grid duplicate shows a message, focuses the box and returns
    ''' False; a duplicate is also cleared. Exceptions return False as well. The parameter hides the
    ''' class field of the same name.
    ''' </summary>
    Public Function validate_All_Txtboxes(ByVal Prop_Tran_Type As ClsTransaction.Transaction) As Boolean
        Dim colvalue As Integer
        Try

            Dim Chk_Duplicate As New DataView
            Dim Its_A As Control = New Control()

            Dim Selection_Query As String = ""
            Dim Where_Query As String = ""
            Dim Duplicate_Msg As String = ""
            Dim Input_Name As String = ""
            Dim colname As String = ""
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Serial_In Then
                Selection_Query = "Select Ser_No,Ser_ImEI_No,Ser_Battery_No,Ser_Charger_No,Ser_Serial_No"
                Selection_Query &= " From Mast_item_serial"
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Serial_Out Then
                ' Out mode also reads Ser_Status. Both modes select every row that matches all
                ' entered values.
                Selection_Query = "Select Ser_No,Ser_ImEI_No,Ser_Battery_No,Ser_Charger_No,Ser_Serial_No,Ser_Status"
                Selection_Query &= " From Mast_item_serial "
            End If

            For Each ctrl As Control In CType(Me, Control).Controls
                If ctrl.[GetType]() Is GetType(Bp_TextBox) Then
                    If ctrl.Name.ToUpper = "Imei".ToUpper Or ctrl.Name.ToUpper = "Battery".ToUpper Or ctrl.Name.ToUpper = "Charger".ToUpper Or ctrl.Name.ToUpper = "Serial".ToUpper Then
                        If Where_Query <> "" Then
                            Where_Query &= " and "
                        End If
                        ' Each field adds a clause. For input abc'd in the Imei box this gives
                        ' Ser_IMEI_No = 'ABC''D': the column comes from the upper-cased control
                        ' name, the value is upper-cased and single quotes are doubled. Clauses
                        ' are joined with and, so a row must match every field.
                        Where_Query &= " Ser_" & ctrl.Name.ToUpper & "_No = '" & UCase(ctrl.Text).ToString.Replace("'", "''") & "'"
                        colname = ctrl.Name.ToUpper
                        If ctrl.Name.ToUpper = "Imei".ToUpper Then
                            colvalue = FlexSer_Imei_No
                        ElseIf ctrl.Name.ToUpper = "Battery".ToUpper Then
                            colvalue = FlexSer_Battery_No
                        ElseIf ctrl.Name.ToUpper = "Charger".ToUpper Then
                            colvalue = FlexSer_Charger_No
                        ElseIf ctrl.Name.ToUpper = "Serial".ToUpper Then
                            colvalue = FlexSer_Serial_No
                        End If
                        If Input_Name <> "" Then
                            Input_Name &= vbLf
                        End If
                        ' Builds the marked-up field list passed to Validate_Textboxes, one field
                        ' per line feed, with each value in bold tags.
                        Input_Name &= "      " & colname & " No : <B>" & ctrl.Text & "</B>"
                        Its_A = ctrl
                        ' The empty check runs after the clause is appended; returning False
                        ' discards the query anyway.
                        If ctrl.Text = "" Then
                            Bp_Confirm(colname & " number cannot be empty", "Serial number validation", MessageBoxIcon.Information)
                            ctrl.Focus()
                            Return False
                        End If
                    End If
                    ' Case-insensitive duplicate check against the column of the most recently
                    ' matched field name. It sits outside the name test, so any other Bp_TextBox
                    ' reuses the previous column, which is Sno (index 0) if none has matched yet.
                    With Dgv_Serial
                        For FlexRow As Integer = 0 To Dgv_Serial.RowCount - 1
                            If .Item(colvalue, FlexRow).Value.ToString.ToUpper = ctrl.Text.ToString.ToUpper Then
                                Duplicate_Msg = "<SIZE=10>" & colname & " number <B>" & ctrl.Text & "</B> already found within this list</SIZE>"
                                Bp_Confirm(Duplicate_Msg, "Duplicate Entry", MessageBoxIcon.Warning)
                                ctrl.Text = ""
                                ctrl.Focus()
                                Return False
                            End If
                        Next
                    End With
                End If
            Next

            If Input_Name <> "" Then
                Input_Name = vbLf & vbLf & "<COLOR=RED>" & Input_Name & "</COLOR>" & vbLf & vbLf
            End If
            If Where_Query <> "" Then
                ' With no named text boxes, Where_Query stays empty and the query selects the
                ' whole table.
                Where_Query = " where (" & Where_Query & ")"
            End If
            Sql = Selection_Query
            Sql &= Where_Query
            Con.Remove_DataTable("Serial_Validate")
            Con.Fill_DataSet(Sql, "Serial_Validate")
            Chk_Duplicate = New DataView(Con.Con_DataSet.Tables("Serial_Validate"), "", "", DataViewRowState.CurrentRows)
            ' Any non-empty string returned counts as a failure.
            If Validate_Textboxes(Chk_Duplicate, Tmp_dw, Input_Name, Prop_Tran_Type, Where_Query) <> "" Then
                Return False
            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validate_All_Textboxes", ex)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Shared click handler for Add, Done and Cancel, dispatched on the sender's Name through a
    ''' late-bound call. Add validates and appends one row. Done in In mode closes only at the exact
    ''' expected quantity, after packing the grid into Mod_Serialized.Prop_wrapstring. Done in Out
    ''' mode replaces the grid with the single looked-up unit. Cancel empties the form's own wrap
    ''' string and closes without touching Mod_Serialized.Prop_wrapstring.
    ''' </summary>
    Function Updt_Click(ByVal sender As Object, ByVal e As System.EventArgs) As String
        Try
            Dim Ser_No As Long
            If CType(sender, Object).name = Butadd.Name Then
                If Not validate_All_Txtboxes(Prop_Tran_Type) Then
                    Exit Function
                End If
                Insert_New_Record(Ser_No, "")
            ElseIf CType(sender, Object).name = Butupdt.Name Then
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Serial_In Then
                    With Dgv_Serial
                        ' Done with an empty grid does nothing, not even a warning.
                        If .RowCount > 0 Then
                            If .RowCount = Prop_Row_count Then
                                Mod_Serialized.Prop_wrapstring = Create_WrapString(Dgv_Serial)
                                ExitScreen()
                            Else
                                Bp_Confirm("Received Qty (" & prop_rowscount & ") And Entered Qty(" & Dgv_Serial.Rows.Count & ") Are not Same", "MisMatch", MessageBoxIcon.Information)
                                Dgv_Serial.Focus()
                            End If
                        End If
                    End With
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Serial_Out Then
                    ' Out mode handles one unit at a time. More than one expected unit is refused;
                    ' otherwise the grid is emptied so the lookup below leaves exactly one row.
                    If Prop_Row_count > 1 Then
                        Bp_Confirm("More than 1 qty cannot be entered", "MisMatch", MessageBoxIcon.Information)
                        Dgv_Serial.Focus()
                        Exit Function
                    Else
                        Dgv_Serial.RowCount = 0
                    End If
                    ' The grid was emptied before this check, so a failed validation leaves it
                    ' empty.
                    If Not validate_All_Txtboxes(Prop_Tran_Type) Then
                        Exit Function
                    Else
                        Insert_New_Record(Ser_No, "")
                    End If

                    ' Only a True result from this check packs the wrap string and closes;
                    ' otherwise the form stays open with the row in the grid.
                    If Check_sales_Duplicate_validation(Dgv_Serial, Tmp_dw, "Multple") Then
                        Mod_Serialized.Prop_wrapstring = Create_WrapString(Dgv_Serial)
                        ExitScreen()
                    End If

                End If
            ElseIf CType(sender, Object).name = ButExit.Name Then
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Serial_In Then
                    Dgv_Serial.Rows.Clear()
                    prop_wrapString = ""
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Serial_Out Then
                    Clear_Textbox_Values()
                    Prop_Wrap_String = ""
                End If
                ' Both modes close and dispose after clearing, so the instance cannot be shown
                ' again.
                Me.Close()
                Me.Dispose()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Updt_Click", ex)
        End Try
    End Function

    ''' <summary>
    ''' Closes and disposes without building a wrap string. Done sets Mod_Serialized.Prop_wrapstring
    ''' before calling this.
    ''' </summary>
    Private Sub ExitScreen()
        Try
            Me.Close()
            Me.Dispose()

        Catch ex As Exception
            ShowErrorMsg(Name, "ExitScreen", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the four named text boxes and appends one grid row from them, then clears the boxes
    ''' and moves focus. In mode stores the typed values with status 0. Out mode first looks up the
    ''' Ser_No of an unsold unit (Ser_Status=0) that matches every non-empty field, and stores it in
    ''' Serno.
    ''' </summary>
    Public Sub Insert_New_Record(ByVal Ser_No As Integer, ByVal Imei_Number As String)
        Dim ser_imei As String = ""
        Dim Ser_Battery As String = ""
        Dim Ser_charger As String = ""
        Dim Ser_Serialno As String = ""
        Try
            Dim serial_no As Integer

            ' If two text boxes share a name, the later one in control order wins.
            For Each ctrl As Control In CType(Me, Control).Controls
                If ctrl.[GetType]() Is GetType(Bp_TextBox) Then
                    If ctrl.Name.ToUpper = "Imei".ToUpper Then
                        ser_imei = ctrl.Text
                    ElseIf ctrl.Name.ToUpper = "Battery".ToUpper Then
                        Ser_Battery = ctrl.Text
                    ElseIf ctrl.Name.ToUpper = "Charger".ToUpper Then
                        Ser_charger = ctrl.Text
                    ElseIf ctrl.Name.ToUpper = "Serial".ToUpper Then
                        Ser_Serialno = ctrl.Text
                    End If
                End If
            Next
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Serial_In Then
                With Dgv_Serial
                    ' Idx is the row count before Add, so it is the new row's index, and its Sno
                    ' is Idx + 1.
                    Dim Idx As Integer = .Rows.Count
                    .Rows.Add()
                    .Item(FlexSer_Sno, Idx).Value = Idx + 1
                    .Item(FlexSer_Battery_No, Idx).Value = Ser_Battery
                    .Item(FlexSer_Charger_No, Idx).Value = Ser_charger
                    .Item(FlexSer_Imei_No, Idx).Value = ser_imei
                    .Item(FlexSer_ItemCode, Idx).Value = Prop_Item_Code
                    .Item(FlexSer_Serial_No, Idx).Value = Ser_Serialno
                    If Edit_SerNo <> 0 Then
                        .Item(FlexSer_Serno, Idx).Value = 0
                    Else
                        .Item(FlexSer_Serno, Idx).Value = Edit_SerNo
                    End If
                    .Item(FlexSer_Serial_Status, Idx).Value = 0

                End With
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Serial_Out Then
                ' Only filled fields become conditions, each ending with And so that Ser_Status=0
                ' closes the chain. With only an IMEI of 123, the query is Select Ser_No From
                ' Mast_Item_Serial Where Ser_Imei_no='123' And Ser_Status=0.
                Sql = "Select Ser_No From Mast_Item_Serial Where "

                If ser_imei <> "" Then
                    Sql &= " Ser_Imei_no='" & ser_imei.Replace("'", "''") & "' And "
                End If
                If Ser_Battery <> "" Then
                    Sql &= " Ser_Battery_no='" & Ser_Battery.Replace("'", "''") & "' And "
                End If
                If Ser_charger <> "" Then
                    Sql &= " Ser_Charger_no='" & Ser_charger.Replace("'", "''") & "' And "
                End If
                If Ser_Serialno <> "" Then
                    Sql &= " Ser_Serial_no='" & Ser_Serialno.Replace("'", "''") & "' And"
                End If
                Sql &= " Ser_Status=0"

                ' The result is converted to Integer on assignment.
                serial_no = Con.GetValue(Sql)

                With Dgv_Serial
                    Dim Idx As Integer = .Rows.Count
                    .Rows.Add()
                    .Item(FlexSer_Sno, Idx).Value = Idx + 1
                    .Item(FlexSer_Battery_No, Idx).Value = Ser_Battery
                    .Item(FlexSer_Charger_No, Idx).Value = Ser_charger
                    .Item(FlexSer_Imei_No, Idx).Value = ser_imei
                    .Item(FlexSer_ItemCode, Idx).Value = Prop_Item_Code
                    .Item(FlexSer_Serial_No, Idx).Value = Ser_Serialno
                    .Item(FlexSer_Serno, Idx).Value = serial_no
                    .Item(FlexSer_Serial_Status, Idx).Value = 0

                End With
            End If
            Clear_Textbox_Values()
            ' Once the grid reaches the expected quantity, focus moves to Done; otherwise it
            ' returns to the first field for the next unit.
            If Dgv_Serial.Rows.Count = Prop_Row_count Then
                Butupdt.Select()
            Else
                Ctrl_Focus()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Insert_New_Record", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Blanks every Bp_TextBox on the form. After the loop, Txt_Clr still holds the last control
    ''' enumerated, and SelectNextControl is called on it with nested and wrap turned off.
    ''' Insert_New_Record sets focus again right after calling this.
    ''' </summary>
    Sub Clear_Textbox_Values()
        Dim Txt_Clr As Control
        Try
            For Each Txt_Clr In CType(Me, Control).Controls
                If Txt_Clr.[GetType]() Is GetType(Bp_TextBox) Then
                    Txt_Clr.Text = ""
                End If
            Next
            Txt_Clr.SelectNextControl(Txt_Clr, True, True, False, False)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Clear_all", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Delete removes the current row only when its status is 0; other rows get a "Sold Qty"
    ''' message instead. A non-zero Serno is kept in Edit_SerNo before removal, and then rows from
    ''' the current index down are renumbered.
    ''' </summary>
    Private Sub Dgv_Keydown(sender As Object, e As KeyEventArgs)
        Try
            With Dgv_Serial
                If Dgv_Serial.Rows.Count > 0 Then
                    If (e.KeyCode = Keys.Delete) Then
                        ' Values loaded by Parse_Ser_String are strings. The late-bound comparison
                        ' converts "0" so it still equals 0.
                        If .Item(FlexSer_Serial_Status, .CurrentRow.Index).Value = 0 Then
                            If .Item(FlexSer_Serno, .CurrentRow.Index).Value <> 0 Then
                                Edit_SerNo = .Item(FlexSer_Serno, .CurrentRow.Index).Value
                            End If
                            .Rows.RemoveAt(.CurrentRow.Index)
                            ' When the last remaining row is deleted, RowCount is 0 and there is
                            ' no current row to renumber from.
                            If .RowCount > 0 Then
                                ResetSno(.CurrentRow.Index)
                            End If
                        Else
                            Bp_Confirm("Sold Qty Can't be Delete", "Dgv_Keydown", MessageBoxIcon.Information)
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Dgv_Keydown", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets Sno to position + 1 from RowNo to the end, stopping at the first row whose Sno reads as
    ''' 0 (Val of blank or non-numeric text). Example: rows numbered 1, 2, 3, 4 with the second
    ''' deleted leave 1, 3, 4, and starting at index 1 they become 1, 2, 3.
    ''' </summary>
    Private Sub ResetSno(ByVal RowNo As Integer)
        Try
            Dim r As Integer
            With Dgv_Serial
                For r = RowNo To .RowCount - 1
                    If Val(.Item(FlexSer_Sno, r).Value) = 0 Then
                        Exit For
                    Else
                        If Val(.Item(FlexSer_Sno, r).Value) > 0 Then
                            ' Nothing is renumbered while the Sno column is read-only.
                            If Not .Columns(FlexSer_Sno).ReadOnly Then
                                .Item(FlexSer_Sno, r).Value = r + 1
                            End If
                        End If
                    End If
                Next
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "ResetSno", ex)
        End Try
    End Sub
End Class
