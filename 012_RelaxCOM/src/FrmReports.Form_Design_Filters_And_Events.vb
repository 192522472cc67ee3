' Lays out the report form as a date panel above a tree of report names on the left and a
' scrollable filter panel on the right, and fills the period, stock-basis and report lists
' according to Prop_Tran_Type. It builds stacked filter controls and turns their selections into
' parenthesised IN clauses joined with "and". Choosing a period sets the two date pickers. Enter
' or a double-click on a tree node opens the report named by that node. Changing a date disables
' the tree until other code enables it again. Drill_Down_Report passes a query and book type to
' Show_Report through form fields, then resets them.
Imports CButtonLib.CButton
Imports Bp_Panel
Imports System.Drawing.Drawing2D
Partial Public Class FrmReports
    Inherits System.Windows.Forms.Form

#Region "Form Design"

    ''' <summary>Sets the properties of the form and its child controls</summary>
    Private Sub DesignForm()
        ' Any exception while laying out is reported through ShowErrorMsg, and the form keeps
        ' whatever layout was applied up to that point.
        Try
            ' Bill-wise and item-wise share the sales heading. A type outside these three sets no
            ' heading.
            If Prop_Tran_Type = Reports_Type.Bill_Wise Or Prop_Tran_Type = Reports_Type.Item_Wise Then
                Set_FormHead_Label(Lblformhead, Me.Width, "Sales Report")
            ElseIf Prop_Tran_Type = Reports_Type.Stock_Wise Then
                Set_FormHead_Label(Lblformhead, Me.Width, "Stock Report")
            End If

            Me.BackColor = UserColourTextBackColor
            With Pan_Date
                .Left = 0
                .Top = Lblformhead.Top + Lblformhead.Height
                .Width = 240
                .Height = 125
                ' Stock reports get 20 more pixels so the panel can also hold the visible
                ' stock-basis combo and its label.
                If Prop_Tran_Type = Reports_Type.Stock_Wise Then
                    .Height = 145
                End If
                .BackColor = UserColourBackColor
                .BackColour1 = UserColourTextBackColor
                .BackColour2 = UserColourBackColor
                .GradientMode = LinearGradientMode.Vertical
            End With

            With Tv_RepBar
                .BackColor = UserColourBackColor
                .BorderStyle = BorderStyle.None
                .Left = 0
                ' The tree starts directly under the date panel and takes the rest of the client
                ' height, so it depends on Pan_Date's final height set above.
                .Top = Pan_Date.Top + Pan_Date.Height
                .Width = Pan_Date.Width
                .Height = Me.ClientSize.Height - .Top
                If Prop_Tran_Type = Reports_Type.Bill_Wise Then
                    Fill_Nodes_Billwise()
                ElseIf Prop_Tran_Type = Reports_Type.Item_Wise Then
                    Fill_Nodes_Itemwise()
                ElseIf Prop_Tran_Type = Reports_Type.Stock_Wise Then
                    Fill_Nodes_CurStock()
                End If
                ' The tree starts disabled, so no report can be opened until other code enables
                ' it.
                .Enabled = False
                'Key Events
                AddHandler .DoubleClick, AddressOf TreeView_DoubleClick
                AddHandler .KeyDown, AddressOf TreeView_KeyDown
            End With

            With Pan_Rep
                ' The report panel begins one pixel right of the tree and shares the date panel's
                ' top, so it spans the full height beside both left-hand controls.
                .Left = Tv_RepBar.Left + Tv_RepBar.Width + 1
                .Top = Pan_Date.Top
                .Height = Me.ClientSize.Height - .Top
                .Width = Me.ClientSize.Width - .Left
                .BackColor = UserColourBackColor
                .BackColour1 = UserColourBackColor
                .BackColour2 = UserColourTextBackColor
                .GradientMode = LinearGradientMode.Horizontal
            End With

            With Panel_Filter
                ' The filter panel is moved inside the report panel and sized to its client area.
                ' AutoScroll lets the stacked filters scroll when they are taller than that area.
                .Parent = Pan_Rep
                .Left = 0 : .Top = 0
                .Width = Pan_Rep.ClientSize.Width : .Height = Pan_Rep.ClientSize.Height
                .BackColor = UserColourBackColor
                .BackColour1 = UserColourBackColor
                .BackColour2 = UserColourTextBackColor
                .GradientMode = LinearGradientMode.Horizontal
                .AutoScroll = True
            End With

            If Prop_Tran_Type = Reports_Type.Stock_Wise Then
                With CmbStkOn
                    .Items.Clear()
                    ' The list order does not follow the ids (id 6 comes before id 5), so code
                    ' reading the choice should use the item id, not SelectedIndex.
                    .Items.Add(New ItemData("Avg Cost WOT", 1))
                    .Items.Add(New ItemData("Avg Cost With Tax", 2))
                    .Items.Add(New ItemData("LatestCost WOT", 3))
                    .Items.Add(New ItemData("LatestCost With Tax", 4))
                    .Items.Add(New ItemData("Latest Selling", 6))
                    .Items.Add(New ItemData("Latest MRP", 5))
                    .SelectedIndex = 0
                    .Visible = True
                End With
                LblStkon.Visible = True
            End If


            With CmbPeriod
                .Items.Clear()
                ' The ids, not the list positions, choose the date range in
                ' CmbBox_SelectedIndexChanged. "Custom" is id 4 but fourth in the list, and "This
                ' Year" is id 3 but last.
                .Items.Add(New ItemData("Today", 0))
                .Items.Add(New ItemData("Yesterday", 1))
                .Items.Add(New ItemData("This Month", 2))
                .Items.Add(New ItemData("Custom", 4))
                .Items.Add(New ItemData("This Year", 3))
                ' The default is set before the handler is attached, so this first selection does
                ' not run the period logic. Both pickers already start at today.
                .SelectedIndex = 0
                AddHandler .SelectedValueChanged, AddressOf CmbBox_SelectedIndexChanged
                AddHandler .KeyDown, AddressOf CmbBox_KeyDown
            End With

            With DtpFromDt
                .Value = DateTime.Today
                .TabStop = False
                AddHandler .ValueChanged, AddressOf Dtp_ValueChanged
                AddHandler .KeyDown, AddressOf Dtp_KeyDown
            End With
            With DtpToDt
                .Value = DateTime.Today
                .TabStop = False
                AddHandler .ValueChanged, AddressOf Dtp_ValueChanged
                AddHandler .KeyDown, AddressOf Dtp_KeyDown
            End With

            With CmdGo
                .BackColor = UserColourTextBackColor
                AddHandler .Click, AddressOf CmdBtn_Click
            End With

            Pan_Date.TabIndex = 0
            ' CmbPeriod shares index 0 with Pan_Date, but the two have different parents, so each
            ' index only orders controls within its own container.
            CmbPeriod.TabIndex = 0
            DtpFromDt.TabIndex = 1
            DtpToDt.TabIndex = 2
            CmdGo.TabIndex = 3
            Tv_RepBar.TabIndex = 4
            Pan_Rep.TabIndex = 5

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DesignForm", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Designform_Branch_Filter()
        ' The product-type filter is set to the same 50-pixel height as the branch filter.
        ' Designform_Filter copies the branch height to product type and product type's height to
        ' the others, so all filters end up equally tall.
        RepFilt_Prod_Type.Height = 50
        With RepFilt_Branch
            .Name = "RepFilt_Branch"
            .Dock = DockStyle.Top
            .Filter_Type = Cls_Report_Filter.Report_Filter_Type.Branch
            .BorderStyle = BorderStyle.FixedSingle
            .Height = 50
        End With
        Panel_Filter.Controls.Add(RepFilt_Branch)
        ' Moving the new filter to child index 0 makes it dock last among the top-docked controls,
        ' so it sits below the filters already in the panel.
        Panel_Filter.Controls.SetChildIndex(RepFilt_Branch, 0)
        For Cnt As Integer = 0 To Panel_Filter.Controls.Count - 1
            ' Tab indexes run opposite to the child index. With six children, index 5 (the top
            ' filter) gets tab 0 and index 0 (the bottom one) gets tab 5, so tabbing moves down
            ' the stack.
            Panel_Filter.Controls.Item(Cnt).TabIndex = Panel_Filter.Controls.Count - 1 - Cnt
            ' Every child of Panel_Filter must be a Cls_Report_Filter, or this cast throws. No Try
            ' block wraps this routine, so such an exception goes to the caller.
            CType(Panel_Filter.Controls.Item(Cnt), Cls_Report_Filter).Expand_Mode = False
        Next
    End Sub

    Private Sub Designform_Filter()
        Try
            With RepFilt_Prod_Type
                .Name = "RepFilt_Prod_Type"
                .Dock = DockStyle.Top
                .Filter_Type = Cls_Report_Filter.Report_Filter_Type.Product_Type
                .BorderStyle = BorderStyle.FixedSingle
                .Height = RepFilt_Branch.Height
            End With

            With RepFilt_MFR
                .Name = "RepFilt_MFR"
                .Dock = DockStyle.Top
                .Filter_Type = Cls_Report_Filter.Report_Filter_Type.Mfr
                .BorderStyle = RepFilt_Prod_Type.BorderStyle
                .Height = RepFilt_Prod_Type.Height
            End With

            With RepFilt_Brand
                .Name = "RepFilt_Brand"
                .Dock = DockStyle.Top
                .Filter_Type = Cls_Report_Filter.Report_Filter_Type.Brand
                .BorderStyle = RepFilt_Prod_Type.BorderStyle
                .Height = RepFilt_Prod_Type.Height
            End With

            With RepFilt_Major
                .Name = "RepFilt_Major"
                .Dock = DockStyle.Top
                .Filter_Type = Cls_Report_Filter.Report_Filter_Type.Major
                .BorderStyle = RepFilt_Prod_Type.BorderStyle
                .Height = RepFilt_Prod_Type.Height
            End With

            With RepFilt_Minor
                .Name = "RepFilt_Minor"
                .Dock = DockStyle.Top
                .Filter_Type = Cls_Report_Filter.Report_Filter_Type.Minor
                .BorderStyle = RepFilt_Prod_Type.BorderStyle
                .Height = RepFilt_Prod_Type.Height
            End With

            With RepFilt_Inter
                .Name = "RepFilt_Inter"
                .Dock = DockStyle.Top
                .Filter_Type = Cls_Report_Filter.Report_Filter_Type.Inter
                .BorderStyle = RepFilt_Prod_Type.BorderStyle
                .Height = RepFilt_Prod_Type.Height
            End With

            Panel_Filter.Controls.Add(RepFilt_Prod_Type)
            ' Each filter is added and then moved to index 0. The panel therefore shows, from top
            ' to bottom, product type, manufacturer, brand, major, minor and inter.
            Panel_Filter.Controls.SetChildIndex(RepFilt_Prod_Type, 0)
            Panel_Filter.Controls.Add(RepFilt_MFR)
            Panel_Filter.Controls.SetChildIndex(RepFilt_MFR, 0)
            Panel_Filter.Controls.Add(RepFilt_Brand)
            Panel_Filter.Controls.SetChildIndex(RepFilt_Brand, 0)
            Panel_Filter.Controls.Add(RepFilt_Major)
            Panel_Filter.Controls.SetChildIndex(RepFilt_Major, 0)
            Panel_Filter.Controls.Add(RepFilt_Minor)
            Panel_Filter.Controls.SetChildIndex(RepFilt_Minor, 0)
            Panel_Filter.Controls.Add(RepFilt_Inter)
            Panel_Filter.Controls.SetChildIndex(RepFilt_Inter, 0)

            For Cnt As Integer = 0 To Panel_Filter.Controls.Count - 1
                Panel_Filter.Controls.Item(Cnt).TabIndex = Panel_Filter.Controls.Count - 1 - Cnt
                CType(Panel_Filter.Controls.Item(Cnt), Cls_Report_Filter).Expand_Mode = False
            Next

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Designform_Filter", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Function Get_Branch_Filter() As String
        Dim Str_Filter As String = String.Empty
        Dim Sub_Filter As String = String.Empty
        Try
            ' Get_Selected's text is placed inside the IN list exactly as returned, so it must
            ' already be a valid list for Outlet_Code. An empty string means no branch is
            ' selected, and no clause is added.
            Sub_Filter = RepFilt_Branch.Get_Selected
            If Sub_Filter <> "" Then
                Sub_Filter = " Outlet_Code in (" & Sub_Filter & ")"
                If Str_Filter <> "" Then Str_Filter &= " and "
                Str_Filter &= Sub_Filter
            End If

            ' If the selection is X, the result is "( Outlet_Code in (X))". If nothing is
            ' selected, the empty string is returned, so callers must handle a missing clause.
            If Str_Filter <> "" Then Str_Filter = "(" & Str_Filter & ")"
            Get_Branch_Filter = Str_Filter

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Get_Default_Filter", ex, , MsgBoxStyle.Critical)
            Get_Branch_Filter = ""
        End Try
    End Function

    Private Function Get_Default_Filter() As String
        Dim Str_Filter As String = String.Empty
        Dim Sub_Filter As String = String.Empty
        Try
            Sub_Filter = RepFilt_Prod_Type.Get_Selected
            If Sub_Filter <> "" Then
                Sub_Filter = " Item_Type in (" & Sub_Filter & ")"
                ' Each clause after the first gets " and " in front. With only manufacturer m and
                ' brand b selected, the result is "( Item_Mfr in (m) and  Brand_Code in (b))",
                ' with a double space from each clause's leading space.
                If Str_Filter <> "" Then Str_Filter &= " and "
                Str_Filter &= Sub_Filter
            End If

            Sub_Filter = RepFilt_MFR.Get_Selected
            If Sub_Filter <> "" Then
                Sub_Filter = " Item_Mfr in (" & Sub_Filter & ")"
                If Str_Filter <> "" Then Str_Filter &= " and "
                Str_Filter &= Sub_Filter
            End If
            Sub_Filter = RepFilt_Brand.Get_Selected
            If Sub_Filter <> "" Then
                Sub_Filter = " Brand_Code in (" & Sub_Filter & ")"
                If Str_Filter <> "" Then Str_Filter &= " and "
                Str_Filter &= Sub_Filter
            End If

            Sub_Filter = RepFilt_Major.Get_Selected
            If Sub_Filter <> "" Then
                Sub_Filter = " Maj_Code in (" & Sub_Filter & ")"
                If Str_Filter <> "" Then Str_Filter &= " and "
                Str_Filter &= Sub_Filter
            End If

            Sub_Filter = RepFilt_Minor.Get_Selected
            If Sub_Filter <> "" Then
                Sub_Filter = " Min_Code in (" & Sub_Filter & ")"
                If Str_Filter <> "" Then Str_Filter &= " and "
                Str_Filter &= Sub_Filter
            End If

            Sub_Filter = RepFilt_Inter.Get_Selected
            If Sub_Filter <> "" Then
                Sub_Filter = " Int_Code in (" & Sub_Filter & ")"
                If Str_Filter <> "" Then Str_Filter &= " and "
                Str_Filter &= Sub_Filter
            End If

            If Str_Filter <> "" Then Str_Filter = "(" & Str_Filter & ")"
            ' A filter with no selection adds nothing. If no filter has a selection, the result is
            ' empty rather than "()".
            Get_Default_Filter = Str_Filter

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Get_Default_Filter", ex, , MsgBoxStyle.Critical)
            ' On any exception the user sees the error and an empty filter is returned, so the
            ' report runs without these restrictions.
            Get_Default_Filter = ""
        End Try
    End Function

#End Region

#Region "Key Press Events of Treeview"

    Private Sub TreeView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        With Tv_RepBar
            ' The selected node's Name, not its Text, is the report key passed to Show_Report.
            Show_Report(.SelectedNode.Name)
        End With
    End Sub

    Private Sub TreeView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        With Tv_RepBar
            ' Enter opens the same report as a double-click.
            If e.KeyCode = Keys.Enter Then
                Show_Report(.SelectedNode.Name)
            End If
        End With
    End Sub

#End Region

#Region "Key Press & Value Changed Events of Datetimepicker and Combobox in Detail Panel"

    Private Sub CmbBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            ' Enter acts like Tab and moves focus to the next control in tab order.
            System.Windows.Forms.SendKeys.Send("{Tab}")
        End If
    End Sub

    Private Sub CmbBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        With CType(sender, ComboBox)

            ' This handler is attached only to CmbPeriod. The name check still makes it do nothing
            ' for any other combo.
            If .Name = CmbPeriod.Name Then
                ' Both dates are reset to today and the pickers locked first, so only the Custom
                ' branch below leaves them editable. When a value actually changes here,
                ' Dtp_ValueChanged fires and disables the tree.
                DtpFromDt.Value = DateTime.Today
                DtpToDt.Value = DateTime.Today


                DtpFromDt.TabStop = False
                DtpToDt.TabStop = False
                DtpFromDt.Enabled = False
                DtpToDt.Enabled = False

                ' Items are read late-bound as Object, and Val turns itemdata_id into a number
                ' before each comparison.
                If Val(.Items.Item(.SelectedIndex).itemdata_id) = 0 Then
                    DtpFromDt.Value = DateTime.Today
                    DtpToDt.Value = DateTime.Today

                ElseIf Val(.Items.Item(.SelectedIndex).itemdata_id) = 1 Then
                    DtpFromDt.Value = DateTime.Today.AddDays(-1)
                    DtpToDt.Value = DateTime.Today.AddDays(-1)

                ElseIf Val(.Items.Item(.SelectedIndex).itemdata_id) = 3 Then
                    ' Subtracting DayOfYear minus 1 days gives January 1st. For example, day 45
                    ' (February 14) minus 44 days is January 1.
                    DtpFromDt.Value = DateTime.Today.AddDays((DateTime.Today.DayOfYear - 1) * -1)
                    DtpToDt.Value = DateTime.Today

                ElseIf Val(.Items.Item(.SelectedIndex).itemdata_id) = 2 Then
                    ' DtpFromDt was just set to today, so subtracting Day minus 1 days gives the
                    ' 1st of the month. For example, the 17th minus 16 days is the 1st.
                    DtpFromDt.Value = DtpFromDt.Value.AddDays((DateTime.Today.Day - 1) * -1)
                    DtpToDt.Value = DateTime.Today

                ElseIf Val(.Items.Item(.SelectedIndex).itemdata_id) = 4 Then
                    ' Custom keeps today's dates but lets the user edit and tab into both pickers.
                    DtpFromDt.TabStop = True
                    DtpToDt.TabStop = True
                    DtpFromDt.Enabled = True
                    DtpToDt.Enabled = True

                End If
            End If
        End With
    End Sub

    Private Sub Dtp_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            System.Windows.Forms.SendKeys.Send("{Tab}")
        End If
    End Sub

    Private Sub Dtp_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Any date change disables the report tree, so the user cannot open a report for the new
        ' range until the tree is enabled again.
        Tv_RepBar.Enabled = False
    End Sub


    Private Sub Drill_Down_Report(ByVal Drill_Down_Query As String, ByVal Report_Type As String, ByVal Repor_Book_Type As Integer)
        ' The two fields hold the drill-down values only while Show_Report runs. Afterwards they
        ' go back to an empty query and book type 1, so reports opened later from the tree do not
        ' inherit them.
        Drill_Down_Report_Query = Drill_Down_Query
        Drill_Down_Report_Book_Type = Repor_Book_Type
        Show_Report(Report_Type)
        Drill_Down_Report_Query = String.Empty
        Drill_Down_Report_Book_Type = 1
    End Sub

#End Region

End Class
