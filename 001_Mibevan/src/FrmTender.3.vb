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
            If e.KeyCode = Keys.Enter Then
                ' Enter hands the current row index to ValidateNextRow. If there is no current
                ' row, the exception goes to the error message.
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
            ' Column 0 can never hold the current cell. Setting CurrentCell here raises
            ' SelectionChanged again, but that second pass sees column 1 and stops.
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

            With PanTender
                .Top = LblFormHead.Top + LblFormHead.Height
                .Left = 0
                .Width = Me.ClientSize.Width - .Left
                .Height = Me.ClientSize.Height - .Top
            End With

            Call Set_Title_Label(LblFormHead, "TenderScreen")

            ' Set_Dgv_Detail copies DgvTender's Width and Left, and LblHead_Tender uses
            ' DgvTender.Left, so this call must come first.
            Call Set_Dgv_Tender()
            Call Set_Dgv_Detail()

            With LblHead_Tender
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
                ' With Top -1 and Height 0, PanCash.Top becomes -1.
                .Top = (-1)
                .Left = 0
                .Width = DgvTender.Left - .Left
                .Height = 0
            End With

            With Chk_Disable_Print
                .AutoSize = False
                ' Checked is set before the handler is attached, so Prop_Disable_Bill_Print is not
                ' written during setup.
                .Checked = False
                .Width = 160
                .Height = 20
                .ForeColor = Color.OrangeRed
                ' The & makes "1" the mnemonic, so Alt+1 toggles the box.
                .Text = "&" & "1. Disable bill print"
                .TextAlign = ContentAlignment.MiddleLeft
                .CheckAlign = ContentAlignment.MiddleLeft
                .Font = New System.Drawing.Font("Verdana", 8, FontStyle.Italic)
                .TabStop = True
                ' These handlers are added each time DesignForm runs, so it must run once per form
                ' or every event fires twice.
                AddHandler .CheckStateChanged, AddressOf ChkBox_CheckStateChanged
                AddHandler .GotFocus, AddressOf TextBox_GotFocus
                AddHandler .LostFocus, AddressOf TextBox_LostFocus
            End With

            ' The cash frame must be laid out first, because the cheque and coupon frames copy
            ' PanCash bounds and the Yes buttons are placed from CmdNo_01.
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
        ' The print flag always mirrors the checkbox state.
        Prop_Disable_Bill_Print = CType(sender, CheckBox).Checked
    End Sub


#Region "Dgv_Tender"
    Private Sub Set_Dgv_Tender()
        Try
            Dim Col1 As New DataGridViewTextBoxColumn
            Dim Col2 As New DataGridViewTextBoxColumn

            With DgvTender
                .Top = -2
                .Width = PanTender.ClientSize.Width * 0.48
                ' The +1 pushes the grid one pixel past the right edge. For example, a 1000-pixel
                ' panel gives Width 480 and Left 521.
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
                    .Width = DgvTender.Width * 0.55

                    .DefaultCellStyle.Font = New Font("Verdana", 8, FontStyle.Bold)
                End With

                With Col2
                    .ReadOnly = True
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.BackColor = UserColourTextBackColor
                    .DefaultCellStyle.ForeColor = UserColourTextForeColor
                    ' Col2 takes the remainder, so the two columns fill the grid exactly despite
                    ' rounding. For example, at width 480, Col1 = 264 and Col2 = 216.
                    .Width = DgvTender.Width - Col1.Width

                    .DefaultCellStyle.Font = New Font("Verdana", 10, FontStyle.Bold)
                End With

                ' The rows exist before FillTenderDetail runs.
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

                ' The code below addresses rows 0 to 9, so FlexDtlRow must be at least 10.
                .RowCount = FlexDtlRow
                .ScrollBars = ScrollBars.None

                .Font = New Font("Verdana", 9)

                With Col1
                    .ReadOnly = True
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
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


                .Item(0, 3).Value = "Bill Amount"
                .Item(0, 4).Value = "Service Chrg"
                .Item(0, 5).Value = "Advance"
                .Item(0, 6).Value = "Tender Recd"
                .Item(0, 8).Value = "Balance"

                .Rows(0).Visible = False
                .Rows(1).Visible = False


                ' CurrentCell is used only to reach a cell. Rows 2, 7 and 9 become 1-pixel
                ' separator lines. Hidden rows 0 and 1 cannot take the current cell, so only
                ' visible rows are targeted.
                .CurrentCell = .Item(0, 2) : .Rows(.CurrentRow.Index).Height = 1 : .CurrentCell.Style.BackColor = WhiteSmoke
                .CurrentCell = .Item(1, .CurrentRow.Index) : .CurrentCell.Style.BackColor = WhiteSmoke

                .CurrentCell = .Item(0, 7) : .Rows(.CurrentRow.Index).Height = 1 : .CurrentCell.Style.BackColor = WhiteSmoke
                .CurrentCell = .Item(1, .CurrentRow.Index) : .CurrentCell.Style.BackColor = WhiteSmoke
                .CurrentCell = .Item(0, 9) : .Rows(.CurrentRow.Index).Height = 1 : .CurrentCell.Style.BackColor = WhiteSmoke
                .CurrentCell = .Item(1, .CurrentRow.Index) : .CurrentCell.Style.BackColor = WhiteSmoke

                .Rows(8).Height = 50
                .Rows(3).Height = PanelTop_Post
                .CurrentCell = .Item(1, 3) : .CurrentCell.Style.Font = New Font("Arial", 14)
                .CurrentCell = .Item(1, 8) : .CurrentCell.Style.Font = New Font("Arial", 27)
                ' Clearing CurrentCell leaves no row highlighted.
                .CurrentCell = Nothing

                .Rows(6).Height = PanelTop_Post
                .CurrentCell = .Item(1, 6) : .CurrentCell.Style.Font = New Font("Arial", 14)
                .CurrentCell = Nothing


                ' Only visible rows are summed, so the grid is exactly as tall as its rows and
                ' needs no scroll bars. For example, rows of 1, 26 and 50 give a height of 77.
                TopPnlHt = 0
                For k = 0 To .RowCount - 1
                    If .Rows(k).Visible = True Then
                        TopPnlHt = TopPnlHt + .Rows(k).Height
                    End If
                Next k
                .Height = CInt(TopPnlHt)
                ' The +6 pushes the bottom 6 pixels past the panel edge.
                .Top = PanTender.ClientSize.Height - .Height + 6

                .Item(1, 3).Value = 9999999.99
                .Item(1, 6).Value = 9999999.99
                .Item(1, 8).Value = 9999999.99

                Call Show_Dgv_Detail_Attirb()
            End With

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_Dgv_Detail", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Show_Dgv_Detail_Attirb()
        With DgvDetail
            ' Labels are cleared first, so each call reflects only the current values.
            .Item(0, 3).Value = ""
            .Item(0, 4).Value = ""
            .Item(0, 5).Value = ""
            .Item(1, 3).Value = ""

            ' Val of "" is 0, so a cleared cell stays blank on later calls. During setup rows 4
            ' and 5 hold nothing, so row 3 is also cleared here.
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

            ' The Bill Amount line is filled only when a service charge or an advance is shown.
            ' Otherwise row 3 stays blank.
            If Val(.Item(1, 4).Value) <> 0 Or Val(.Item(1, 5).Value) <> 0 Then
                .Item(0, 3).Value = "Bill Amount"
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

            ' This centres the label and text box with a 3-pixel gap. For example, (500 - (120 +
            ' 150 + 3)) / 2 = 113.5, which the Integer assignment rounds to 114.
            LeftMargin = (PanCash.ClientSize.Width - (LblCashRecd.Width + TxtCashRecd.Width + 3)) / 2

            With LblCashRecd
                .Left = LeftMargin
                .Top = PanelTop_Post
            End With

            With LblCashBal
                .Left = LblCashRecd.Left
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
                .Left = PanCash.ClientSize.Width - .Width
                .Top = PanCash.ClientSize.Height - .Height
                .TabIndex = 3
            End With

            With CmdYes_01
                .Top = CmdNo_01.Top
                ' The 1-pixel overlap lets the two buttons share a border.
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
                .Value = Date.Today
                .MinDate = Date.Today.AddDays(-180)
                ' Val of an empty cell gives 0, so MaxDate falls back to today. Value is set to
                ' today first, which lies inside the window whenever the day count is zero or
                ' more.
                .MaxDate = Date.Today.AddDays(Val(DgvTender.Item(34, DgvTender.CurrentRow.Index).Value))

            End With

            With TxtChqNo
                .Top = LblChqNo.Top
                .Left = TxtChqAmount.Left
                .TabIndex = 3
                .Before_Date = Date.Today.AddDays(-180)
                ' Keep this window the same as TxtChqDate's MinDate and MaxDate.
                .After_Date = Date.Today.AddDays(Val(DgvTender.Item(34, DgvTender.CurrentRow.Index).Value))
            End With


            With CmdNo_02
                .Left = PanChq.ClientSize.Width - .Width
                .Top = PanChq.ClientSize.Height - .Height
                .TabIndex = 5
            End With

            With CmdYes_02
                ' This is placed from CmdNo_01 and so relies on PanChq having the same size as
                ' PanCash.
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

            With TxtCouponSrChrgAmt
                .Top = LblCouponSrChrg.Top
                .Left = TxtCouponSrChrgPerc.Left + TxtCouponSrChrgPerc.Width + 2
                ' This stretches the amount box so its right edge lines up with TxtCouponAmount.
                .Width = TxtCouponAmount.Left + TxtCouponAmount.Width - .Left
                .TabIndex = 3
                ' Computed boxes are kept out of the Tab order.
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
                ' Left -1 with the -1 offsets below makes neighbouring borders overlap into single
                ' lines.
                .Left = -1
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
                .Width = PanCoupon.ClientSize.Width - .Left + 1

                .TextAlign = HorizontalAlignment.Center
                .TabIndex = 6

                .UpKey_Move_NextControl = False
                .EnterKey_Move_NextControl = False

            End With


            With LblCouponSerial
                .Left = LblCouponCount.Left
                .Top = LblCouponCount.Top
            End With

            ' The serial box takes exactly the count box's bounds and TabIndex follows it.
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
                ' This is placed from CmdNo_01 and so relies on PanCoupon having the same size as
                ' PanCash.
                .Top = CmdNo_01.Top
                .Left = CmdNo_01.Left - .Width + 1
                .TabIndex = 8
            End With

            With DgvCoupon_Denom
                .Top = TxtCouponValue.Top + TxtCouponValue.Height - 1
                .Left = -1
                .Width = PanCoupon.ClientSize.Width - .Left + 1
                .Height = CmdYes_05.Top - .Top

                ' AllowUserToAddRows is turned off before RowCount is set, so the one row is a
                ' real data row. The new-row placeholder cannot be hidden, and hiding row 0 below
                ' would then throw.
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False
                .ScrollBars = ScrollBars.None

                .ColumnCount = 7
                .RowCount = 1
                .RowHeadersVisible = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect

                .Font = New System.Drawing.Font("Verdana", 8, FontStyle.Regular)
                .Enabled = False
                .BackColor = ModCommon_Variables.UserColourLabelBackColor
                .ForeColor = ModCommon_Variables.UserColourLabelForeColor
                .GridColor = ModCommon_Variables.UserColourTextBackColor

                ' Row 0 is hidden before Fill_Coupon_Mast runs. Columns 1, 3, 5 and 6 are hidden,
                ' though column 3 still gets a header and alignment.
                .Rows(0).Visible = False
                .Columns(1).Visible = False
                .Columns(5).Visible = False
                .Columns(6).Visible = False

                .Columns(2).Width = 90
                .Columns(3).Visible = False
                .Columns(4).Width = 150
                ' Column 0 takes the width left over after the Qty and Amount columns.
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

End Class
