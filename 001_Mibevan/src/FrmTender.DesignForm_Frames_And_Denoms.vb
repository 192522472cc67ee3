' Builds the tender screen's layout and handles the amounts entered on it. DesignForm sizes
' PanTender first, then the tender grid, then the totals grid (which copies the tender grid's
' width and left), then one payment frame per tender; set_frame_cash must run before the other
' frames because they copy PanCash's bounds. Each frame starts hidden and lays out its labels,
' boxes, grid and Yes/No buttons. The Get_ and Set_ routines copy one tender between the current
' row of DgvTender and its frame's boxes, and Set_ routines finish by calling CalcTotal(0). Serial
' and coupon grids keep their entries from row 1 on, with row 0 hidden.
Imports System.Drawing.Color
Imports Mibevan.ModRestApiInteg
Imports Mibevan.ModCommon_Variables

Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Configuration

Partial Public Class FrmTender
    Inherits System.Windows.Forms.Form

    Private Sub DgvCard_Denom_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DgvCard_Denom.KeyDown
        Try
            Dim dgv1 As DataGridView = sender
            ' Enter moves to the next visible detail row, or to the card frame's Yes button after
            ' the last one (see ValidateNextRow).
            If e.KeyCode = Keys.Enter Then
                ValidateNextRow(sender, dgv1.CurrentRow.Index)
            End If
            dgv1 = Nothing
        Catch ex As Exception
            ShowErrorMsg(Me.Name, sender.name & "_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub DgvCard_Denom_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DgvCard_Denom.SelectionChanged
        Try
            Dim dgv1 As DataGridView = sender
            ' Column 0 holds the captions, so selecting it jumps to the value cell in column 1 of
            ' the same row.
            If dgv1.CurrentCell.ColumnIndex = 0 Then
                dgv1.CurrentCell = dgv1.Item(1, dgv1.CurrentRow.Index)
            End If
            dgv1 = Nothing
        Catch ex As Exception
            ShowErrorMsg(Me.Name, sender.name & "_SelectionChanged", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub DesignForm()
        Try

            ' PanTender fills the whole client area below the header label.
            With PanTender
                .Top = LblFormHead.Top + LblFormHead.Height
                .Left = 0
                .Width = Me.ClientSize.Width - .Left
                .Height = Me.ClientSize.Height - .Top
            End With

            Call Set_Title_Label(LblFormHead, "TenderScreen")

            ' The tender grid must be set first: Set_Dgv_Detail, LblHead_Tender and every frame
            ' take their width or left edge from DgvTender.
            Call Set_Dgv_Tender()
            Call Set_Dgv_Detail()

            With LblHead_Tender
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
                ' With Top -1 and Height 0 the label takes no room, so set_frame_cash puts PanCash
                ' at Top -1, right under it.
                .Top = (-1)
                .Left = 0
                .Width = DgvTender.Left - .Left
                .Height = 0
            End With

            With Chk_Disable_Print
                .AutoSize = False
                .Checked = False
                .Width = 160
                .Height = 20
                .ForeColor = Color.OrangeRed
                ' The leading "&" makes the 1 an Alt+1 mnemonic for the check box.
                .Text = "&" & "1. Disable bill print"
                .TextAlign = ContentAlignment.MiddleLeft
                .CheckAlign = ContentAlignment.MiddleLeft
                .Font = New System.Drawing.Font("Verdana", 8, FontStyle.Italic)
                .TabStop = True
                ' Ticking the box only updates Prop_Disable_Bill_Print through
                ' ChkBox_CheckStateChanged; focus colouring reuses the text box handlers.
                AddHandler .CheckStateChanged, AddressOf ChkBox_CheckStateChanged
                AddHandler .GotFocus, AddressOf TextBox_GotFocus
                AddHandler .LostFocus, AddressOf TextBox_LostFocus
            End With

            ' set_frame_cash must come first, because the frames after it copy PanCash's Left,
            ' Top, Width and Height.
            Call set_frame_cash()
            Call set_frame_cheque()
            Call set_frame_coupon()
            Call set_frame_voucher()
            Call set_frame_card()
            Call set_frame_credit()
            Call set_frame_duebill()
            Call set_frame_Wallet()
            Call set_frame_Neft()

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DesignForm", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub ChkBox_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Every change of the tick writes through to the property, so it always matches the box.
        Prop_Disable_Bill_Print = CType(sender, CheckBox).Checked
    End Sub


#Region "Dgv_Tender"
    Private Sub Set_Dgv_Tender()
        Try
            Dim Col1 As New DataGridViewTextBoxColumn
            Dim Col2 As New DataGridViewTextBoxColumn

            With DgvTender
                .Top = -2
                ' The grid takes 48% of the panel and sits against its right edge, 1 pixel past
                ' it; a 1000-pixel panel gives Width 480 and Left 521.
                .Width = PanTender.ClientSize.Width * 0.48
                .Left = PanTender.ClientSize.Width - .Width + 1
                .Enabled = False
                .RowHeadersVisible = False
                .ColumnHeadersVisible = False
                .Columns.Add(Col1)
                .Columns.Add(Col2)

                .GridColor = ModCommon_Variables.UserColourBackColor
                .CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .RowTemplate.Height = 26

                .Font = New Font("Verdana", 9)

                With Col1
                    .ReadOnly = True
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.BackColor = UserColourTextBackColor
                    .DefaultCellStyle.ForeColor = UserColourTextForeColor
                    ' Captions get 55% of the grid and the amount column the rest; with a
                    ' 480-pixel grid that is 264 and 216.
                    .Width = DgvTender.Width * 0.55

                    .DefaultCellStyle.Font = New Font("Verdana", 8, FontStyle.Bold)
                End With

                With Col2
                    .ReadOnly = True
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.BackColor = UserColourTextBackColor
                    .DefaultCellStyle.ForeColor = UserColourTextForeColor
                    .Width = DgvTender.Width - Col1.Width

                    .DefaultCellStyle.Font = New Font("Verdana", 10, FontStyle.Bold)
                End With

                ' Six rows exist before FillTenderDetail is called.
                .RowCount = 6

                .GridColor = UserColourBackColor
            End With

            Call FillTenderDetail()

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_Dgv_Tender", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region


#Region "Dgv_Detail"
    Private Sub Set_Dgv_Detail()
        Try
            Dim Col1 As New DataGridViewTextBoxColumn
            Dim Col2 As New DataGridViewTextBoxColumn
            Dim k As Integer
            Dim TopPnlHt As Long

            With DgvDetail
                ' Shares the tender grid's column, so Set_Dgv_Tender must already have run.
                .Width = DgvTender.Width
                .Left = DgvTender.Left
                .Enabled = False
                .RowHeadersVisible = False
                .ColumnHeadersVisible = False
                .Columns.Add(Col1)
                .Columns.Add(Col2)

                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .CellBorderStyle = DataGridViewCellBorderStyle.None
                .DefaultCellStyle.BackColor = UserColourTextBackColor
                .DefaultCellStyle.ForeColor = UserColourTextForeColor
                .BackColor = UserColourTextBackColor
                .ForeColor = UserColourTextForeColor

                ' Rows 0 to 9 are addressed below, so FlexDtlRow must be at least 10.
                .RowCount = FlexDtlRow
                .ScrollBars = ScrollBars.None

                .Font = New Font("Verdana", 9)

                With Col1
                    .ReadOnly = True
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ' The colours are swapped against the grid's defaults, so the value rows show
                    ' dark on light the other way round.
                    .DefaultCellStyle.BackColor = UserColourTextForeColor
                    .DefaultCellStyle.ForeColor = UserColourTextBackColor
                    .Width = DgvTender.Width * 0.4

                    .DefaultCellStyle.Font = New Font("Verdana", 8, FontStyle.Bold)
                End With

                With Col2
                    .ReadOnly = True
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.BackColor = UserColourTextForeColor
                    .DefaultCellStyle.ForeColor = UserColourTextBackColor
                    .Width = DgvTender.Width - Col1.Width

                    .DefaultCellStyle.Font = New Font("Verdana", 10, FontStyle.Bold)
                End With


                ' Rows 3, 4, 5, 6 and 8 carry the figures; rows 0 and 1 are hidden and rows 2, 7
                ' and 9 become thin separators.
                .Item(0, 3).Value = "Bill Amount"
                .Item(0, 4).Value = "Service Chrg"
                .Item(0, 5).Value = "Advance"
                .Item(0, 6).Value = "Tender Recd"
                .Item(0, 8).Value = "Balance"

                .Rows(0).Visible = False
                .Rows(1).Visible = False


                ' Each separator row is set through CurrentCell, because the style and height are
                ' reached via CurrentRow; both its cells are painted WhiteSmoke.
                .CurrentCell = .Item(0, 2) : .Rows(.CurrentRow.Index).Height = 1 : .CurrentCell.Style.BackColor = WhiteSmoke
                .CurrentCell = .Item(1, .CurrentRow.Index) : .CurrentCell.Style.BackColor = WhiteSmoke

                .CurrentCell = .Item(0, 7) : .Rows(.CurrentRow.Index).Height = 1 : .CurrentCell.Style.BackColor = WhiteSmoke
                .CurrentCell = .Item(1, .CurrentRow.Index) : .CurrentCell.Style.BackColor = WhiteSmoke
                .CurrentCell = .Item(0, 9) : .Rows(.CurrentRow.Index).Height = 1 : .CurrentCell.Style.BackColor = WhiteSmoke
                .CurrentCell = .Item(1, .CurrentRow.Index) : .CurrentCell.Style.BackColor = WhiteSmoke

                ' The balance row is made tall for its 27-point figure; the bill amount and tender
                ' rows take PanelTop_Post as height.
                .Rows(8).Height = 50
                .Rows(3).Height = PanelTop_Post
                .CurrentCell = .Item(1, 3) : .CurrentCell.Style.Font = New Font("Arial", 14)
                .CurrentCell = .Item(1, 8) : .CurrentCell.Style.Font = New Font("Arial", 27)
                ' Clearing CurrentCell leaves no row shown as selected after the styling moves.
                .CurrentCell = Nothing

                .Rows(6).Height = PanelTop_Post
                .CurrentCell = .Item(1, 6) : .CurrentCell.Style.Font = New Font("Arial", 14)
                .CurrentCell = Nothing


                ' Sums the heights of visible rows only, so hidden rows 0 and 1 add nothing; the
                ' grid is then exactly as tall as its shown rows.
                TopPnlHt = 0
                For k = 0 To .RowCount - 1
                    If .Rows(k).Visible = True Then
                        TopPnlHt = TopPnlHt + .Rows(k).Height
                    End If
                Next k
                .Height = CInt(TopPnlHt)
                ' Anchors the grid to the bottom of PanTender, running 6 pixels past the panel's
                ' client edge.
                .Top = PanTender.ClientSize.Height - .Height + 6

                ' Row 3's value is blanked again at once by Show_Dgv_Detail_Attirb; rows 6 and 8
                ' keep this value until other code writes them.
                .Item(1, 3).Value = 9999999.99
                .Item(1, 6).Value = 9999999.99
                .Item(1, 8).Value = 9999999.99

                Call Show_Dgv_Detail_Attirb()
            End With

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_Dgv_Detail", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the service charge and advance rows only when they hold an amount, and the bill amount
    ''' only when either does. With a service charge of 25 and no advance, row 4 reads "Service
    ''' Chrg", row 5 is blank, and row 3 shows PaymTotalAmt; with both zero, rows 3 to 5 are all
    ''' blank.
    ''' </summary>
    Private Sub Show_Dgv_Detail_Attirb()
        With DgvDetail
            .Item(0, 3).Value = ""
            .Item(0, 4).Value = ""
            .Item(0, 5).Value = ""
            .Item(1, 3).Value = ""

            ' Val reads a blank or Nothing cell as 0, so an empty cell counts as no charge and its
            ' text is cleared.
            If Val(.Item(1, 4).Value) <> 0 Then
                .Item(0, 4).Value = "Service Chrg"
            Else
                .Item(1, 4).Value = ""
            End If

            If Val(.Item(1, 5).Value) <> 0 Then
                .Item(0, 5).Value = "Advance"
            Else
                .Item(1, 5).Value = ""
            End If

            If Val(.Item(1, 4).Value) <> 0 Or Val(.Item(1, 5).Value) <> 0 Then
                .Item(0, 3).Value = "Bill Amount"
                ' Row 3 shows the bill total from PaymTotalAmt, not the sum of the rows below it.
                .Item(1, 3).Value = Format(PaymTotalAmt, Format_AmtWithPaise)
            End If
        End With
    End Sub
#End Region


#Region "Setting Frame - Cash"
    Private Sub set_frame_cash()
        Try
            Dim LeftMargin As Integer

            With PanCash
                .Left = 0
                .Top = LblHead_Tender.Top + LblHead_Tender.Height
                .Width = DgvTender.Left - .Left
                .Height = PanTender.ClientSize.Height - .Top

                .BackColor = UserColourTextBackColor
                .Visible = False
            End With

            ' Centres label, 3-pixel gap and box as one block; a 400-pixel panel with a 120-pixel
            ' label and a 150-pixel box gives (400-273)/2 = 63.5, which VB rounds to even, 64.
            LeftMargin = (PanCash.ClientSize.Width - (LblCashRecd.Width + TxtCashRecd.Width + 3)) / 2

            With LblCashRecd
                .Left = LeftMargin
                .Top = PanelTop_Post
            End With

            With LblCashBal
                .Left = LblCashRecd.Left
                ' The balance row sits 2 pixels under the received row and shares its left edge,
                ' so the boxes line up in one column.
                .Top = LblCashRecd.Top + LblCashRecd.Height + 2
            End With

            With TxtCashRecd
                .Top = LblCashRecd.Top
                .Left = LblCashRecd.Left + LblCashRecd.Width + 3
                .TabIndex = 0
            End With

            With TxtCashBal
                .Top = LblCashBal.Top
                .Left = TxtCashRecd.Left
                .TabIndex = 1
            End With

            With CmdNo_01
                ' The No button fills the bottom right corner of the panel.
                .Left = PanCash.ClientSize.Width - .Width
                .Top = PanCash.ClientSize.Height - .Height
                .TabIndex = 3
            End With

            With CmdYes_01
                .Top = CmdNo_01.Top
                ' Yes sits left of No, overlapping it by 1 pixel so their borders touch.
                .Left = CmdNo_01.Left - .Width + 1
                .TabIndex = 2
            End With

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "set_frame_cash", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Setting Frame - Cheque"
    Private Sub set_frame_cheque()
        Try
            Dim LeftMargin As Integer

            With PanChq
                ' The cheque frame occupies exactly the cash frame's area, so only one frame shows
                ' at a time by visibility.
                .Left = PanCash.Left
                .Top = PanCash.Top
                .Width = PanCash.Width
                .Height = PanCash.Height

                .BackColor = UserColourTextBackColor
                .Visible = False
            End With

            LeftMargin = (PanChq.ClientSize.Width - (LblChqAmount.Width + TxtChqAmount.Width + 3)) / 2

            With LblChqAmount
                .Left = LeftMargin
                .Top = PanelTop_Post
            End With

            With LblChqBankName
                .Left = LblChqAmount.Left
                ' The 7-pixel gap after the amount row sets it apart from the detail rows, which
                ' follow 2 pixels apart.
                .Top = LblChqAmount.Top + LblChqAmount.Height + 7
            End With

            With LblChqDate
                .Left = LblChqBankName.Left
                .Top = LblChqBankName.Top + LblChqBankName.Height + 2
            End With

            With LblChqNo
                .Left = LblChqDate.Left
                .Top = LblChqDate.Top + LblChqDate.Height + 2
            End With

            With TxtChqAmount
                .Top = LblChqAmount.Top
                .Left = LblChqAmount.Left + LblChqAmount.Width + 3
                .TabIndex = 0
            End With

            With TxtChqBankName
                .Top = LblChqBankName.Top
                .Left = TxtChqAmount.Left
                .TabIndex = 1
            End With

            With TxtChqDate
                .Top = LblChqDate.Top
                .Left = TxtChqAmount.Left
                .TabIndex = 2
                ' The date picker allows 180 days back up to today plus the number of days in
                ' column 34 of the current tender row; with 90 there, the latest date is today
                ' plus 90.
                .Value = Date.Today
                .MinDate = Date.Today.AddDays(-180)
                ' Needs a current row in DgvTender with at least 35 columns; if not, the exception
                ' skips the rest of this routine and is reported through ShowErrorMsg.
                .MaxDate = Date.Today.AddDays(Val(DgvTender.Item(34, DgvTender.CurrentRow.Index).Value))

            End With

            With TxtChqNo
                .Top = LblChqNo.Top
                .Left = TxtChqAmount.Left
                .TabIndex = 3
                ' The cheque number box gets the same date window as the picker above.
                .Before_Date = Date.Today.AddDays(-180)
                .After_Date = Date.Today.AddDays(Val(DgvTender.Item(34, DgvTender.CurrentRow.Index).Value))
            End With


            With CmdNo_02
                .Left = PanChq.ClientSize.Width - .Width
                .Top = PanChq.ClientSize.Height - .Height
                .TabIndex = 5
            End With

            With CmdYes_02
                .Top = CmdNo_01.Top
                .Left = CmdNo_01.Left - .Width + 1
                .TabIndex = 4
            End With

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "set_frame_Cheque", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Setting Frame - Coupon"
    Private Sub set_frame_coupon()
        Try
            Dim LeftMargin As Integer

            With PanCoupon
                .Left = PanCash.Left
                .Top = PanCash.Top
                .Width = PanCash.Width
                .Height = PanCash.Height

                .BackColor = UserColourTextBackColor
                .Visible = False
            End With

            ' Centring is based on the account label and box, and the other rows line up under
            ' them.
            LeftMargin = (PanCoupon.ClientSize.Width - (LblCouponAc.Width + TxtCouponAc.Width + 3)) / 2

            With LblCouponAc
                .Left = LeftMargin
                .Top = PanelTop_Post
            End With

            With LblCouponAmount
                .Left = LblCouponAc.Left
                .Top = LblCouponAc.Top + LblCouponAc.Height + 7
            End With

            With LblCouponSrChrg
                .Left = LblCouponAmount.Left
                .Top = LblCouponAmount.Top + LblCouponAmount.Height + 2
            End With

            With LblCouponTobeRecd
                .Left = LblCouponSrChrg.Left
                .Top = LblCouponSrChrg.Top + LblCouponSrChrg.Height + 2
            End With

            With TxtCouponAc
                .Top = LblCouponAc.Top
                .Left = LblCouponAc.Left + LblCouponAc.Width + 3
                .TabIndex = 0
            End With

            With TxtCouponAmount
                .Top = LblCouponAmount.Top
                .Left = TxtCouponAc.Left
                .TabIndex = 1
            End With

            With TxtCouponSrChrgPerc
                .Top = LblCouponSrChrg.Top
                .Left = TxtCouponAc.Left
                .TabIndex = 2
            End With

            ' The charge amount sits right of the percentage and stretches to the amount box's
            ' right edge, so the pair is as wide as the boxes above.
            With TxtCouponSrChrgAmt
                .Top = LblCouponSrChrg.Top
                .Left = TxtCouponSrChrgPerc.Left + TxtCouponSrChrgPerc.Width + 2
                .Width = TxtCouponAmount.Left + TxtCouponAmount.Width - .Left
                .TabIndex = 3
                ' The charge and to-be-received boxes are skipped by Tab, since their values are
                ' worked out rather than typed.
                .TabStop = False
            End With


            With TxtCouponTobeRecd
                .BackColor = ModCommon_Variables.UserColourBoldBackColor
                .ForeColor = ModCommon_Variables.UserColourBoldForeColor

                .Top = LblCouponTobeRecd.Top
                .Left = TxtCouponAc.Left
                .TabIndex = 4
                .TabStop = False
            End With

            With LblCouponValue
                .Left = -1
                ' The value, count and serial row starts 12 pixels below the last detail row, and
                ' its controls overlap by 1 pixel each.
                .Top = TxtCouponTobeRecd.Top + TxtCouponTobeRecd.Height + 12
            End With

            With TxtCouponValue
                .Left = LblCouponValue.Left + LblCouponValue.Width - 1
                .Top = LblCouponValue.Top

                .TextAlign = HorizontalAlignment.Center
                .TabIndex = 5
            End With


            With LblCouponCount
                .Left = TxtCouponValue.Left + TxtCouponValue.Width - 1
                .Top = LblCouponValue.Top
            End With

            With TxtCouponCount
                .Left = LblCouponCount.Left + LblCouponCount.Width - 1
                .Top = LblCouponValue.Top
                ' The count box runs to the panel's right edge, 1 pixel past it.
                .Width = PanCoupon.ClientSize.Width - .Left + 1

                .TextAlign = HorizontalAlignment.Center
                .TabIndex = 6

                .UpKey_Move_NextControl = False
                .EnterKey_Move_NextControl = False

            End With


            ' The serial label and box are placed exactly over the count label and box, with the
            ' same width.
            With LblCouponSerial
                .Left = LblCouponCount.Left
                .Top = LblCouponCount.Top
            End With

            With TxtCouponSerial
                .Left = TxtCouponCount.Left
                .Top = TxtCouponCount.Top
                .Width = TxtCouponCount.Width

                .TabIndex = 7
            End With


            With CmdNo_05
                .Left = PanCoupon.ClientSize.Width - .Width
                .Top = PanCoupon.ClientSize.Height - .Height
                .TabIndex = 9
            End With

            With CmdYes_05
                .Top = CmdNo_01.Top
                .Left = CmdNo_01.Left - .Width + 1
                .TabIndex = 8
            End With

            With DgvCoupon_Denom
                ' The denominations grid starts right under the value row and reaches down to the
                ' Yes button.
                .Top = TxtCouponValue.Top + TxtCouponValue.Height - 1
                .Left = -1
                .Width = PanCoupon.ClientSize.Width - .Left + 1
                .Height = CmdYes_05.Top - .Top

                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False
                .ScrollBars = ScrollBars.None

                ' Columns: 0 the formatted denomination, 1 its numeric value, 2 quantity, 3
                ' serial, 4 amount, 6 the coupon account's id; 1, 3, 5 and 6 are hidden.
                .ColumnCount = 7
                .RowCount = 1
                .RowHeadersVisible = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect

                .Font = New System.Drawing.Font("Verdana", 8, FontStyle.Regular)
                .Enabled = False
                .BackColor = ModCommon_Variables.UserColourLabelBackColor
                .ForeColor = ModCommon_Variables.UserColourLabelForeColor
                .GridColor = ModCommon_Variables.UserColourTextBackColor

                ' Row 0 is kept hidden; every loop over this grid starts at row 1.
                .Rows(0).Visible = False
                .Columns(1).Visible = False
                .Columns(5).Visible = False
                .Columns(6).Visible = False

                .Columns(2).Width = 90
                .Columns(3).Visible = False
                .Columns(4).Width = 150
                ' The denomination column takes what the 90-pixel quantity and 150-pixel amount
                ' columns leave; a 400-pixel grid gives it 160.
                .Columns(0).Width = .Width - .Columns(2).Width - .Columns(4).Width

                .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                .Columns(0).HeaderText = "Denomination"
                .Columns(2).HeaderText = "Qty"
                .Columns(3).HeaderText = "Serial"
                .Columns(4).HeaderText = "Amount"

                .ColumnHeadersDefaultCellStyle.Font = New System.Drawing.Font("Verdana", 8, FontStyle.Bold)

            End With

            Call Fill_Coupon_Mast()

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "set_frame_coupon", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

#Region "Setting Frame - Voucher, Card, Credit, Due, Wallet, Neft"
    ''' <summary>
    ''' Lays a tender frame out as the cash and cheque frames are: over PanCash, each label with its
    ''' box (and the box beside it) one under the other from PanelTop_Post, the frame's grid or picture
    ''' under them, and its Yes and No buttons in the bottom right corner.
    ''' </summary>
    Private Sub Set_Frame_Rows(ByVal Pan As Panel, ByVal Rows As Control()(), ByVal CmdYes As Button, ByVal CmdNo As Button, Optional ByVal Below As Control = Nothing)
        With Pan
            .Left = PanCash.Left : .Top = PanCash.Top : .Width = PanCash.Width : .Height = PanCash.Height
            .BackColor = UserColourTextBackColor
            .Visible = False
        End With
        ' The first row's label and box decide the box column for all rows, so a wider label in a
        ' later row is not allowed for.
        Dim LeftMargin As Integer = (Pan.ClientSize.Width - (Rows(0)(0).Width + Rows(0)(1).Width + 3)) / 2
        Dim Top As Integer = PanelTop_Post, Tab_No As Integer = 0
        For Each Row As Control() In Rows
            Row(0).Left = LeftMargin : Row(0).Top = Top
            ' Every row's second control is placed in the box column, whatever that row's own
            ' label width.
            Row(1).Left = LeftMargin + Rows(0)(0).Width + 3 : Row(1).Top = Top : Row(1).TabIndex = Tab_No
            For Col As Integer = 2 To Row.Length - 1
                ' Extra controls on a row go right of the previous one, 2 pixels apart, taking the
                ' next tab numbers.
                Row(Col).Left = Row(Col - 1).Left + Row(Col - 1).Width + 2 : Row(Col).Top = Top : Row(Col).TabIndex = Tab_No + Col - 1
            Next
            ' Advances the tab count by the row's controls after the label; labels get no tab
            ' index. In the card frame the boxes get 0 to 5 (the charge pair 2 and 3), Yes 6 and
            ' No 7.
            Tab_No += Row.Length - 1
            ' Each row's height is the taller of its label and first box, plus a 2-pixel gap.
            Top += Math.Max(Row(0).Height, Row(1).Height) + 2
        Next
        CmdNo.Left = Pan.ClientSize.Width - CmdNo.Width : CmdNo.Top = Pan.ClientSize.Height - CmdNo.Height : CmdNo.TabIndex = Tab_No + 1
        CmdYes.Top = CmdNo.Top : CmdYes.Left = CmdNo.Left - CmdYes.Width + 1 : CmdYes.TabIndex = Tab_No
        If Below IsNot Nothing Then
            ' The lower control starts 10 pixels under the last row and spans the panel from -1;
            ' its height is clamped at 0 when the rows already reach the buttons.
            Below.Left = -1 : Below.Top = Top + 10
            Below.Width = Pan.ClientSize.Width + 1 : Below.Height = Math.Max(CmdYes.Top - Below.Top, 0)
        End If
    End Sub

    ''' <summary>The details grid of a frame: caption and value columns, no headers of rows.</summary>
    Private Sub Set_Frame_Grid(ByVal Dgv As DataGridView, ByVal Column_Count As Integer, ByVal ParamArray Captions() As String)
        With Dgv
            .AllowUserToAddRows = False : .AllowUserToDeleteRows = False : .AllowUserToResizeRows = False
            .RowHeadersVisible = False
            .ColumnCount = Column_Count
            .Font = New System.Drawing.Font("Verdana", 8, FontStyle.Regular)
            .BackColor = ModCommon_Variables.UserColourLabelBackColor
            .ForeColor = ModCommon_Variables.UserColourLabelForeColor
            .GridColor = ModCommon_Variables.UserColourTextBackColor
            ' Captions beyond the column count are ignored, and columns without a caption keep
            ' their default header.
            For I As Integer = 0 To Math.Min(Captions.Length, Column_Count) - 1
                .Columns(I).HeaderText = Captions(I)
            Next
        End With
    End Sub

    Private Sub set_frame_voucher()
        Try
            Set_Frame_Rows(PanGiftVoucher, {New Control() {LblGiftVoucherAc, TxtGiftVoucherAc}, New Control() {LblGiftVoucherAmount, TxtGiftVoucherAmount},
                           New Control() {LblGiftVoucherSerial, TxtGiftVoucherSerial, TxtGiftVoucherValue}}, CmdYes_07, CmdNo_07, DgvGiftVoucher_Denom)
            ' The value box stays hidden until Validate_GiftVoucher_SerialNo accepts a serial and
            ' shows it.
            TxtGiftVoucherValue.Visible = False
            ' Serial, value and the serial's code (Mast_Gift_Voucher_Serial).
            Set_Frame_Grid(DgvGiftVoucher_Denom, 3, "Serial", "Value")
            ' Column 2 holds the Gvs_Code, which get_Serial_Data still saves along with serial and
            ' value.
            DgvGiftVoucher_Denom.Columns(2).Visible = False
            DgvGiftVoucher_Denom.RowCount = 1
            ' As in the coupon grid, row 0 is hidden and entries start at row 1.
            DgvGiftVoucher_Denom.Rows(0).Visible = False
            Fill_GiftVoucher_Mast()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "set_frame_voucher", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub set_frame_card()
        Try
            Set_Frame_Rows(PanCard, {New Control() {LblCardAc, TxtCardAc}, New Control() {LblCardAmount, TxtCardAmount},
                           New Control() {LblCardSrChrg, TxtCardSrChrgPerc, TxtCardSrChrgAmt}, New Control() {LblCardTotal, TxtCardTotal},
                           New Control() {lblCrcardInteg, ChkCrCardInteg}}, CmdYes_04, CmdNo_04, DgvCard_Denom)
            ' The card's details by row, as Get/Set_CardData keep them in the tender grid.
            Set_Frame_Grid(DgvCard_Denom, 2)
            DgvCard_Denom.ColumnHeadersVisible = False
            ' One row per card detail, in the order of the captions below; ValidateNextRow walks
            ' them top to bottom.
            DgvCard_Denom.RowCount = 6
            For Row As Integer = 0 To 5
                DgvCard_Denom.Item(0, Row).Value = {"Card No", "Auth No", "Slip No", "Customer Name", "Expiry Date", "Bank Name"}(Row)
            Next
            ' Only column 1 can be typed into; the captions stay fixed.
            DgvCard_Denom.Columns(0).ReadOnly = True
            Fill_CreditCard_Mast()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "set_frame_card", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub set_frame_credit()
        Try
            ' The credit frame has just the amount row, with its detail grid filling the space
            ' below.
            Set_Frame_Rows(PanCredit, {New Control() {LblCreditAmount, TxtCreditAmount}}, CmdYes_03, CmdNo_03, DgvCredit_Detail)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "set_frame_credit", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub set_frame_duebill()
        Try
            Set_Frame_Rows(PanDue, {New Control() {LblDueAmount, TxtDueAmount}}, CmdYes_06, CmdNo_06)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "set_frame_duebill", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub set_frame_Wallet()
        Try
            Set_Frame_Rows(PanWallet, {New Control() {LblWalletAc, TxtWalletAc}, New Control() {LblWalletAmount, TxtWalletAmount},
                           New Control() {LblWalletMobileNo, TxtWalletMobileNo}, New Control() {lblUPIInteg, ChkUPIInteg}}, CmdYes_14, CmdNo_14, PicWalletQRCode)
            ' Zoom scales the picture to the box while keeping its proportions.
            PicWalletQRCode.SizeMode = PictureBoxSizeMode.Zoom
            Fill_Wallet_Mast()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "set_frame_Wallet", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub set_frame_Neft()
        Try
            Set_Frame_Rows(PanNeft, {New Control() {LblNeftAc, TxtNeftAc}, New Control() {LblNeftAmount, TxtNeftAmount},
                           New Control() {LblNeftRefNo, TxtNeftRefNo}}, CmdYes_12, CmdNo_12)
            Fill_Neft_Mast()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "set_frame_Neft", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Tender amounts"
    ''' <summary>The terminals a UPI payment can go through (UPITerminal_Integration_Option).</summary>
    Private Enum DeviceIntegration
        Paytm_EDC_Machine_Using_LAN_Mode = 6
        Paytm_EDC_Machine_USB_Over_RNDIS_Mode = 7
        ADITYA_Birla_Finance_USB_CDC_Integration = 8
    End Enum

    ''' <summary>Selects a box's text, so typing replaces it.</summary>
    Private Sub Set_SelectText(ByVal Txt As Object)
        ' Txt is late bound, so any control with SelectionStart, SelectionLength and Text can be
        ' passed.
        Txt.SelectionStart = 0
        ' Appending "" turns a Nothing text into an empty string, so the length is then 0.
        Txt.SelectionLength = Len(Txt.Text & "")
    End Sub

    ''' <summary>True when no text box has the focus, so a letter key picks a tender.</summary>
    Private Function MyActiveControl() As Boolean
        ' TextBoxBase covers text boxes and masked or rich text boxes; a combo box with focus
        ' still counts as no text box.
        Return Not TypeOf Me.ActiveControl Is TextBoxBase
    End Function

    ''' <summary>Puts the amount into column Col of the tender chosen (blank for none).</summary>
    Private Sub Set_Tender_Amount(ByVal Col As Integer, ByVal Amount As Double)
        With DgvTender
            If .CurrentRow Is Nothing Then Exit Sub
            ' Nothing happens when no tender row is current; an amount of 0 blanks the cell
            ' instead of showing a zero.
            .Item(Col, .CurrentRow.Index).Value = If(Amount = 0, "", Format(Amount, Format_AmtWithPaise))
        End With
    End Sub

    ''' <summary>The service charge at the given percentage of the amount, and the amount with it.</summary>
    Private Sub Get_ServiceCharge(ByVal Txt_Perc As Object, ByVal Txt_Charge As Object, ByVal Txt_Amount As Object, ByVal Txt_Total As Object)
        ' Rounded to 2 places with .NET's default round-to-even; an amount of 1000 at 2.5% gives
        ' 25, so the total shows 1025. Val stops at the first character that is not part of a
        ' number.
        Dim Charge As Double = Math.Round(Val(Txt_Amount.Text) * Val(Txt_Perc.Text) / 100, 2)
        Txt_Charge.Text = If(Charge = 0, "", Format(Charge, Format_AmtWithPaise))
        ' A blank or zero amount leaves the total blank even when a charge percentage is typed.
        Txt_Total.Text = If(Val(Txt_Amount.Text) = 0, "", Format(Val(Txt_Amount.Text) + Charge, Format_AmtWithPaise))
    End Sub

    ''' <summary>Enter on a card detail moves to the next detail shown, after the last to Yes.</summary>
    Private Sub ValidateNextRow(ByVal Dgv As DataGridView, ByVal Row_Index As Integer)
        ' Hidden detail rows are skipped, so Enter only stops on rows that are shown.
        For Row As Integer = Row_Index + 1 To Dgv.RowCount - 1
            If Dgv.Rows(Row).Visible Then
                Dgv.CurrentCell = Dgv.Item(1, Row)
                Exit Sub
            End If
        Next
        ' Always moves to the card frame's Yes button, whichever grid was passed in.
        If CmdYes_04.Visible And CmdYes_04.Enabled Then CmdYes_04.Focus()
    End Sub

    ''' <summary>The rows from 1 on of a details grid, their cells joined by Col_Split and the rows by Row_Split.</summary>
    Private Function get_Serial_Data(ByVal Dgv As DataGridView, ByVal Row_Split As String, ByVal Col_Split As String) As String
        Dim Rows As New List(Of String)
        ' Row 0 is skipped, and a row whose column 1 is blank is left out; every column, hidden
        ' ones included, is joined. Rows ("A1","500","7") and ("B2","300","9") with row split "R"
        ' and column split "C" give "A1C500C7RB2C300C9".
        For Row As Integer = 1 To Dgv.RowCount - 1
            If Trim(Dgv.Item(1, Row).Value & "") = "" Then Continue For
            Rows.Add(String.Join(Col_Split, Dgv.Rows(Row).Cells.Cast(Of DataGridViewCell).Select(Function(C) C.Value & "")))
        Next
        Return String.Join(Row_Split, Rows)
    End Function

    ''' <summary>Fills rows from 1 on of a details grid from get_Serial_Data's text.</summary>
    Private Sub Set_Serial_Data(ByVal Dgv As DataGridView, ByVal Serial_Data As String, ByVal Row_Split As String, ByVal Col_Split As String)
        ' Cutting RowCount to 1 drops every entry but the hidden row 0, so the grid holds only
        ' what this text describes.
        Dgv.RowCount = 1
        If Trim(Serial_Data) = "" Then Exit Sub
        For Each Row_Data As String In Split(Serial_Data, Row_Split)
            Dim Row As Integer = Dgv.Rows.Add()
            Dim Cells As String() = Split(Row_Data, Col_Split)
            ' Cells beyond the grid's column count are dropped; missing ones leave the rest of the
            ' row empty.
            For Col As Integer = 0 To Math.Min(Cells.Length, Dgv.ColumnCount) - 1
                Dgv.Item(Col, Row).Value = Cells(Col)
            Next
        Next
    End Sub
#End Region

#Region "Coupon and gift voucher denominations"
    ''' <summary>
    ''' The coupon value typed (with its serial when given) picks its row of the denominations, or
    ''' adds one; the count then typed goes on it. A serial already taken is refused.
    ''' </summary>
    Private Function Validate_Coupon_Denom() As Boolean
        Dim Value As Double = Val(TxtCouponValue.Text), Serial As String = Trim(TxtCouponSerial.Text)
        ' A zero, negative or non-numeric value is refused before the grid is touched.
        If Value <= 0 Then Return False
        With DgvCoupon_Denom
            Dim Found As Integer = -1
            For Row As Integer = 1 To .RowCount - 1
                ' A typed serial must not match any serial already in column 3; the check runs
                ' over every row before a row is chosen.
                If Serial <> "" AndAlso Trim(.Item(3, Row).Value & "") = Serial Then
                    ShowMsg(Me.Name, , "Coupon serial " & Serial & " is already entered", MsgBoxStyle.Critical)
                    Return False
                End If
                ' Only an entry without a serial joins an existing row: the first one with the
                ' same value and no serial. A coupon with a serial always gets its own row.
                If Found < 0 AndAlso Val(.Item(1, Row).Value) = Value AndAlso Serial = "" AndAlso Trim(.Item(3, Row).Value & "") = "" Then Found = Row
            Next
            If Found < 0 Then
                Found = .Rows.Add()
                .Item(0, Found).Value = Format(Value, Format_AmtWithPaise)
                .Item(1, Found).Value = Value
                .Item(3, Found).Value = Serial
                ' itemdata_id is read late bound from the selected account item and stored in
                ' hidden column 6.
                If TxtCouponAc.SelectedIndex >= 0 Then .Item(6, Found).Value = Val(TxtCouponAc.Items(TxtCouponAc.SelectedIndex).itemdata_id)
            End If
            .CurrentCell = .Item(0, Found)
            ' The row's current count goes into the count box's Tag, so the count entry can work
            ' from what the row already holds; a new row gives 0.
            TxtCouponCount.Tag = Val(.Item(2, Found).Value)
        End With
        Return True
    End Function

    ''' <summary>Each denomination's amount (value times count), and their total.</summary>
    Private Function Calc_Coupon_Denom() As String
        Dim Total As Double = 0
        With DgvCoupon_Denom
            For Row As Integer = 1 To .RowCount - 1
                ' Amount is value (column 1) times count (column 2); rows of 100 x 3 and 50 x 2
                ' give 300 and 100, for a total of 400.
                Dim Amount As Double = Val(.Item(1, Row).Value) * Val(.Item(2, Row).Value)
                .Item(4, Row).Value = Format(Amount, Format_AmtWithPaise)
                Total += Amount
            Next
        End With
        ' A total of 0 comes back as "", matching how the tender cells show no amount.
        Return If(Total = 0, "", Format(Total, Format_AmtWithPaise))
    End Function

    ''' <summary>The total of the gift vouchers entered.</summary>
    Private Function Calc_GifrVoucher_Denom() As String
        Dim Total As Double = 0
        For Row As Integer = 1 To DgvGiftVoucher_Denom.RowCount - 1
            ' Sums column 1, the value set against each serial; rows without a value add 0.
            Total += Val(DgvGiftVoucher_Denom.Item(1, Row).Value)
        Next
        Return If(Total = 0, "", Format(Total, Format_AmtWithPaise))
    End Function

    ''' <summary>
    ''' A gift voucher serial must stand in Mast_Gift_Voucher_Serial with value left, and not be
    ''' entered twice; it gets a row, and its value left is offered in TxtGiftVoucherValue.
    ''' </summary>
    Private Function Validate_GiftVoucher_SerialNo(ByVal Serial As String) As Boolean
        Try
            With DgvGiftVoucher_Denom
                For Row As Integer = 1 To .RowCount - 1
                    ' Serials are compared trimmed, so " GV1" and "GV1" count as the same voucher.
                    If Trim(.Item(0, Row).Value & "") = Trim(Serial) Then
                        ShowMsg(Me.Name, , "Gift voucher " & Serial & " is already entered", MsgBoxStyle.Critical)
                        Return False
                    End If
                Next
                ' The previous lookup's table is removed first, so an old result cannot answer for
                ' this serial.
                Con.Remove_DataTable("Tender_GiftVoucher_Serial", False)
                ' The serial goes in as parameter @P0; a missing used amount counts as 0, so a
                ' voucher of 1000 with 400 used has 600 left.
                Con.Fill_DataSet_Params("Select Gvs_Code, Gvs_Value - isnull(Gvs_Value_Used, 0) As Gvs_Balance From Mast_Gift_Voucher_Serial with (nolock) where Gvs_Serial_no = @P0", "Tender_GiftVoucher_Serial", Trim(Serial))
                Dim Dv As New DataView(Con_DataSet.Tables("Tender_GiftVoucher_Serial"))
                ' Refused when the serial is not found or nothing is left on it.
                If Dv.Count = 0 OrElse Val(Dv(0)("Gvs_Balance") & "") <= 0 Then
                    ShowMsg(Me.Name, , "Gift voucher " & Serial & " is not valid", MsgBoxStyle.Critical)
                    Return False
                End If
                Dim New_Row As Integer = .Rows.Add()
                .Item(0, New_Row).Value = Trim(Serial)
                ' The row keeps the serial and its code in hidden column 2; column 1, the value,
                ' is left blank here.
                .Item(2, New_Row).Value = Dv(0)("Gvs_Code")
                .CurrentCell = .Item(0, New_Row)
                ' Narrows the serial box by the value box's width, which then sits to its right on
                ' the same row.
                TxtGiftVoucherSerial.Width -= TxtGiftVoucherValue.Width
                ' The value left is offered with no decimals.
                TxtGiftVoucherValue.Text = Format(Val(Dv(0)("Gvs_Balance") & ""), "#0")
                TxtGiftVoucherValue.Visible = True
            End With
            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validate_GiftVoucher_SerialNo", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function
#End Region

#Region "Neft and gift voucher tenders"
    Private Sub Get_NeftData()
        Try
            With DgvTender
                ' The account can be changed only when column 21 is non-zero and column 31 is
                ' blank.
                TxtNeftAc.Enabled = Val(.Item(21, .CurrentRow.Index).Value) <> 0 And Trim(.Item(31, .CurrentRow.Index).Value & "") = ""
                TxtNeftAmount.Text = Trim(.Item(17, .CurrentRow.Index).Value & "")
                TxtNeftAc.Tag = .Item(3, .CurrentRow.Index).Value
                ' A saved account name from column 22 takes precedence; with none, the first
                ' account in the list is picked.
                If Trim(.Item(22, .CurrentRow.Index).Value & "") <> String.Empty Then TxtNeftAc.Text = .Item(22, .CurrentRow.Index).Value
                If TxtNeftAc.Text = String.Empty AndAlso TxtNeftAc.Items.Count > 0 Then TxtNeftAc.SelectedIndex = 0
                TxtNeftRefNo.Text = .Item(13, .CurrentRow.Index).Value & ""
                If TxtNeftAmount.Text <> "" Then Set_SelectText(TxtNeftAmount)
                ' Focus goes to the amount, but the account box then takes it when it is enabled,
                ' since the later Focus call wins.
                If TxtNeftAmount.Visible And TxtNeftAmount.Enabled Then TxtNeftAmount.Focus()
                If TxtNeftAc.Visible And TxtNeftAc.Enabled Then TxtNeftAc.Focus()
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Get_NeftData", ex, "", vbCritical)
        End Try
    End Sub

    Private Function Set_NeftData() As Boolean
        Try
            With DgvTender
                ' Columns 17 and 1 are cleared first, so an amount of 0 leaves the tender with no
                ' amount.
                .Item(17, .CurrentRow.Index).Value = ""
                .Item(1, .CurrentRow.Index).Value = ""
                If Val(TxtNeftAmount.Text) <> 0 Then
                    .Item(17, .CurrentRow.Index).Value = Format(Val(TxtNeftAmount.Text), Format_AmtWithPaise)
                    .Item(1, .CurrentRow.Index).Value = Format(Val(TxtNeftAmount.Text), Format_AmtWithPaise)
                    ' Account code, account name and reference number are written only for a
                    ' non-zero amount; with zero, their previous values stay in the row.
                    .Item(3, .CurrentRow.Index).Value = Val(TxtNeftAc.Tag)
                    .Item(22, .CurrentRow.Index).Value = TxtNeftAc.Text
                    .Item(13, .CurrentRow.Index).Value = TxtNeftRefNo.Text
                End If
                ' Totals are worked out again after every save, whether or not an amount was kept.
                CalcTotal(0)
            End With
            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_NeftData", ex, "", vbCritical)
            Return False
        End Try
    End Function

    Private Sub Get_GiftVoucherData()
        Try
            With DgvTender
                TxtGiftVoucherAmount.Text = Trim(.Item(17, .CurrentRow.Index).Value & "")
                ' Column 3 holds the account code, kept in the account box's Tag and written back
                ' by Set_GiftVoucherData.
                TxtGiftVoucherAc.Tag = .Item(3, .CurrentRow.Index).Value
                If Trim(.Item(22, .CurrentRow.Index).Value & "") <> String.Empty Then TxtGiftVoucherAc.Text = .Item(22, .CurrentRow.Index).Value
                If TxtGiftVoucherAc.Text = String.Empty AndAlso TxtGiftVoucherAc.Items.Count > 0 Then TxtGiftVoucherAc.SelectedIndex = 0
                ' Column 18 holds the vouchers as get_Serial_Data text, "zyxwv" between rows and
                ' "edcba" between cells; the grid is rebuilt from it.
                Set_Serial_Data(DgvGiftVoucher_Denom, .Item(18, .CurrentRow.Index).Value & "", "zyxwv", "edcba")
                ' The serial box is emptied so the next voucher can be typed straight away.
                TxtGiftVoucherSerial.Text = ""
                If TxtGiftVoucherSerial.Visible And TxtGiftVoucherSerial.Enabled Then TxtGiftVoucherSerial.Focus()
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Get_GiftVoucherData", ex, "", vbCritical)
        End Try
    End Sub

    Private Function Set_GiftVoucherData() As Boolean
        Try
            With DgvTender
                .Item(17, .CurrentRow.Index).Value = ""
                .Item(1, .CurrentRow.Index).Value = ""
                ' Column 18 is cleared with the amount, so a zero amount also drops the saved
                ' voucher list.
                .Item(18, .CurrentRow.Index).Value = ""
                If Val(TxtGiftVoucherAmount.Text) <> 0 Then
                    .Item(17, .CurrentRow.Index).Value = Format(Val(TxtGiftVoucherAmount.Text), Format_AmtWithPaise)
                    .Item(1, .CurrentRow.Index).Value = Format(Val(TxtGiftVoucherAmount.Text), Format_AmtWithPaise)
                    .Item(3, .CurrentRow.Index).Value = Val(TxtGiftVoucherAc.Tag)
                    .Item(22, .CurrentRow.Index).Value = TxtGiftVoucherAc.Text
                    ' Uses the same separators as Get_GiftVoucherData, so the text can be read
                    ' back into the grid; rows with a blank value are not saved.
                    .Item(18, .CurrentRow.Index).Value = get_Serial_Data(DgvGiftVoucher_Denom, "zyxwv", "edcba")
                End If
                CalcTotal(0)
            End With
            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_GiftVoucherData", ex, "", vbCritical)
            Return False
        End Try
    End Function
#End Region
End Class
