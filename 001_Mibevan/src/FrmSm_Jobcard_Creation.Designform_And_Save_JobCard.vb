' Lays out the job card screen and saves one job card at a time from it. Designform places and
' sizes the panels, labels, boxes and grids from the form's size and the controls placed before
' them, sets the tab order, and ends by loading the service types. Set_Service_type keeps those
' types in a hidden grid and lists their names, in the same order, in the card type box and the
' check list, so a list index is also a grid row index. The customer boxes are typed in or filled
' from the customer lookup panel, which Obj_click opens and Lov_Selected closes. Key bar clicks
' and function keys reach FunctionKey_Action, where Save runs Save_JobCard (checks, one
' transaction, number shown, card printed) and then clears the boxes for the next card.
Partial Class FrmSm_Jobcard_Creation
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each control's place is worked out from controls already placed (labels 20 high, rows 10
    ''' apart, boxes to the right of their labels), so the blocks must keep this order; moving a
    ''' block ahead of the control it measures from would read that control's old size or place. An
    ''' error skips the rest of the layout and is shown instead.
    ''' </summary>
    Private Sub Designform()
        Try
            ' The screen code passed to Design_Function_Key, Set_Function_Key and
            ' Get_Function_Prg_Code; the FuncKey values are built on it, so the two change
            ' together.
            SCreencode = 79
            Call Set_FormHead_Label(LblFormHead, Me.Width, "Job Card Creation")
            Call Set_Title_Label(LblJobcard, " JobCard Details")
            Call Set_Title_Label(Lbl_customer_title, " Select Customer")
            Call Set_Title_Label(Lbl_tit_Item, " Item and Bill Details")
            Call Set_Title_Label(LblService, "Service Type")
            ActionType = ""
            ' Lets the form see key presses before the focused control does.
            Me.KeyPreview = True
            With FuncKey_Type
                .BackColor = Color.White
            End With
            With LblFormHead
                .Width = Me.Width
                .Top = 0
                .Left = 0
            End With
            Call Design_Function_Key(Me, GrpFuncKey, SCreencode, False)

            With Lbl_customer_title
                ' The customer block starts at 5% of the client width and is 36% wide. With a
                ' client width of 1000 that gives left 50 and width 360; the service block further
                ' down takes the same width on the right.
                .Left = .Parent.ClientSize.Width * 0.05
                .Top = LblFormHead.Top + LblFormHead.Height + 50
                .Width = .Parent.ClientSize.Width * 0.36
            End With

            With Panel_General
                .Left = Lbl_customer_title.Left
                ' Starting one pixel above the title's bottom edge makes the panel sit against the
                ' title with no gap.
                .Top = Lbl_customer_title.Top + Lbl_customer_title.Height - 1
                .Width = Lbl_customer_title.Width
                .Height = .Parent.ClientSize.Height * 0.29
                .BorderStyle = BorderStyle.None
                .BringToFront()
            End With

            ' The five customer labels share one left edge, width and height and step down by
            ' their height plus 10, giving tops of 10, 40, 70, 100 and 130.
            With Lblcustomer
                .Parent = Panel_General
                .Left = 10
                .AutoSize = False
                .Width = 110
                .Height = 20
                .Top = 10
                .Font = New Font("verdana", 8, FontStyle.Regular)
                .Text = "* Customer Name"
                .TextAlign = ContentAlignment.MiddleRight
            End With

            With LblMobile
                .Parent = Panel_General
                .Left = Lblcustomer.Left
                .AutoSize = False
                .Width = Lblcustomer.Width
                .Height = 20
                .Top = Lblcustomer.Top + Lblcustomer.Height + 10
                .Font = New Font("verdana", 8, FontStyle.Regular)
                .Text = "* Mobile"
                .TextAlign = ContentAlignment.MiddleRight
            End With

            With LblAddress1
                .Parent = Panel_General
                .Left = Lblcustomer.Left
                .AutoSize = False
                .Width = Lblcustomer.Width
                .Height = 20
                .Top = LblMobile.Top + LblMobile.Height + 10
                .Font = New Font("verdana", 8, FontStyle.Regular)
                .Text = "Address 1"
                .TextAlign = ContentAlignment.MiddleRight
            End With

            With Lbladdress2
                .Parent = Panel_General
                .Left = Lblcustomer.Left
                .AutoSize = False
                .Width = Lblcustomer.Width
                .Height = 20
                .Top = LblAddress1.Top + LblAddress1.Height + 10
                .Font = New Font("verdana", 8, FontStyle.Regular)
                .Text = "Address 2"
                .TextAlign = ContentAlignment.MiddleRight
            End With

            With Lblplace
                .Parent = Panel_General
                .Left = Lblcustomer.Left
                .AutoSize = False
                .Width = Lblcustomer.Width
                .Height = 20
                .Top = Lbladdress2.Top + Lbladdress2.Height + 10
                .Font = New Font("verdana", 8, FontStyle.Regular)
                .Text = "Place"
                .TextAlign = ContentAlignment.MiddleRight
            End With

            With TxtCustName
                .Parent = Panel_General
                .Name = "TxtCustName"
                ' The name box starts 10 right of its label and reaches to 10 short of the panel's
                ' right edge; the mobile, address and item boxes copy its width.
                .Left = Lblcustomer.Right + 10
                .Top = Lblcustomer.Top
                .Width = Panel_General.Width - (.Left + 10)
                .Font = Lblcustomer.Font
                .TabIndex = 1
                .Focus()
                .Help_Message_Text = "Enter The customer Name"
                ' The box's help text goes to the status line through Obj_Show_Help_Message when
                ' the box raises it.
                AddHandler .Show_Help_Message, AddressOf Obj_Show_Help_Message
            End With

            With TxtMobile
                .Parent = Panel_General
                .Name = "TxtMobile"
                .Left = TxtCustName.Left
                .Top = LblMobile.Top
                .Width = TxtCustName.Width
                .TabIndex = TxtCustName.TabIndex + 1
                .Format = Bp_TextBox.Bp_Text_Format.Numeric
            End With

            With TxtAddress1
                .Parent = Panel_General
                .Left = TxtCustName.Left
                .Top = LblAddress1.Top
                .Width = TxtCustName.Width
            End With

            With TxtAddress2
                .Parent = Panel_General
                .Left = TxtCustName.Left
                .Top = Lbladdress2.Top
                .Width = TxtCustName.Width
            End With

            With TxtPlace
                .Parent = Panel_General
                .Left = TxtCustName.Left
                .Top = Lblplace.Top
                ' The place box is 32% of the panel's width; the buttons, bill boxes and estimate
                ' box copy this width.
                .Width = .Parent.ClientSize.Width * 0.32
            End With

            ' QuickAdd and Search share one spot and the same Alt+1 mnemonic; only QuickAdd is
            ' made visible here, so the spot and the mnemonic belong to it.
            With ButQuickAdd
                .Parent = Panel_General
                .Name = "ButQuickAdd"
                .Left = TxtMobile.Left
                .Width = TxtPlace.Width
                .Top = Lblplace.Top + Lblplace.Height + 10
                .Font = New Font("Verdana", 8, FontStyle.Bold)
                .Text = "&1.QuickAdd"
                .BackColor = Color.White
                .BringToFront()
                .Height = 30
                .Visible = True
                .TabStop = False
                AddHandler .Click, AddressOf Obj_click
            End With

            With ButSearch
                .Parent = Panel_General
                .Name = "ButSearch"
                .Left = TxtMobile.Left
                .Width = TxtPlace.Width
                .Top = Lblplace.Top + Lblplace.Height + 10
                .Font = New Font("Verdana", 8, FontStyle.Bold)
                .Text = "&1.Search"
                .BackColor = Color.White
                .BringToFront()
                .Height = 30
                .Visible = False
                .TabStop = False
                AddHandler .Click, AddressOf Obj_click
            End With

            With LblService
                .Parent = Me
                .Top = Lbl_customer_title.Top
                .Width = Lbl_customer_title.Width
                ' Placed as far in from the form's right edge as the customer title is from the
                ' left, so the two columns mirror each other; with the example above and a form
                ' about 1000 wide, left is about 1000 - 410 = 590.
                .Left = Me.Width - (.Width + Lbl_customer_title.Left)
            End With

            With Pnl_srv_type
                .Parent = Me
                .Left = LblService.Left
                .Width = LblService.Width
                .Top = LblService.Top + LblService.Height - 1
                ' Taking the customer panel's height keeps both top panels' bottoms level.
                .Height = Panel_General.Height
            End With

            With LblitemName
                .Parent = Pnl_srv_type
                .Top = Lblcustomer.Top
                .Left = Lblcustomer.Left
                .Font = Lblcustomer.Font
                .AutoSize = False
                .Width = Lblcustomer.Width
                .TextAlign = ContentAlignment.MiddleRight
                .Text = "Item Name"
                .Height = 20
            End With

            With Txtitem
                .Parent = Pnl_srv_type
                .Name = "Txtitem"
                .Left = LblitemName.Right + 5
                .Width = TxtCustName.Width
                .Top = LblitemName.Top
                .TabIndex = TxtMobile.TabIndex + 1
            End With

            With Lblwarranty
                .Parent = Pnl_srv_type
                .Left = Lblcustomer.Left
                .Width = Lblcustomer.Width
                .AutoSize = False
                .Height = Lblcustomer.Height
                .TextAlign = ContentAlignment.MiddleRight
                .Text = "Is Warranty"
                .Font = Lblcustomer.Font
                .Top = LblitemName.Top + LblitemName.Height + 10
            End With

            With LblSrvType
                .Parent = Pnl_srv_type
                .Left = Lblwarranty.Left
                .Width = Lblwarranty.Width
                .AutoSize = False
                .Height = Lblwarranty.Height
                .TextAlign = ContentAlignment.MiddleRight
                .Text = "Service Type"
                .Font = Lblcustomer.Font
                .Top = Lblwarranty.Top + Lblwarranty.Height + 10
            End With

            With Chq_warranty
                .Parent = Pnl_srv_type
                .Name = "Chq_warranty"
                .Left = Lblwarranty.Right + 5
                .Top = Lblwarranty.Top
                .CheckAlign = Drawing.ContentAlignment.MiddleCenter
                .Width = 25
                .Height = 25
                AddHandler .GotFocus, AddressOf Obj_GotFocus
                AddHandler .LostFocus, AddressOf Obj_LostFocus
            End With

            With lbl_qty
                .Parent = Pnl_srv_type
                .Name = "lbl_qty"
                .Text = "No Of Qty :"
                ' The quantity label sits 20 to the right of the warranty tick box on the same
                ' row.
                .Left = Chq_warranty.Left + Chq_warranty.Width + 20
                .Width = 100
                .Top = Lblwarranty.Top
                .Height = Lblwarranty.Height
                .Font = Lblcustomer.Font
                .TextAlign = ContentAlignment.MiddleRight
            End With

            With txt_qty
                .Parent = Pnl_srv_type
                .Name = "txt_qty"
                .Left = lbl_qty.Right + 5
                ' The width runs from just right of the label to Txtitem's right edge, so the
                ' quantity and item boxes end in line.
                .Width = Txtitem.Right - .Left
                .Top = lbl_qty.Top
                .TabIndex = Chq_warranty.TabIndex + 1
                .Format = Bp_TextBox.Bp_Text_Format.Numeric
                ' The integer is turned into the text "1"; Txtitem_TextChanged puts the same "1"
                ' back when the item is cleared.
                .Text = 1
            End With

            With CmbSrvCardtype
                .Parent = Pnl_srv_type
                .Left = Chq_warranty.Left
                .Width = TxtCustName.Width
                .Top = LblSrvType.Top
                .Font = Lblcustomer.Font
                ' DropDownList only lets a listed type be picked, so SelectedIndex stays either -1
                ' or a row of dgv_servicetype, which Save_JobCard reads by that index.
                .DropDownStyle = ComboBoxStyle.DropDownList
            End With

            With SrvChqlistbox
                .Parent = Pnl_srv_type
                .Left = CmbSrvCardtype.Left
                .Width = TxtCustName.Width
                .Top = CmbSrvCardtype.Top + CmbSrvCardtype.Height + 10
                .Height = Me.Height - .Top

                .Font = LblSrvType.Font
                .Items.Clear()
                .TabStop = False
            End With

            With Lbl_tit_Item
                .Parent = Me
                .Left = Lbl_customer_title.Left
                .Top = Panel_General.Top + Panel_General.Height + 40
                .Width = Lbl_customer_title.Width
            End With

            With Pnl_item
                .Left = Lbl_customer_title.Left
                .Top = Lbl_tit_Item.Top + Lbl_tit_Item.Height - 1
                .Width = Lbl_tit_Item.Width
                .Height = Me.Parent.ClientSize.Height * 0.14

                .BorderStyle = BorderStyle.None

            End With

            With LblBillno
                .Parent = Pnl_item
                .Top = 10
                .Left = 10
                .Font = Lblcustomer.Font
                .AutoSize = False
                .Width = Lblcustomer.Width
                .TextAlign = ContentAlignment.MiddleRight
                .Text = "Bill No"
                .Height = 20
            End With

            With LblBilledDate
                .Parent = Pnl_item
                .Top = LblBillno.Top + LblBillno.Height + 10
                .Left = LblBillno.Left
                .Font = Lblcustomer.Font
                .AutoSize = False
                .Width = Lblcustomer.Width
                .TextAlign = ContentAlignment.MiddleRight
                .Text = "Bill Date"
                .Height = 20
            End With

            With TxtBillno
                .Parent = Pnl_item
                .Name = "TxtBillno"
                .Left = Txtitem.Left
                .Width = TxtPlace.Width
                .Top = LblBillno.Top

            End With

            With TxtBillDate
                .Parent = Pnl_item
                .Left = Txtitem.Left
                .Width = TxtPlace.Width
                .Top = LblBilledDate.Top

            End With

            With LblJobcard
                .Parent = Me
                .Left = LblService.Left
                .Top = Lbl_tit_Item.Top
                .Width = LblService.Width

            End With

            With PnlJobcard
                .Parent = Me
                .Left = LblService.Left
                .Top = Pnl_item.Top
                .Width = LblService.Width
                .Height = Pnl_item.Height
            End With

            With LblJobcardDate
                .Parent = PnlJobcard
                .Left = 10
                .AutoSize = False
                .Width = Lblcustomer.Width
                .Height = 20
                .Top = 10
                .Font = Lblcustomer.Font
                .Text = "JobCard Date"
                .TextAlign = ContentAlignment.MiddleRight
            End With

            With Lbljobdelivdate
                .Parent = PnlJobcard
                .Left = LblJobcardDate.Left
                .AutoSize = False
                .Width = LblJobcardDate.Width
                .Height = 20
                ' Taking the bill date label's top lines the delivery date row up with the bill
                ' date row across the two panels, which share a top.
                .Top = LblBilledDate.Top
                .Font = Lblcustomer.Font
                .Text = "Delivery Date"
                .TextAlign = ContentAlignment.MiddleRight
            End With

            With Lblamount
                .Parent = PnlJobcard
                .Left = LblJobcardDate.Left
                .AutoSize = False
                .Width = LblJobcardDate.Width
                .Height = 20
                .Top = Lbljobdelivdate.Top + Lbljobdelivdate.Height + 10
                .Font = Lblcustomer.Font
                .Text = "Est Amount"
                .TextAlign = ContentAlignment.MiddleRight
            End With

            With Dtcarddate
                .Parent = PnlJobcard
                .Name = "Dtcarddate"
                .Left = LblJobcardDate.Right + 5
                .AutoSize = False
                .Width = LblJobcardDate.Width
                .Height = 20
                .Top = LblJobcardDate.Top
                .Format = DateTimePickerFormat.Custom
                ' Save_JobCard stores only the picked day (Value.Date), so the time part of either
                ' picker is dropped.
                .CustomFormat = "dd/MM/yyyy"
            End With

            With Dttodate
                .Parent = PnlJobcard
                .Name = "Dttodate"
                .Left = Dtcarddate.Left
                .AutoSize = False
                .Width = LblJobcardDate.Width
                .Height = 20
                .Top = Lbljobdelivdate.Top
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = "dd/MM/yyyy"
                .TabIndex = 11
            End With

            With TxtEstAmt
                .Parent = PnlJobcard
                .Left = Dtcarddate.Left
                .Top = Lblamount.Top
                .Width = TxtPlace.Width
                .Format = Bp_TextBox.Bp_Text_Format.Amount
            End With


            With LblCardNo
                .Parent = Me
                ' The card number sits at 80% of the client width, next to a box that is disabled
                ' so it can only show text.
                .Left = .Parent.ClientSize.Width * 0.8
                .AutoSize = False
                .Width = 110
                .Height = 20
                .Top = LblFormHead.Top + LblFormHead.Height + 10
                .Font = Lblcustomer.Font
                .Text = "JobCard No : "
                .TextAlign = ContentAlignment.MiddleRight
            End With

            With txtjobcard_refno
                .Parent = Me
                .Left = LblCardNo.Right + 5
                .AutoSize = False
                .Width = .Parent.ClientSize.Width * 0.07
                .Height = 20
                .Top = LblCardNo.Top
                .Font = New Font("verdana", 8, FontStyle.Bold)
                .Text = ""
                .Enabled = False
            End With

            With Lblcomplaint
                .Parent = Me
                .Left = 10
                .Width = Lblcustomer.Width
                .Top = Pnl_item.Top + Pnl_item.Height + 20
                .Height = 40
                .Font = Lblcustomer.Font
                .TextAlign = ContentAlignment.BottomRight
                .Text = "Complaint"
            End With

            With Txtcomplaint
                .Parent = Me
                .Top = Lblcomplaint.Top
                .Left = Lblcomplaint.Right + 5
                ' The complaint box runs from just after its label to the service column's right
                ' edge, across both columns.
                .Width = LblService.Right - .Left
                .Height = Lblcomplaint.Height
                .Multiline = True
                ' With these moves off, Enter, Up and Down stay inside the multiline box, and the
                ' box is not among those Obj_KeyDown handles, so Enter makes a new line here.
                .EnterKey_Move_NextControl = False
                .UpKey_Move_NextControl = False
                .DownKey_Move_NextControl = False
                .Font = Lblcustomer.Font
                .TabIndex = 13

            End With
            With dgv_Addeditems
                .Parent = Me
                .Top = Txtcomplaint.Top + Txtcomplaint.Height + 20
                .Width = Txtcomplaint.Width
                .Left = Txtcomplaint.Left
                ' The grid fills the height down to 5 pixels above the key bar's top as it stands
                ' at this point.
                .Height = GrpFuncKey.Top - (.Top + 5)
                .Visible = True
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                .EnableHeadersVisualStyles = False
                .ColumnHeadersHeight = 30
                .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
                .Font = New Font("verdana", 9, FontStyle.Regular)
                .BorderStyle = BorderStyle.None
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .Track_Current_Row = True
                .MultiSelect = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = False
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                .RowHeadersVisible = False
                .RowTemplate.MinimumHeight = 30
                .ScrollBars = ScrollBars.None
                .Restrict_New_Rows = True
                .Track_Current_Row = True
                .StandardTab = True
                ' Columns are then set by position 0 to 9; a new column needs JobAdd_columns
                ' raised and a block of its own here.
                .ColumnCount = JobAdd_columns

                ' The visible widths are 10, 10, 12, 20, 8, 12, 10 and 18 percent of the grid, 100
                ' in all, with GroupNo and itemcode hidden; with scroll bars off, a wider column
                ' would push later ones out of view.
                With .Columns(0)
                    .Tag = "TABSTOPREADONLY"
                    .Name = JobAdd_SerNo
                    .HeaderText = "Sno"
                    .Width = dgv_Addeditems.Width * 0.1
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(1)
                    .Tag = "DISABLED"
                    .Name = JobAdd_No
                    .HeaderText = "SER NO"
                    .Width = dgv_Addeditems.Width * 0.1
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(2)
                    .Tag = "DISABLED"
                    .Name = JobAdd_Group_No
                    .HeaderText = "GroupNo"
                    .Visible = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(3)
                    .Tag = "DISABLED"
                    .Name = JobAdd_Item_code
                    .HeaderText = "itemcode"
                    .Visible = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(4)
                    .Tag = "DISABLED"
                    .Name = JobAdd_Item_id
                    .HeaderText = "Item Id"
                    .Width = dgv_Addeditems.Width * 0.12
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.WrapMode = DataGridViewTriState.True

                End With

                With .Columns(5)
                    .Tag = "TABSTOPREADONLY"
                    .Name = JobAdd_Item_Name
                    .HeaderText = "Item Name"
                    .Width = dgv_Addeditems.Width * 0.2
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(6)
                    .Tag = "DISABLED"
                    .Name = JobAdd_Qty
                    .HeaderText = "Qty"
                    .Width = dgv_Addeditems.Width * 0.08
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(7)
                    .Tag = "DISABLED"
                    .Name = JobAdd_SrvName
                    .HeaderText = "SerVice Name"
                    .Width = dgv_Addeditems.Width * 0.12
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(8)
                    .Tag = "DISABLED"
                    .Name = JobAdd_SrvAmt
                    .HeaderText = "Service Amt"
                    .Width = dgv_Addeditems.Width * 0.1
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(9)
                    .Tag = "DISABLED"
                    .Name = JobAdd_Complaint
                    .HeaderText = "Complaint"
                    .Width = dgv_Addeditems.Width * 0.18
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                ' Both take column names, so they follow the JobAdd_ fields if those names change.
                .Sno_Name = JobAdd_SerNo

                .First_Column = JobAdd_Item_Name

            End With

            With Pan_Lov
                .Parent = Me
                .Left = 0
                .Width = Me.Width - 1
                .Height = Me.Height * 0.4
                ' The lookup panel is 40% of the form's height and sits right above the key bar,
                ' hidden until Search opens it.
                .Top = GrpFuncKey.Top - .Height
                .Visible = False
                .BringToFront()
            End With

            With Cust_Lov
                .Parent = Pan_Lov
                .SetTheme()
                .Left = 0
                .Name = "Cust_Lov"
                .BringToFront()
                .Top = 0
                .Width = Pan_Lov.Width
                .Height = Pan_Lov.Height
                .Show_SortingColumn = True
                .Visible = False
                ' A pick in the lookup list is handled by Lov_Selected.
                AddHandler .Selected, AddressOf Lov_Selected

            End With

            With dgv_servicetype
                ' The three columns must exist before Set_Service_type adds rows of three values,
                ' which is why this comes before that call.
                .ColumnCount = 3
                .Visible = False
                .RowCount = 0

            End With

            With TxtJobcardNo
                .Parent = Me
                .Visible = False
            End With

            With Txt_AdvAmt
                .Parent = PnlJobcard
                .Visible = False
            End With

            ' The final tab order is set here and overrides the numbers given above, for example
            ' Dttodate's 11 becomes 9 and Txtcomplaint's 13 becomes 11; Obj_KeyDown's Enter
            ' follows this order.
            TxtCustName.TabIndex = 1
            TxtMobile.TabIndex = 2
            Txtitem.TabIndex = 3
            TxtBillno.TabIndex = 4
            Chq_warranty.TabIndex = 5
            txt_qty.TabIndex = 6
            CmbSrvCardtype.TabIndex = 7
            Dtcarddate.TabIndex = 8
            Dttodate.TabIndex = 9
            TxtEstAmt.TabIndex = 10
            Txtcomplaint.TabIndex = 11

            dgv_Addeditems.TabIndex = 12

            ' Loaded last, once the card type box, the check list and the hidden grid's columns
            ' are ready.
            Set_Service_type()

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Design_Form", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub


#Region "Grid columns, lookups and handlers"
    ''' <summary>The columns of the added-items grid (Designform sets them by position).</summary>
    Private Const JobAdd_columns As Integer = 10
    ''' <summary>
    ''' Each column name is the same text as its field's name; Designform gives them to columns 0 to
    ''' 9 in the order listed.
    ''' </summary>
    Private JobAdd_SerNo As String = "JobAdd_SerNo", JobAdd_No As String = "JobAdd_No", JobAdd_Group_No As String = "JobAdd_Group_No"
    Private JobAdd_Item_code As String = "JobAdd_Item_code", JobAdd_Item_id As String = "JobAdd_Item_id", JobAdd_Item_Name As String = "JobAdd_Item_Name"
    Private JobAdd_Qty As String = "JobAdd_Qty", JobAdd_SrvName As String = "JobAdd_SrvName", JobAdd_SrvAmt As String = "JobAdd_SrvAmt"
    Private JobAdd_Complaint As String = "JobAdd_Complaint"

    ''' <summary>The service types (code, name, amount) behind CmbSrvCardtype and SrvChqlistbox.</summary>
    Private WithEvents dgv_servicetype As New DataGridView With {.AllowUserToAddRows = False}

    ''' <summary>
    ''' Lists the service types, held in dgv_servicetype, in the card type box and the check list.
    ''' </summary>
    Private Sub Set_Service_type()
        Try
            ' The service types of the service type master (14007).
            Con.Remove_DataTable("JobCard_Srv_Type", False)
            ' Only types with Eng_Status 1 are fetched, sorted by name, so the lists show them in
            ' alphabetical order.
            Con.Fill_DataSet_Params("Select Eng_Code, Eng_Name from Srv_Mast_Engineer where Eng_Type = @P0 and Eng_Status = 1 order by Eng_Name",
                                    "JobCard_Srv_Type", CInt(ClsTransaction.Transaction.Nt_SrvType_Master))
            ' The old rows are cleared so a reload does not add the types twice; each row's third
            ' cell, the amount, starts at 0.
            dgv_servicetype.Rows.Clear()
            For Each Dr As DataRow In Con_DataSet.Tables("JobCard_Srv_Type").Rows
                dgv_servicetype.Rows.Add(Dr("Eng_Code"), Dr("Eng_Name"), 0)
            Next
            CmbSrvCardtype.Items.Clear()
            SrvChqlistbox.Items.Clear()
            ' Names go to both lists in row order, so index n in the card type box, index n in the
            ' check list and row n here name the same type; Save_JobCard and
            ' SrvChqlistbox_ItemCheck depend on this. Appending "" turns a missing name into an
            ' empty entry.
            For Each Row As DataGridViewRow In dgv_servicetype.Rows
                CmbSrvCardtype.Items.Add(Row.Cells(1).Value & "")
                SrvChqlistbox.Items.Add(Row.Cells(1).Value & "")
            Next
            ' The first type is preselected; with no types the index stays -1, which Save_JobCard
            ' saves as service type 0.
            If CmbSrvCardtype.Items.Count > 0 Then CmbSrvCardtype.SelectedIndex = 0
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_Service_type", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>ButSearch opens the customer lookup; ButQuickAdd clears the customer for a new one.</summary>
    Private Sub Obj_click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' The column names in the lookup query are the ones Lov_Selected later reads by name.
            If sender Is ButSearch AndAlso Cust_Lov IsNot Nothing Then
                Cust_Lov.Sql_Query = "Select Cust_Code, Cust_Name, Cust_Mobile, Cust_Address_1, Cust_Address_2, Cust_Place From Mast_Customer with (nolock)"
                Pan_Lov.Visible = True
                Cust_Lov.Visible = True
                Cust_Lov.Display()
            ElseIf sender Is ButQuickAdd Then
                ' Clearing the name also fires TxtCustName_TextChanged, which clears the other
                ' four boxes as well.
                For Each Txt As Control In New Control() {TxtCustName, TxtMobile, TxtAddress1, TxtAddress2, TxtPlace}
                    Txt.Text = ""
                Next
                TxtCustName.Focus()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Obj_click", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>The chosen customer fills the customer boxes.</summary>
    Private Sub Lov_Selected(ByVal sender As Object, ByVal e As EventArgs)
        Try
            With sender
                ' With no rows or no current row nothing is filled and the lookup panel stays
                ' open.
                If .RowCount = 0 OrElse .CurrentRow Is Nothing Then Exit Sub
                Dim Row As Integer = .CurrentRow.Index
                ' The name is set first: if it is empty, TxtCustName_TextChanged clears the other
                ' four boxes, and the lines after it then fill them, so this order keeps the
                ' fetched mobile and address. Appending "" turns null columns into empty boxes.
                TxtCustName.Text = .Item("Cust_Name", Row).Value & ""
                TxtMobile.Text = .Item("Cust_Mobile", Row).Value & ""
                TxtAddress1.Text = .Item("Cust_Address_1", Row).Value & ""
                TxtAddress2.Text = .Item("Cust_Address_2", Row).Value & ""
                TxtPlace.Text = .Item("Cust_Place", Row).Value & ""
            End With
            ' Closing the lookup moves focus to the mobile box, the next box after the name.
            Cust_Lov_Cancelled()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Lov_Selected", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Hides the lookup panel and list and returns focus to the mobile box; used after a customer
    ''' is picked.
    ''' </summary>
    Private Sub Cust_Lov_Cancelled()
        Pan_Lov.Visible = False
        If Cust_Lov IsNot Nothing Then Cust_Lov.Visible = False
        TxtMobile.Focus()
    End Sub

    Private Sub Obj_Show_Help_Message(ByVal sender As Object, ByVal Help_Message As String)
        Show_Message_Status(Help_Message)
    End Sub

    ''' <summary>
    ''' The sender is reached late-bound; the warranty tick box takes the user's focus colour and
    ''' goes back to the form's colour in Obj_LostFocus.
    ''' </summary>
    Private Sub Obj_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
        sender.BackColor = ModCommon_Variables.UserColourTextBackColor
    End Sub

    Private Sub Obj_LostFocus(ByVal sender As Object, ByVal e As EventArgs)
        sender.BackColor = Me.BackColor
    End Sub

    ''' <summary>Program codes of this screen's keys (screen 79 times ten plus the key's place).</summary>
    Private Enum FuncKey
        Save = 792 : Clear = 793 : Exit_Screen = 794
    End Enum

    ''' <summary>Runs the key's job; a function key with a modifier returns the key bar to its plain set.</summary>
    Private Sub FunctionKey_Action(ByVal shiftvalue As Object, ByVal keyvalue As Object)
        Try
            ' A nonzero modifier clears the key bar's label and functkeypost and has
            ' Set_Function_Key redraw set 0, before the key's own job runs.
            If shiftvalue <> 0 Then
                FuncKey_Type.Text = ""
                functkeypost = 0
                Set_Function_Key(GrpFuncKey, SCreencode, 0)
            End If
            ' Save and Clear share the clearing; Save clears only when Save_JobCard returns True,
            ' so a refused or failed save keeps what was typed. Clearing Txtitem runs
            ' Txtitem_TextChanged, which sets quantity to 1, unticks warranty and empties the
            ' complaint; the bill boxes, dates and service type keep their values. Other codes do
            ' nothing.
            Select Case keyvalue
                Case FuncKey.Save, FuncKey.Clear
                    If keyvalue = FuncKey.Save AndAlso Not Save_JobCard() Then Exit Sub
                    Obj_click(ButQuickAdd, EventArgs.Empty)
                    Txtitem.Text = "" : TxtEstAmt.Text = ""
                Case FuncKey.Exit_Screen
                    Exitscreen(False)
            End Select
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FunctionKey_Action", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the job card (Srv_Tran_Job_Card_Head, numbered from Ref_Number 'JobCard', a group of its
    ''' own) for the customer's mobile: the item, its quantity, warranty, service type, estimate,
    ''' delivery date and complaint. A customer not yet known by that mobile is added to the customers
    ''' (numbered from 'Ledger Master' as the customer master numbers them) with the name and address
    ''' typed, where the card's prints read them. The customer's name and mobile (starred) and the item
    ''' are needed. The card's acknowledgement is printed.
    ''' </summary>
    Private Function Save_JobCard() As Boolean
        ' Declared outside the Try so the message and print after it can use the number.
        Dim JobCard_No As Long
        Dim Needed() As Control = {TxtCustName, TxtMobile, Txtitem}
        ' Checked in the order name, mobile, item; the first blank one (spaces only also count) is
        ' named from the same place in the label array, focused, and the save stops before any
        ' connection is opened. With a name typed and the mobile left as spaces, the message is
        ' "Mobile cannot be empty".
        For i As Integer = 0 To Needed.Length - 1
            If Trim(Needed(i).Text) = "" Then
                Bp_Confirm({"Customer Name", "Mobile", "Item Name"}(i) & " cannot be empty", "Job Card", MessageBoxIcon.Information)
                Needed(i).Focus()
                Return False
            End If
        Next
        Try
            ' The customer insert, both number updates and the card insert run between
            ' BeginTransaction and CommitTransaction, with RollBack on any error.
            Con.Open()
            Con.BeginTransaction()
            ' A customer is matched by mobile alone; when the count is not 0 no customer row is
            ' written, so a name or address typed for a known mobile is not saved.
            If Val(Con.GetValue_Params("Select count(*) from Mast_Customer where Cust_Mobile = @P0", Trim(TxtMobile.Text)) & "") = 0 Then
                Dim Cust_Code As Long = Get_RefNum("Ledger Master", True)
                ' Cust_Id is "C" and the code padded to at least five digits: code 42 gives
                ' "C00042", code 123456 gives "C123456".
                Con.Execute_Params("Insert into Mast_Customer (Cust_Code, Cust_Id, Cust_Name, Cust_Mobile, Cust_Address_1, Cust_Address_2, Cust_Place, Cust_Status, Ts)" &
                                   " values (@P0, @P1, @P2, @P3, @P4, @P5, @P6, 1, getdate())", Cust_Code, "C" & Format(Cust_Code, "00000"), Trim(TxtCustName.Text),
                                   Trim(TxtMobile.Text), Trim(TxtAddress1.Text), Trim(TxtAddress2.Text), Trim(TxtPlace.Text))
                ' Set_RefNum is given the customer code just used, inside the same transaction.
                Set_RefNum("Ledger Master", Cust_Code)
            End If
            JobCard_No = Get_RefNum("JobCard", True)
            ' @P0 fills both the card number and its group number. The service type is the code in
            ' column 0 of dgv_servicetype at the card type box's index, or 0 with nothing picked;
            ' Val turns an empty estimate or quantity into 0, warranty is stored as 1 or 0, and
            ' both dates lose their time.
            Con.Execute_Params("Insert into Srv_Tran_Job_Card_Head (JobCard_No, JobCard_Group_No, JobCard_Date, JobCard_Cust_Mobile, JobCard_Item, JobCard_Est_Amt, JobCard_Srv_Type," &
                               " Jobcard_Qty, JobCard_Warranty, JobCard_Delivery_Date, JobCard_Complaint) values (@P0, @P0, @P1, @P2, @P3, @P4, @P5, @P6, @P7, @P8, @P9)",
                               JobCard_No, Dtcarddate.Value.Date, Trim(TxtMobile.Text), Trim(Txtitem.Text), Val(TxtEstAmt.Text),
                               If(CmbSrvCardtype.SelectedIndex < 0, 0, Val(dgv_servicetype.Item(0, CmbSrvCardtype.SelectedIndex).Value & "")),
                               Val(txt_qty.Text), If(Chq_warranty.Checked, 1, 0), Dttodate.Value.Date, Trim(Txtcomplaint.Text))
            Set_RefNum("JobCard", JobCard_No)
            Con.CommitTransaction()
        Catch ex As Exception
            ' On any error RollBack runs, the error is shown and False goes back, so
            ' FunctionKey_Action keeps the boxes; Finally closes the connection on both paths.
            Con.RollBack()
            ShowErrorMsg(Me.Name, "Save_JobCard", ex, "", MsgBoxStyle.Critical)
            Return False
        Finally
            Con.Close()
        End Try
        ' The message and print come after the Try, so they run only after the commit; an error in
        ' PrintJobCard goes up to FunctionKey_Action's handler with the card already saved, and
        ' the boxes are not cleared.
        Bp_Confirm("Please note the Job Card No : " & JobCard_No, "Job Card", MessageBoxIcon.Information)
        PrintJobCard(JobCard_No)
        Return True
    End Function

    ''' <summary>The key bar's buttons run their keys' jobs as the function keys do.</summary>
    Private Sub FuncKey_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FuncKey_1.Click, FuncKey_2.Click, FuncKey_3.Click, FuncKey_4.Click, FuncKey_5.Click, FuncKey_6.Click, FuncKey_7.Click, FuncKey_8.Click, FuncKey_9.Click, FuncKey_10.Click, FuncKey_11.Click, FuncKey_12.Click, FuncKey_Type.Click
        Try
            ' FuncKey_Type is among the handled clicks but does nothing.
            If sender Is FuncKey_Type Then Exit Sub
            ' The button number comes from the name, for example "FuncKey_3" gives "3" and then 3;
            ' Get_Function_Prg_Code turns it into a program code, and 0 means the button has no
            ' job.
            Dim KeyValue As Integer = Get_Function_Prg_Code(GrpFuncKey, Val(Replace(sender.Name, "FuncKey_", "")), SCreencode)
            ' functkeypost is passed as the modifier, so a click while a shifted set is showing
            ' also puts the bar back to set 0.
            If KeyValue <> 0 Then FunctionKey_Action(functkeypost, KeyValue)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FuncKey_Click", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>Enter moves on to the next box in the screen's order.</summary>
    Private Sub Obj_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Chq_warranty.KeyDown, CmbSrvCardtype.KeyDown, Dtcarddate.KeyDown, Dttodate.KeyDown, TxtBillno.KeyDown, TxtCustName.KeyDown, TxtMobile.KeyDown, Txtitem.KeyDown
        Try
            ' Handled and SuppressKeyPress keep Enter from reaching the box, and SelectNextControl
            ' moves forward to the next tab stop in TabIndex order, taking nested controls and
            ' wrapping from the last to the first.
            If e.KeyCode <> Keys.Enter Then Exit Sub
            e.Handled = True : e.SuppressKeyPress = True
            Me.SelectNextControl(sender, True, True, True, True)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Obj_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>The Enter that moves on from the name is not typed into it.</summary>
    Private Sub TxtCustName_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TxtCustName.KeyPress
        ' KeyDown already suppresses Enter for this box; this catches a carriage return that still
        ' arrives as a key press.
        If e.KeyChar = vbCr Then e.Handled = True
    End Sub

    ''' <summary>A name cleared starts a new customer: the mobile and address of the one before go too.</summary>
    Private Sub TxtCustName_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxtCustName.TextChanged
        ' Any change that leaves text returns at once, so only an empty name wipes the other four
        ' boxes.
        If TxtCustName.Text <> "" Then Exit Sub
        For Each Txt As Control In New Control() {TxtMobile, TxtAddress1, TxtAddress2, TxtPlace}
            Txt.Text = ""
        Next
    End Sub

    ''' <summary>An item cleared starts a new one: a quantity of one, no warranty, no complaint.</summary>
    Private Sub Txtitem_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Txtitem.TextChanged
        ' FunctionKey_Action depends on this to reset the quantity, warranty and complaint after a
        ' save or clear.
        If Txtitem.Text <> "" Then Exit Sub
        txt_qty.Text = "1" : Chq_warranty.Checked = False : Txtcomplaint.Text = ""
    End Sub

    ''' <summary>A service type ticked in the list is the card's service type.</summary>
    Private Sub SrvChqlistbox_ItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs) Handles SrvChqlistbox.ItemCheck
        ' Only a tick acts: unticking leaves the card type box as it is, and with several ticked
        ' the box shows the last one ticked. Ticking the third entry selects index 2, the same
        ' type, since both lists come from the same rows; the count check skips an index the box
        ' does not have.
        If e.NewValue = CheckState.Checked AndAlso e.Index < CmbSrvCardtype.Items.Count Then CmbSrvCardtype.SelectedIndex = e.Index
    End Sub

    ''' <summary>Closes the screen, asking first unless Force_Exit.</summary>
    Private Sub Exitscreen(ByVal Force_Exit As Boolean)
        ' Unless Force_Exit is set, the user is asked with the default button from
        ' ModCommon_Variables.Default_Exit_Screen, and No leaves the screen open; otherwise the
        ' status line is cleared and the form is closed and disposed.
        If Not Force_Exit AndAlso Bp_Confirm("Do you want to exit ?", "Exit", MessageBoxIcon.Question, ModCommon_Variables.Default_Exit_Screen, "Yes", "No") = MsgBoxResult.No Then Exit Sub
        Show_Message_Status("")
        Me.Close()
        Me.Dispose()
    End Sub
#End Region
End Class
