' Sets up one shared entry screen for several masters, chosen by Prop_Master_Type: its transaction
' code, captions, visible fields and a lookup query. Every query aliases its columns to Maj_
' names, so the same fill code serves every type. Picking a list row runs Fill_CatMajor_Control
' for the common fields, then adds each type-specific field whose column the query returned.
' Function keys and their buttons pass through FuncKey_Prg_Code to FunctionKey_Action, using the
' ScreenCode set at load, so the load must finish first.
Partial Public Class FrmSubMaster

#Region "Load"
    ''' <summary>
    ''' Sets the screen up for its Master_Type: its screen code (the transaction of that master,
    ''' whose keys FunctionKey_Action handles), captions, the fields that type saves, and a list
    ''' whose columns carry the names Fill_CatMajor_Control reads.
    ''' </summary>
    Private Sub FrmSubMaster_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' These major-category defaults stand unless a case below replaces them. Minor, item
            ' category and delivery boy keep this screen code and change only the title and query.
            Dim Title As String = "Major Category", Query As String = "Select Maj_Code, Maj_Id, Maj_Name, Maj_Order, Maj_Status from Mast_Category_Major"
            ScreenCode = ClsTransaction.Transaction.Nt_Master_Major_Cat
            Select Case Prop_Master_Type
                Case Screen_Type.Minor_Cat
                    ' Types without an order column select a constant 0 as Maj_Order, so every
                    ' query yields the same leading five columns.
                    Title = "Minor Category" : Query = "Select Min_Code as Maj_Code, Min_Id as Maj_Id, Min_Name as Maj_Name, 0 as Maj_Order, Min_Status as Maj_Status from Mast_Category_Minor"
                Case Screen_Type.Inter_Cat
                    Title = "Item Category" : Query = "Select Int_Code as Maj_Code, Int_Id as Maj_Id, Int_Name as Maj_Name, 0 as Maj_Order, Int_Status as Maj_Status from Mast_Category_Inter"
                Case Screen_Type.DeliveryBoy
                    Title = "Delivery Boy"
                    ' Maj_Mobile exists only in this query, and the selection handler looks for it
                    ' by name.
                    Query = "Select DelBoy_Code as Maj_Code, DelBoy_Id as Maj_Id, DelBoy_Name as Maj_Name, 0 as Maj_Order, DelBoy_Status as Maj_Status, DelBoy_Mobile as Maj_Mobile from Mast_Delivery_Boy"
                Case Screen_Type.Steward
                    ScreenCode = ClsTransaction.Transaction.Nt_Master_Steward : Title = "Steward"
                    Query = "Select Stew_Code as Maj_Code, Stew_Id as Maj_Id, Stew_Name as Maj_Name, Stew_Order as Maj_Order, Stew_Status as Maj_Status from Mast_Steward"
                Case Screen_Type.Kitchen_Notes
                    ScreenCode = ClsTransaction.Transaction.Nt_Master_KitchenNote : Title = "Kitchen Note"
                    Query = "Select Kn_Code as Maj_Code, Kn_Id as Maj_Id, Kn_Name as Maj_Name, 0 as Maj_Order, Kn_Status as Maj_Status from Mast_Kitchen_Notes"
                Case Screen_Type.Kitchen
                    ScreenCode = ClsTransaction.Transaction.Nt_Master_Kitchen : Title = "Kitchen"
                    Query = "Select Kn_Code as Maj_Code, Kn_Id as Maj_Id, Kn_Name as Maj_Name, 0 as Maj_Order, Kn_Status as Maj_Status, Kn_Printer_Name as Maj_Printer from Mast_Kitchen"
                Case Screen_Type.Table
                    ScreenCode = ClsTransaction.Transaction.Nt_Master_Table : Title = "Table"
                    ' Table_Id fills both Maj_Id and Maj_Name, and the service tax is aliased to
                    ' Maj_Discount, so the discount box shows it.
                    Query = "Select Table_No as Maj_Code, Table_Id as Maj_Id, Table_Id as Maj_Name, Table_OrderBy as Maj_Order, Table_Status as Maj_Status" &
                        ", Table_ServiceTax as Maj_Discount, Table_PriceLevel as Maj_Price_Level from Mast_Table"
                Case Screen_Type.Discount
                    ScreenCode = ClsTransaction.Transaction.Nt_Master_Discount : Title = "Discount"
                    Query = "Select Dis_Code as Maj_Code, Dis_Id as Maj_Id, Dis_Name as Maj_Name, 0 as Maj_Order, Dis_Status as Maj_Status, Dis_Perc as Maj_Discount from Mast_Discount"
            End Select
            Me.Text = Title & " Master"
            LblMajCode.Text = Title & " Code" : LblMajId.Text = "* " & Title & " Id" : LblMajName.Text = "* " & Title & " Name"
            ' Tables reuse the discount box for their service tax percentage.
            LblMajDiscount.Text = If(Prop_Master_Type = Screen_Type.Table, "Service Tax %", "Discount %")
            ' Each type shows only the fields its save writes; the kitchen's printer is picked from
            ' the installed printers in place of the printer name box.
            LblMajName.Visible = Prop_Master_Type <> Screen_Type.Table : TxtMajName.Visible = LblMajName.Visible
            ' Order is shown only for steward and table, the two queries that read a real order
            ' column.
            LblMajOrder.Visible = Prop_Master_Type = Screen_Type.Steward Or Prop_Master_Type = Screen_Type.Table : TxtMajOrder.Visible = LblMajOrder.Visible
            LblMajDiscount.Visible = Prop_Master_Type = Screen_Type.Discount Or Prop_Master_Type = Screen_Type.Table : TxtMajDiscount.Visible = LblMajDiscount.Visible
            LblMajPriceLevel.Visible = Prop_Master_Type = Screen_Type.Table : CmbMajPriceLevel.Visible = LblMajPriceLevel.Visible
            LblMajMobile.Visible = Prop_Master_Type = Screen_Type.DeliveryBoy : TxtMajMobile.Visible = LblMajMobile.Visible
            LblMajPrintName.Visible = Prop_Master_Type = Screen_Type.Kitchen : TxtMajPrintName.Visible = False
            ' The printer combo takes the text box's bounds and parent, so it appears in its
            ' place. DropDownList allows only listed names.
            Cmbprinter.Bounds = TxtMajPrintName.Bounds : Cmbprinter.DropDownStyle = ComboBoxStyle.DropDownList
            Cmbprinter.Visible = LblMajPrintName.Visible : TxtMajPrintName.Parent.Controls.Add(Cmbprinter)
            ' The list holds the printers installed on the machine running the form.
            For Each Printer_Name As String In Drawing.Printing.PrinterSettings.InstalledPrinters
                Cmbprinter.Items.Add(Printer_Name)
            Next
            ' Only tables load price levels, and only active ones (Pl_Status = 1). Pl_Code is the
            ' bound value, so the Maj_Price_Level cell can select it later.
            If Prop_Master_Type = Screen_Type.Table Then Fill_Combo_with_binding(CmbMajPriceLevel, "Mast_Price_Level", "Pl_Name", "Pl_Code", " where Pl_Status = 1")
            ' Seven captions and seven widths match the widest query, the table's seven columns.
            ' Type-specific columns get blank captions.
            Set_Lov(CatMajor_Lov, "SubMaster_Lov", Query, "Code, Id, Name, Order, Status, , ", "0, 0.3, 0.6, 0, 0, 0, 0", "Maj_Name")
            ' Runs after ScreenCode is final, so the keys built here belong to the chosen type's
            ' transaction.
            Design_Function_Key(Me, GrpFuncKey, ScreenCode)
            ClearAll(True)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmSubMaster_Load", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Keys and list"
    ''' <summary>F1 to F12, or a function key's button: its action.</summary>
    Private Sub FuncKey_Press(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.KeyDown, FuncKey_1.Click, FuncKey_2.Click, FuncKey_3.Click, FuncKey_4.Click, FuncKey_5.Click, FuncKey_6.Click, FuncKey_7.Click, FuncKey_8.Click, FuncKey_9.Click, FuncKey_10.Click, FuncKey_11.Click, FuncKey_12.Click
        Try
            ' FuncKey_Prg_Code turns a key press or button click into the action code for
            ' ScreenCode. Type 0 is passed to FunctionKey_Action.
            FunctionKey_Action(0, FuncKey_Prg_Code(GrpFuncKey, ScreenCode, sender, e))
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FuncKey_Press", ex)
        End Try
    End Sub

    ''' <summary>
    ''' A row picked in the list is loaded for editing, with the fields of its type that
    ''' Fill_CatMajor_Control leaves: the discount or service tax, price level, printer and mobile.
    ''' </summary>
    Private Sub CatMajor_Lov_Selected(ByVal sender As Object, ByVal e As System.EventArgs) Handles CatMajor_Lov.Selected
        Try
            ' Runs first so ActionType and the common fields are set. On an empty grid it returns
            ' quietly, and the check below then skips the extras.
            Fill_CatMajor_Control(sender)
            With CType(sender, DataGridView)
                If .CurrentRow Is Nothing Then Exit Sub
                ' Columns.Contains is needed because only some queries return these columns;
                ' Maj_Discount comes only from Discount and Table.
                If .Columns.Contains("Maj_Discount") Then TxtMajDiscount.Text = Val(.CurrentRow.Cells("Maj_Discount").Value & "")
                ' Matches the Pl_Code value bound at load, which only Table fills.
                If .Columns.Contains("Maj_Price_Level") Then CmbMajPriceLevel.SelectedValue = .CurrentRow.Cells("Maj_Price_Level").Value
                If .Columns.Contains("Maj_Printer") Then Cmbprinter.SelectedItem = .CurrentRow.Cells("Maj_Printer").Value & ""
                If .Columns.Contains("Maj_Mobile") Then TxtMajMobile.Text = .CurrentRow.Cells("Maj_Mobile").Value & ""
            End With
            ' The name box is hidden for tables, so it gets focus only where it is shown and
            ' enabled.
            If TxtMajName.Visible And TxtMajName.Enabled Then TxtMajName.Focus()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "CatMajor_Lov_Selected", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

End Class
