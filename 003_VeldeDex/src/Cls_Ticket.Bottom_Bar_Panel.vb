' Builds the ticket's bottom area as a panel docked to the bottom of this control. It holds a
' stack of amount rows (note, unlock message, discount, loyalty redeem, tax, service tax, service
' charge, round-off, total, collected, tender type, balance) and, below them, a two-row grid of
' six function-key buttons. Each row reuses a panel that the class returns through its own string
' indexer by name. That panel is moved into the balance panel and then given a fixed-width caption
' on the left and a value control filling the rest. Every width and offset is computed from parent
' sizes at the moment of building. Later resizes of the ticket are not followed by these child
' positions.
Imports System.Drawing.Printing
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports RawPrint
Imports System.Math
Imports System.Drawing
Imports System.Windows

Partial Public Class Cls_Ticket
    Inherits Panel

#Region "Bottom Bar"

    ''' <summary>
    ''' Every read of this property creates a new Pan_Bottom and reparents the shared Bot_* fields
    ''' and indexed row panels into it, then returns that panel typed as Object. The row builders
    ''' read sizes from earlier rows (Collected from Total, Balance from Collected), so the order of
    ''' the blocks below must be kept.
    ''' </summary>
    Private ReadOnly Property _Pan_Bottom() As Object
        Get
            Dim PanBal_Temp As Panel = New Panel


            ' The new panel is assigned to the class field Pan_Bottom, which is also what the
            ' getter returns, so other code sees the latest build through that field.
            Pan_Bottom = New Panel
            With Pan_Bottom
                .Parent = Me
                .Name = "Pan_Bottom"
                ' With AutoSize on, the height of 10 is only a starting value; the panel grows to
                ' fit the docked balance rows and the 80-pixel save panel.
                .Height = 10
                .Dock = DockStyle.Bottom
                .BackColor = MyTheme.UserColourTextBackColor
                .ForeColor = MyTheme.UserColourTextForeColor
                .AutoSize = True
            End With

            ' Bot_Pan_Balance is docked to the top of Pan_Bottom and also auto-sizes, so its
            ' height becomes the sum of its visible docked rows.
            With Bot_Pan_Balance
                .Parent = Pan_Bottom
                .Name = "Bot_Pan_Balance"
                .Height = 10
                .Dock = DockStyle.Top
                .AutoSize = True
            End With


            ' Adding a control that already has a parent to another Controls collection removes it
            ' from its old parent, so this moves the ticket's note panel into the balance area
            ' instead of copying it.
            Bot_Pan_Balance.Controls.Add(Me("Panlbl_Note")) 'have Note Panel from ticket


            ' The lookup is by the control's Name key, so the panel returned by Me("Panlbl_Note")
            ' must carry exactly that Name; otherwise this returns Nothing and the With block
            ' below throws a NullReferenceException.
            PanBal_Temp = Bot_Pan_Balance.Controls("Panlbl_Note")
            With PanBal_Temp
                .BackColor = Color.Transparent
                .BorderStyle = BorderStyle.None
                .Dock = DockStyle.Top
                .Height = 20
                ' The row starts hidden and takes no space in the docked stack until some other
                ' code sets Visible back to True.
                .Visible = False
            End With


            With Bot_Lbl_Note
                .Parent = PanBal_Temp
                .Name = "Bot_Lbl_Note"
                .AutoSize = False
                .Left = 0
                .Top = 0
                ' The height is taken from the row panel's client area, which is 20 with no
                ' border, so the marker label fills the row vertically.
                .Height = .Parent.ClientSize.Height
                ' The marker is a fixed 15-pixel column; the note text control starts right after
                ' it at Left 15.
                .Width = 15
                .BackColor = System.Drawing.Color.LightYellow
                .ForeColor = MyTheme.UserColourTextForeColor
                .Font = New Font("webdings", 9, FontStyle.Regular)
                .Text = ChrW(157)
                .TextAlign = ContentAlignment.MiddleLeft
            End With

            With Bot_Txt_Note
                .Parent = Bot_Lbl_Note.Parent
                .Name = "Bot_Txt_Note"
                .AutoSize = False
                .Left = Bot_Lbl_Note.Left + Bot_Lbl_Note.Width
                .Top = Bot_Lbl_Note.Top
                .Height = Bot_Lbl_Note.Height
                ' For example, if the row panel is 300 pixels wide, the note text control starts
                ' at 15 and is 285 wide; this width is fixed now and does not track later resizes
                ' of the row.
                .Width = .Parent.ClientSize.Width - .Left
                .BackColor = Bot_Lbl_Note.BackColor
                .ForeColor = Bot_Lbl_Note.ForeColor
                .Font = New Font("Verdana", 8, FontStyle.Regular)
                .Text = ""
                .TextAlign = ContentAlignment.MiddleLeft
            End With
            'Unlock msg

            Bot_Pan_Balance.Controls.Add(Me("Panlbl_Unlock")) 'have Unlock Panel from ticket


            ' Same name-key rule as the note row: the indexed panel must be named "Panlbl_Unlock"
            ' or this lookup returns Nothing.
            PanBal_Temp = Bot_Pan_Balance.Controls("Panlbl_Unlock")
            With PanBal_Temp
                .BackColor = Color.Transparent
                .BorderStyle = BorderStyle.None
                .Dock = DockStyle.Top
                .Height = 20
                .Visible = False
            End With


            With Bot_Lbl_Unlock
                .Parent = PanBal_Temp
                .Name = "Bot_Lbl_Unlock"
                .AutoSize = False
                .Left = 0
                .Top = 0
                .Height = .Parent.ClientSize.Height
                .Width = 15
                .BackColor = System.Drawing.Color.LightYellow
                ' The unlock marker uses the theme's payment table colour as its foreground,
                ' unlike the note marker, which uses the plain text colour.
                .ForeColor = MyTheme.UserColourTablePaymBackColor1
                .Font = New Font("webdings", 9, FontStyle.Regular)
                .Text = ChrW(157)
                .TextAlign = ContentAlignment.MiddleLeft
            End With

            ' The unlock text control mirrors the note row's layout: it starts after the 15-pixel
            ' marker and takes the rest of the width.
            With Bot_Txt_Unlock
                .Parent = Bot_Lbl_Unlock.Parent
                .Name = "Bot_Txt_Unlock"
                .AutoSize = False
                .Left = Bot_Lbl_Unlock.Left + Bot_Lbl_Unlock.Width
                .Top = Bot_Lbl_Unlock.Top
                .Height = Bot_Lbl_Unlock.Height
                .Width = .Parent.ClientSize.Width - .Left
                .BackColor = Bot_Lbl_Unlock.BackColor
                .ForeColor = Bot_Lbl_Unlock.ForeColor
                .Font = New Font("Verdana", 8, FontStyle.Regular)
                .Text = ""
                .TextAlign = ContentAlignment.MiddleLeft
            End With

            ' From here on every row panel is moved in the same way and then BringToFront is
            ' called on it.
            Bot_Pan_Balance.Controls.Add(Me("Panlbl_Discount"))

            PanBal_Temp = Bot_Pan_Balance.Controls("Panlbl_Discount")
            With PanBal_Temp
                .BackColor = Color.Transparent
                .Dock = DockStyle.Top
                .Height = 15
                ' Docking is resolved in reverse z-order, and BringToFront puts this panel at the
                ' front. Each later row therefore docks below the rows handled before it, and the
                ' amount rows read top to bottom in the order they are added here. The note and
                ' unlock panels are not brought to front, so they stay at the back and dock above
                ' all of them.
                .BringToFront()
                .Visible = False
            End With


            With Bot_Lbl_Discount
                .Parent = PanBal_Temp
                .Name = "Bot_Lbl_Discount"
                .AutoSize = False
                .Left = 0
                .Top = 0
                .Height = .Parent.ClientSize.Height
                ' The caption takes 40% of the row width, converted to an Integer. For example, a
                ' 250-pixel row gives a 100-pixel caption, and the value control gets Left 100 and
                ' Width 150.
                .Width = .Parent.ClientSize.Width * 0.4
                .BackColor = Color.Transparent
                .ForeColor = MyTheme.UserColourTextForeColor
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .Text = "Discount"
                .TextAlign = ContentAlignment.MiddleLeft
            End With

            With Bot_Txt_Discount
                .Parent = Bot_Lbl_Discount.Parent
                .Name = "Bot_Txt_Discount"
                .AutoSize = False
                .Left = Bot_Lbl_Discount.Left + Bot_Lbl_Discount.Width
                .Top = Bot_Lbl_Discount.Top
                .Height = Bot_Lbl_Discount.Height
                .Width = .Parent.ClientSize.Width - .Left
                .BackColor = Bot_Lbl_Discount.BackColor
                .ForeColor = Bot_Lbl_Discount.ForeColor
                ' The value control reuses the caption's Font object rather than a new one, so
                ' both draw with the same Verdana 9 font.
                .Font = Bot_Lbl_Discount.Font
                .Text = ""
                ' Values are right-aligned so amounts line up against the right edge of every row,
                ' while captions stay left-aligned.
                .TextAlign = ContentAlignment.MiddleRight
            End With
            ' The loyalty-redeem row follows the same 15-pixel, 40/60 split layout as the discount
            ' row above.
            Bot_Pan_Balance.Controls.Add(Me("Panlbl_LoyRedeem"))

            PanBal_Temp = Bot_Pan_Balance.Controls("Panlbl_LoyRedeem")
            With PanBal_Temp
                .BackColor = Color.Transparent
                .Dock = DockStyle.Top
                .Height = 15
                .BringToFront()
                .Visible = False
            End With
            With Bot_Lbl_LoyRedeem
                .Parent = PanBal_Temp
                .Name = "Bot_Lbl_LoyRedeem"
                .AutoSize = False
                .Left = 0
                .Top = 0
                .Height = .Parent.ClientSize.Height
                .Width = .Parent.ClientSize.Width * 0.4
                .BackColor = Color.Transparent
                .ForeColor = MyTheme.UserColourTextForeColor
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .Text = "Loy.Redeem"
                .TextAlign = ContentAlignment.MiddleLeft
            End With

            With Bot_Txt_LoyRedeem
                .Parent = Bot_Lbl_LoyRedeem.Parent
                .Name = "Bot_Txt_LoyRedeem"
                .AutoSize = False
                .Left = Bot_Lbl_LoyRedeem.Left + Bot_Lbl_LoyRedeem.Width
                .Top = Bot_Lbl_LoyRedeem.Top
                .Height = Bot_Lbl_LoyRedeem.Height
                .Width = .Parent.ClientSize.Width - .Left
                .BackColor = Bot_Lbl_LoyRedeem.BackColor
                .ForeColor = Bot_Lbl_LoyRedeem.ForeColor
                .Font = Bot_Lbl_LoyRedeem.Font
                .Text = ""
                .TextAlign = ContentAlignment.MiddleRight
            End With

            ' The tax row is built the same way; its caption text is fixed here and is not looked
            ' up from settings.
            Bot_Pan_Balance.Controls.Add(Me("Panlbl_Tax"))

            PanBal_Temp = Bot_Pan_Balance.Controls("Panlbl_Tax")
            With PanBal_Temp
                .BackColor = Color.Transparent
                .Dock = DockStyle.Top
                .Height = 15
                .BringToFront()
                .Visible = False
            End With


            With Bot_Lbl_Tax
                .Parent = PanBal_Temp
                .Name = "Bot_Lbl_Tax"
                .AutoSize = False
                .Left = 0
                .Top = 0
                .Height = .Parent.ClientSize.Height
                .Width = .Parent.ClientSize.Width * 0.4
                .BackColor = Color.Transparent
                .ForeColor = MyTheme.UserColourTextForeColor
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .Text = "Gst"
                .TextAlign = ContentAlignment.MiddleLeft
            End With

            With Bot_Txt_Tax
                .Parent = Bot_Lbl_Tax.Parent
                .Name = "Bot_Txt_Tax"
                .AutoSize = False
                .Left = Bot_Lbl_Tax.Left + Bot_Lbl_Tax.Width
                .Top = Bot_Lbl_Tax.Top
                .Height = Bot_Lbl_Tax.Height
                .Width = .Parent.ClientSize.Width - .Left
                .BackColor = Bot_Lbl_Tax.BackColor
                .ForeColor = Bot_Lbl_Tax.ForeColor
                .Font = Bot_Lbl_Tax.Font
                .Text = ""
                .TextAlign = ContentAlignment.MiddleRight
            End With


            ' The service-tax row repeats the 40/60 split, so its value column lines up with the
            ' discount, loyalty and tax values.
            Bot_Pan_Balance.Controls.Add(Me("Panlbl_ServiceTax"))

            PanBal_Temp = Bot_Pan_Balance.Controls("Panlbl_ServiceTax")
            With PanBal_Temp
                .BackColor = Color.Transparent
                .Dock = DockStyle.Top
                .Height = 15
                .BringToFront()
                .Visible = False
            End With


            With Bot_Lbl_SrvTax
                .Parent = PanBal_Temp
                .Name = "Bot_Lbl_SrvTax"
                .AutoSize = False
                .Left = 0
                .Top = 0
                .Height = .Parent.ClientSize.Height
                .Width = .Parent.ClientSize.Width * 0.4
                .BackColor = Color.Transparent
                .ForeColor = MyTheme.UserColourTextForeColor
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .Text = "Service Tax"
                .TextAlign = ContentAlignment.MiddleLeft
            End With

            With Bot_Txt_SrvTax
                .Parent = Bot_Lbl_SrvTax.Parent
                .Name = "Bot_Txt_SrvTax"
                .AutoSize = False
                .Left = Bot_Lbl_SrvTax.Left + Bot_Lbl_SrvTax.Width
                .Top = Bot_Lbl_SrvTax.Top
                .Height = Bot_Lbl_SrvTax.Height
                .Width = .Parent.ClientSize.Width - .Left
                .BackColor = Bot_Lbl_SrvTax.BackColor
                .ForeColor = Bot_Lbl_SrvTax.ForeColor
                .Font = Bot_Lbl_SrvTax.Font
                .Text = ""
                .TextAlign = ContentAlignment.MiddleRight
            End With


            ' The service-charge row is added after service tax, so it docks just below it in the
            ' stack.
            Bot_Pan_Balance.Controls.Add(Me("Panlbl_ServiceCharge"))

            PanBal_Temp = Bot_Pan_Balance.Controls("Panlbl_ServiceCharge")
            With PanBal_Temp
                .BackColor = Color.Transparent
                .Dock = DockStyle.Top
                .Height = 15
                .BringToFront()
                .Visible = False
            End With


            With Bot_Lbl_SrvChrg
                .Parent = PanBal_Temp
                .Name = "Bot_Lbl_SrvChrg"
                .AutoSize = False
                .Left = 0
                .Top = 0
                .Height = .Parent.ClientSize.Height
                .Width = .Parent.ClientSize.Width * 0.4
                .BackColor = Color.Transparent
                .ForeColor = MyTheme.UserColourTextForeColor
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .Text = "Service Charge"
                .TextAlign = ContentAlignment.MiddleLeft
            End With

            With Bot_Txt_SrvChrg
                .Parent = Bot_Lbl_SrvChrg.Parent
                .Name = "Bot_Txt_SrvChrg"
                .AutoSize = False
                .Left = Bot_Lbl_SrvChrg.Left + Bot_Lbl_SrvChrg.Width
                .Top = Bot_Lbl_SrvChrg.Top
                .Height = Bot_Lbl_SrvChrg.Height
                .Width = .Parent.ClientSize.Width - .Left
                .BackColor = Bot_Lbl_SrvChrg.BackColor
                .ForeColor = Bot_Lbl_SrvChrg.ForeColor
                .Font = Bot_Lbl_SrvChrg.Font
                .Text = ""
                .TextAlign = ContentAlignment.MiddleRight
            End With

            ' The round-off row sits between the charges and the total in the docked order.
            Bot_Pan_Balance.Controls.Add(Me("Panlbl_RoundOff"))

            PanBal_Temp = Bot_Pan_Balance.Controls("Panlbl_RoundOff")
            With PanBal_Temp
                .BackColor = Color.Transparent
                .Dock = DockStyle.Top
                .Height = 15
                .BringToFront()
                .Visible = False
            End With


            With Bot_Lbl_RoundOff
                .Parent = PanBal_Temp
                .Name = "Bot_Lbl_RoundOff"
                .AutoSize = False
                .Left = 0
                .Top = 0
                .Height = .Parent.ClientSize.Height
                .Width = .Parent.ClientSize.Width * 0.4
                .BackColor = Color.Transparent
                .ForeColor = MyTheme.UserColourTextForeColor
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .Text = "RoundOff"
                .TextAlign = ContentAlignment.MiddleLeft
            End With

            With Bot_Txt_RoundOff
                .Parent = Bot_Lbl_RoundOff.Parent
                ' The Name set here is "Bot_Txt_RoudOff", so any lookup of this control by name in
                ' a Controls collection must use that spelling and not the field name.
                .Name = "Bot_Txt_RoudOff"
                .AutoSize = False
                .Left = Bot_Lbl_RoundOff.Left + Bot_Lbl_RoundOff.Width
                .Top = Bot_Lbl_RoundOff.Top
                .Height = Bot_Lbl_RoundOff.Height
                .Width = .Parent.ClientSize.Width - .Left
                .BackColor = Bot_Lbl_RoundOff.BackColor
                .ForeColor = Bot_Lbl_RoundOff.ForeColor
                .Font = Bot_Lbl_RoundOff.Font
                .Text = ""
                .TextAlign = ContentAlignment.MiddleRight
            End With

            Bot_Pan_Balance.Controls.Add(Me("Panlbl_Total"))

            PanBal_Temp = Bot_Pan_Balance.Controls("Panlbl_Total")
            With PanBal_Temp
                .BackColor = Color.Transparent
                .Dock = DockStyle.Top
                ' The total row is 30 pixels high, twice the other amount rows, which gives room
                ' for its 12-point font.
                .Height = 30
                .BringToFront()
                .Visible = False

            End With


            With Bot_Lbl_Total
                .Parent = PanBal_Temp
                .Name = "Bot_Lbl_Total"
                .AutoSize = False
                .Left = 0
                .Top = 0
                .Height = .Parent.ClientSize.Height
                ' Bot_Lbl_Total's width and height are reused by the Collected, Tender type and
                ' Balance rows below, so this block must run before them.
                .Width = .Parent.ClientSize.Width * 0.4
                .BackColor = Color.Transparent
                .ForeColor = MyTheme.UserColourTextForeColor
                .Font = New Font("Verdana", 12, FontStyle.Regular)
                .Text = "Total"
                .TextAlign = ContentAlignment.MiddleLeft
            End With

            With Bot_Txt_Total
                .Parent = Bot_Lbl_Total.Parent
                .Name = "Bot_Txt_Total"
                .AutoSize = False
                .Left = Bot_Lbl_Total.Left + Bot_Lbl_Total.Width
                .Top = Bot_Lbl_Total.Top
                .Height = Bot_Lbl_Total.Height
                .Width = .Parent.ClientSize.Width - .Left
                .BackColor = Bot_Lbl_Total.BackColor
                .ForeColor = Bot_Lbl_Total.ForeColor
                .Font = Bot_Lbl_Total.Font
                .Text = ""
                .TextAlign = ContentAlignment.MiddleRight
            End With

            ' Note the capital L in "PanLbl_Collected": the name key here and in the Me(...)
            ' lookup must match the panel's Name exactly.
            Bot_Pan_Balance.Controls.Add(Me("PanLbl_Collected"))

            PanBal_Temp = Bot_Pan_Balance.Controls("PanLbl_Collected")
            With PanBal_Temp
                .BackColor = Color.Transparent
                .Height = 30
                .Dock = DockStyle.Top
                .BringToFront()
                .Visible = False
            End With

            With Bot_Lbl_Collected
                .Parent = PanBal_Temp
                .Name = "Bot_Lbl_Collected"
                .AutoSize = False
                .Left = 0
                .Top = 0
                ' The Collected caption copies Bot_Lbl_Total's current size (30 high, 40% of the
                ' total row's width) instead of measuring its own row panel.
                .Height = Bot_Lbl_Total.Height
                .Width = Bot_Lbl_Total.Width
                .BackColor = Bot_Lbl_Total.BackColor
                .ForeColor = Bot_Lbl_Total.ForeColor
                .Font = Bot_Lbl_Total.Font
                .Text = "Collected"
                .TextAlign = ContentAlignment.MiddleLeft
            End With

            With Bot_Txt_Collected
                .Parent = Bot_Lbl_Collected.Parent
                .Name = "Bot_Txt_Collected"
                .AutoSize = False
                .Left = Bot_Lbl_Collected.Left + Bot_Lbl_Collected.Width
                .Top = Bot_Lbl_Collected.Top
                .Height = Bot_Lbl_Collected.Height
                ' The value width is copied from Bot_Txt_Total rather than computed from this
                ' row's own client width, so Collected and Total values share one column.
                .Width = Bot_Txt_Total.Width
                .BackColor = Bot_Lbl_Collected.BackColor
                .ForeColor = Bot_Lbl_Collected.ForeColor
                .Font = Bot_Lbl_Collected.Font
                .Text = ""
                .TextAlign = ContentAlignment.MiddleRight
            End With

            'show cash type

            Bot_Pan_Balance.Controls.Add(Me("PanLbl_TenderType"))

            ' The tender-type row is also 30 high and hidden at first, like the rows before it.
            PanBal_Temp = Bot_Pan_Balance.Controls("PanLbl_TenderType")
            With PanBal_Temp
                .BackColor = Color.Transparent
                .Height = 30
                .Dock = DockStyle.Top
                .BringToFront()
                .Visible = False
            End With

            With Bot_Lbl_TenderType
                .Parent = PanBal_Temp
                .Name = "Bot_Lbl_TenderType"
                .AutoSize = True
                ' With AutoSize on, the label sizes itself to its text. The MinimumSize keeps it
                ' at least 30% of the row wide. For example, with a 250-pixel row the empty label
                ' is 75 wide, so the Width set a few lines below does not hold while the label
                ' auto-sizes.
                .MinimumSize = New Size(.Parent.ClientSize.Width * 0.3, 0)
                .Left = 0
                .Top = 0
                .Height = Bot_Lbl_Total.Height
                .Width = Bot_Lbl_Total.Width * 0.5
                .BackColor = Bot_Lbl_Total.BackColor
                .ForeColor = Bot_Lbl_Total.ForeColor
                .Font = New Font("verdana", 9, FontStyle.Italic)
                .Text = ""
                .TextAlign = ContentAlignment.MiddleRight
            End With

            With Bot_Lbl_TenderAmt
                .Parent = Bot_Lbl_TenderType.Parent
                .Name = "Bot_Lbl_TenderAmt"
                .AutoSize = True
                ' The amount label's Left is fixed from the tender-type label's width at this
                ' moment. If the tender-type text later grows the auto-sized label, this offset is
                ' not recomputed.
                .Left = Bot_Lbl_TenderType.Left + Bot_Lbl_TenderType.Width
                .Top = Bot_Lbl_TenderType.Top
                .Height = Bot_Lbl_TenderType.Height
                .Width = Bot_Lbl_TenderType.Width
                .BackColor = Bot_Lbl_TenderType.BackColor
                .ForeColor = Bot_Lbl_TenderType.ForeColor
                .Font = Bot_Lbl_TenderType.Font
                .Text = ""
                .TextAlign = ContentAlignment.MiddleRight
            End With

            ' Unlike every other row, the balance row panel is never set to Visible = False here,
            ' so it is the one row shown by default.
            Bot_Pan_Balance.Controls.Add(Me("PanLbl_Balance"))

            PanBal_Temp = Bot_Pan_Balance.Controls("PanLbl_Balance")
            With PanBal_Temp
                .BackColor = Color.Transparent
                .Height = 30
                .Dock = DockStyle.Top
                ' Being brought to front last, the balance row docks below the tender-type row at
                ' the bottom of the amount stack.
                .BringToFront()
            End With


            With Bot_Lbl_Balance
                .Parent = PanBal_Temp
                .Name = "Bot_Lbl_Balance"
                .AutoSize = False
                .Left = 0
                .Top = 0
                ' The size chain here runs Bot_Lbl_Total to Bot_Lbl_Collected to Bot_Lbl_Balance,
                ' so with a 30-pixel total row the balance caption is also 30 high.
                .Height = Bot_Lbl_Collected.Height
                .Width = Bot_Lbl_Collected.Width
                .BackColor = Color.Transparent
                .ForeColor = Color.Red
                ' The balance caption and value draw in bold red at 14 points; the value control
                ' below shares this Font object.
                .Font = New Font("Verdana", 14, FontStyle.Bold)
                .Text = "Total"
                .TextAlign = ContentAlignment.MiddleLeft
            End With

            With Bot_Txt_Balance
                .Parent = Bot_Lbl_Balance.Parent
                .Name = "Bot_Txt_Balance"
                .AutoSize = False
                .Left = Bot_Lbl_Balance.Left + Bot_Lbl_Balance.Width
                .Top = Bot_Lbl_Balance.Top
                .Height = Bot_Lbl_Balance.Height
                ' The balance value width is computed from its own row's client width, unlike
                ' Collected, which copies the width of the total value.
                .Width = .Parent.ClientSize.Width - .Left
                .BackColor = Bot_Lbl_Balance.BackColor
                .ForeColor = Bot_Lbl_Balance.ForeColor
                .Font = Bot_Lbl_Balance.Font
                .Text = ""
                .TextAlign = ContentAlignment.MiddleRight
            End With


            'Save
            With Bot_Pan_Save
                ' The save panel is docked to the bottom of Pan_Bottom. It is fixed at 80 pixels,
                ' so it sits under the auto-sizing balance panel docked at the top.
                .Parent = Pan_Bottom
                .Name = "Bot_Pan_Save"
                .Height = 80
                .Dock = DockStyle.Bottom
            End With


            With Bot_Btn_NewTicket
                .Name = "Bot_Btn_NewTicket"
                .Tag = "10810"
                .Top = 0
                .Left = 0
                ' The buttons form a 3-by-2 grid. Each width is a third of the save panel's client
                ' width and each height is half of its 80 pixels. For example, a 300-pixel panel
                ' gives 100 by 40 buttons at lefts 0, 100, 200 and tops 0 and 40; with 301 the
                ' division gives 100.33, stored as 100.
                .Width = (Bot_Pan_Save.ClientSize.Width - 0) / 3
                .Height = Bot_Pan_Save.ClientSize.Height / 2
                .Button_Type = Enum_ButtonType.Normal
                .Item_Position = Enum_Item_Position.Middle
                .BackColour_1 = Color.FromArgb(205, 240, 40)
                .BackColour_2 = Color.FromArgb(255, 255, 50)
                .ForeColour = MyTheme.UserColourTextForeColor
                .Font = New Font("Verdana", 12, FontStyle.Regular)
                .Label_Text = "F2 New Ticket"
                .IsGradient = True
                ' All six buttons send Button_Selected to the same Obj_Button_Selected handler.
                AddHandler .Button_Selected, AddressOf Obj_Button_Selected
            End With


            With Bot_Btn_Clear
                .Name = "Bot_Btn_Clear"
                .Tag = "10827"
                .Top = Bot_Btn_NewTicket.Top
                ' The Clear button's position depends on NewTicket having been laid out first, so
                ' NewTicket's block must come before the others.
                .Left = Bot_Btn_NewTicket.Left + Bot_Btn_NewTicket.Width
                .Width = Bot_Btn_NewTicket.Width
                .Height = Bot_Btn_NewTicket.Height
                .Button_Type = Enum_ButtonType.Normal
                .Item_Position = Enum_Item_Position.Middle
                .BackColour_1 = Color.FromArgb(105, 220, 40)
                .BackColour_2 = Color.FromArgb(155, 235, 50)
                .ForeColour = MyTheme.UserColourTextForeColor
                .Font = Bot_Btn_NewTicket.Font
                .Label_Text = "F4 Clear"
                .IsGradient = True
                AddHandler .Button_Selected, AddressOf Obj_Button_Selected
            End With


            ' Update, Settle and Exit get no Tag, while NewTicket, Clear and Print carry fixed Tag
            ' strings.
            With Bot_Btn_Update
                .Name = "Bot_Btn_Update"
                .Top = Bot_Btn_NewTicket.Top
                .Left = Bot_Btn_Clear.Left + Bot_Btn_Clear.Width
                .Width = Bot_Btn_NewTicket.Width
                .Height = Bot_Btn_NewTicket.Height
                .Button_Type = Enum_ButtonType.Normal
                .Item_Position = Enum_Item_Position.Middle
                .BackColour_1 = Color.DarkRed
                .BackColour_2 = Color.Red
                .ForeColour = MyTheme.UserColourTextBackColor
                .Font = Bot_Btn_NewTicket.Font
                .Label_Text = "F6 Confirm KOT"
                ' The caption is chosen once, at build time. It becomes "F6 Update" when
                ' Prop_With_KOT is 0 or Prop_Order_Type is 3, and otherwise stays "F6 Confirm
                ' KOT". VB's Or evaluates both conditions.
                If Prop_With_KOT = 0 Or Prop_Order_Type = 3 Then .Label_Text = "F6 Update"
                .IsGradient = True
                AddHandler .Button_Selected, AddressOf Obj_Button_Selected
            End With

            With Bot_Btn_Print
                .Name = "Bot_Btn_Print"
                .Tag = "1088"
                ' Print starts the second row directly under NewTicket, at Top equal to one button
                ' height.
                .Top = Bot_Btn_NewTicket.Top + Bot_Btn_NewTicket.Height
                .Left = Bot_Btn_NewTicket.Left
                .Width = Bot_Btn_NewTicket.Width
                .Height = Bot_Btn_NewTicket.Height
                .Button_Type = Enum_ButtonType.Normal
                .Item_Position = Enum_Item_Position.Middle
                .BackColour_1 = Color.FromArgb(255, 255, 50)
                .BackColour_2 = Color.FromArgb(205, 240, 40)
                .ForeColour = MyTheme.UserColourTextForeColor
                .Font = Bot_Btn_NewTicket.Font
                .Label_Text = "F7 Print"
                .IsGradient = True
                AddHandler .Button_Selected, AddressOf Obj_Button_Selected
            End With

            With Bot_Btn_Settle
                .Name = "Bot_Btn_Settle"
                .Top = Bot_Btn_Print.Top
                .Left = Bot_Btn_Print.Left + Bot_Btn_Print.Width
                .Width = Bot_Btn_Print.Width
                .Height = Bot_Btn_Print.Height
                .Button_Type = Enum_ButtonType.Normal
                .Item_Position = Enum_Item_Position.Middle
                .BackColour_1 = Color.FromArgb(155, 235, 50)
                .BackColour_2 = Color.FromArgb(105, 220, 40)
                .ForeColour = MyTheme.UserColourTextForeColor
                .Font = Bot_Btn_Print.Font
                .Label_Text = "F10 Settle"
                .IsGradient = True
                AddHandler .Button_Selected, AddressOf Obj_Button_Selected
            End With

            With Bot_Btn_Exit
                .Name = "Bot_Btn_Exit"
                .Top = Bot_Btn_Print.Top
                ' Exit's Left is taken from the Clear button, which puts it in the third column
                ' under Update.
                .Left = Bot_Btn_Clear.Left + Bot_Btn_Clear.Width
                .Width = Bot_Btn_Print.Width
                .Height = Bot_Btn_Print.Height
                .Button_Type = Enum_ButtonType.Normal
                .Item_Position = Enum_Item_Position.Middle
                .BackColour_1 = Color.Red
                .BackColour_2 = Color.DarkRed
                .ForeColour = MyTheme.UserColourTextBackColor
                .Font = Bot_Btn_Print.Font
                .Label_Text = "F12 Exit"
                .IsGradient = True
                AddHandler .Button_Selected, AddressOf Obj_Button_Selected
            End With

            ' The buttons are positioned before they are added, so their Top and Left are relative
            ' to Bot_Pan_Save once they are parented.
            Bot_Pan_Save.Controls.Add(Bot_Btn_NewTicket)
            Bot_Pan_Save.Controls.Add(Bot_Btn_Print)
            Bot_Pan_Save.Controls.Add(Bot_Btn_Update)
            Bot_Pan_Save.Controls.Add(Bot_Btn_Settle)
            Bot_Pan_Save.Controls.Add(Bot_Btn_Clear)
            Bot_Pan_Save.Controls.Add(Bot_Btn_Exit)

            ' On_CreateControl is called only after all six buttons are in Bot_Pan_Save, so each
            ' button already has its parent and final size when it runs.
            Bot_Btn_NewTicket.On_CreateControl()
            Bot_Btn_Print.On_CreateControl()
            Bot_Btn_Update.On_CreateControl()
            Bot_Btn_Settle.On_CreateControl()
            Bot_Btn_Clear.On_CreateControl()
            Bot_Btn_Exit.On_CreateControl()
            ' Returned as Object, so callers must cast the result back to Panel to use it as a
            ' control.
            Return Pan_Bottom
        End Get
    End Property

#End Region

End Class
