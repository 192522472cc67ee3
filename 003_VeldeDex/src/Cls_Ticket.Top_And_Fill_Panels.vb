' Builds the two layout areas of the ticket control: a themed header docked to the top and a
' scrolling body docked to fill. The header gets four sub-panels from Me.Item by key, then finds
' each one again in Pan_Top.Controls by the same name. Each item must therefore be a Panel whose
' Name matches its key. Each sub-panel then receives label and value controls held in class
' fields, and the status row copies its geometry and font from the table row. Every read of a
' property creates a new panel, stores it in the matching field and moves the shared label
' controls into it.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Imports System.Data.SqlClient
Imports System.ComponentModel
Imports Newtonsoft.Json

Partial Public Class Cls_Ticket
    Inherits Panel

#Region "  PANELS  "
    Private ReadOnly Property _Pan_Top
        Get
            '' TOP
            Dim Pnl As New Panel
            ' The property rebuilds the Pan_Top field on every Get rather than returning an
            ' existing instance.
            Pan_Top = New Bp_Panel.Bp_Panel
            With Me.Pan_Top
                .Parent = Me
                .Name = "Pan_Top"
                .Tag = 50
                .Dock = DockStyle.Top
                .BackColour1 = MyTheme.UserColourTicketTopBackColor1
                .BackColour2 = MyTheme.UserColourTicketTopBackColor2
                .ForeColor = MyTheme.UserColourTicketTopForeColor
                ' AutoSize lets the header grow to hold the docked rows added below.
                .AutoSize = True
            End With


            '' Order ----''
            Me.Pan_Top.Controls.Add(Me.Item("lbl_Order"))
            ' The lookup by name only works if the added item is named "lbl_Order" and is a Panel;
            ' otherwise Pnl is Nothing and the With block fails.
            Pnl = CType(Me.Pan_Top.Controls("lbl_Order"), Panel)
            With Pnl
                .BackColor = Color.Transparent
                .BorderStyle = BorderStyle.None
                ' Docked left, the order-number column sits beside the three stacked rows instead
                ' of above them.
                .Dock = DockStyle.Left
                .Width = 90
                .AutoSize = True
            End With


            ''------------ TOP--- Top ----------------------
            With Me.Top_lbl_OrdNo
                .Parent = Pnl
                .Name = "Top_lbl_OrdNo"
                .AutoSize = True
                .BackColor = Color.Transparent
                ' The label takes the current client height of the order column, but AutoSize also
                ' lets the label size itself to its text.
                .Height = .Parent.ClientSize.Height * 1
                .Top = 0
                .Left = 0
                .Width = 90
                .Font = New Font("Verdana", 16, FontStyle.Regular)
                .Text = ""
                .TextAlign = ContentAlignment.MiddleLeft
            End With

            Me.Pan_Top.Controls.Add(Me.Item("lbl_Table"))
            Pnl = CType(Me.Pan_Top.Controls("lbl_Table"), Panel)
            With Pnl
                .BackColor = Color.Transparent
                .BorderStyle = BorderStyle.None
                .Dock = DockStyle.Top
                ' BringToFront moves this row to the front of the z-order. WinForms docks children
                ' from the back of the z-order forward, so this row is laid out after the
                ' left-docked order column and takes the width beside it. Each later row that is
                ' brought to front stacks beneath the previous one.
                .BringToFront()


                .Height = 25
            End With

            With Me.Top_lbl_Table
                .Parent = Pnl
                .Name = "Top_lbl_Table"
                .AutoSize = False
                .BackColor = Color.Transparent
                .Height = .Parent.ClientSize.Height
                .Top = 0
                .Left = 0
                .Width = 75
                .Font = New Font("Verdana", 12, FontStyle.Regular)


                ' Order type 1 captions the first row as a table. Any other value, including 0,
                ' captions it as a customer, so rows one and two then both read "Cust :".
                If Me.Prop_Order_Type = 1 Then
                    .Text = "Table :"
                Else
                    .Text = "Cust :"
                End If

                .TextAlign = ContentAlignment.BottomRight
            End With

            With Me.Top_Txt_Table
                .Parent = Top_lbl_Table.Parent
                .Name = "Top_Txt_Table"
                .AutoSize = False
                .BackColor = Color.Transparent
                .Height = Top_lbl_Table.Height
                .Top = Top_lbl_Table.Top
                ' The value sits right after the caption: Left = 0 + 75 = 75. For a 300-pixel-wide
                ' row, Width = 300 - 75 = 225. The width is computed once from the row's current
                ' size, and no Anchor is set here.
                .Left = Top_lbl_Table.Left + Top_lbl_Table.Width
                .Width = .Parent.ClientSize.Width - .Left
                .Font = Top_lbl_Table.Font
                .Text = ""
                .TextAlign = ContentAlignment.BottomLeft
            End With

            ''================ ROW 2     ----------------------------

            Me.Pan_Top.Controls.Add(Me.Item("lbl_Customer"))
            Pnl = CType(Me.Pan_Top.Controls("lbl_Customer"), Panel)
            With Pnl
                .BackColor = Color.Transparent
                .BorderStyle = BorderStyle.None
                .Dock = DockStyle.Top
                .BringToFront()
                .Height = 25
            End With

            With Me.Top_lbl_Customer
                .Parent = Pnl
                .Name = "Top_lbl_Customer"
                .AutoSize = False
                .BackColor = Color.Transparent
                .Height = .Parent.ClientSize.Height
                .Top = 0
                .Left = 0
                .Width = 75
                .Font = New Font("Verdana", 12, FontStyle.Regular)
                .Text = "Cust :"
                .TextAlign = ContentAlignment.BottomRight
            End With


            With Me.Top_Txt_Customer
                .Parent = Top_lbl_Customer.Parent
                .Name = "Top_Txt_Customer"
                .AutoSize = False
                .BackColor = Color.Transparent
                .Height = Top_lbl_Customer.Height
                .Top = Top_lbl_Customer.Top
                .Left = Top_lbl_Customer.Left + Top_lbl_Customer.Width
                .Width = .Parent.ClientSize.Width - .Left
                .Font = Top_lbl_Customer.Font
                .Text = ""
                .TextAlign = ContentAlignment.BottomLeft
            End With

#Region "ROW 3- Status"
            Me.Pan_Top.Controls.Add(Me.Item("lbl_Status"))
            Pnl = CType(Me.Pan_Top.Controls("lbl_Status"), Panel)
            With Pnl
                .BackColor = Color.Transparent
                .BorderStyle = BorderStyle.None
                .Dock = DockStyle.Top
                .BringToFront()
                .Height = 25
            End With


            ' The status caption copies the table caption's height, position, width and font so
            ' the third row lines up with the first.
            With Me.Top_lbl_Status
                .Parent = Pnl
                .Name = "Top_lbl_Status"
                .AutoSize = False
                .BackColor = Color.Transparent
                .Height = Me.Top_lbl_Table.Height
                .Top = Me.Top_lbl_Table.Top
                .Left = Me.Top_lbl_Table.Left
                .Width = Me.Top_lbl_Table.Width
                .Font = Me.Top_lbl_Table.Font

                .Text = "Status :"
                .TextAlign = ContentAlignment.BottomRight
            End With


            With Me.Top_Txt_Status
                .Parent = Top_lbl_Status.Parent
                .Name = "Top_Txt_Status"
                .Tag = ""
                .AutoSize = False
                .BackColor = Color.Transparent
                .Height = Top_lbl_Status.Height
                .Top = Top_lbl_Status.Top
                ' Using the table value's Left keeps all value texts in one column.
                .Left = Top_Txt_Table.Left
                .Width = .Parent.ClientSize.Width - .Left
                .Font = Top_lbl_Table.Font
                ' Status starts as "New" with an empty Tag until other code changes them.
                .Text = "New"
                .TextAlign = ContentAlignment.BottomLeft
            End With
#End Region

            Return Pan_Top
        End Get
    End Property

    Private ReadOnly Property _Pan_Fill
        Get
            ' As with the header, every read creates a new panel and overwrites the Pan_Fill
            ' field.
            Pan_Fill = New Panel
            With Pan_Fill
                .Parent = Me
                .Name = "Pan_Fill"
                .BorderStyle = BorderStyle.FixedSingle
                ' Fill docking takes whatever client area the docked siblings leave. AutoScroll
                ' adds scroll bars when the contents outgrow that area.
                .Dock = DockStyle.Fill
                .AutoSize = False
                .AutoScroll = True
            End With
            Return Pan_Fill
        End Get
    End Property

#End Region

End Class
