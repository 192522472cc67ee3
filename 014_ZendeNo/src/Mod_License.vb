''' <summary>
''' Fills the licensing controls: a business-type combo, an edition combo and a checked list of
''' optional modules. Set_Edition rebuilds the editions while keeping the previous choice, then
''' calls Set_Module. Set_Module reads both combos and lists only the modules missing from the
''' chosen edition's Cls_License module list. Set_Module needs a business type already selected, so
''' Set_Business_Type must run first. Fill_Module ticks modules named in a comma-separated code
''' list, so it must run after Set_Module has built the items. A database name of Elvilin narrows
''' each list.
''' </summary>
Module Mod_License
    ''' <summary>
    ''' Database_Name must be BPartner or Elvilin, with case ignored. Any other name leaves the list
    ''' empty, and the final SelectedIndex = 0 then throws.
    ''' </summary>
    Friend Sub Set_Business_Type(ByVal CmbBusinessType As ComboBox, ByVal Database_Name As String)
        Dim mDefault_BusinessType As Mod_EnumTypes.Relax_Business_Type = Mod_EnumTypes.Relax_Business_Type.Super_Market
        With CmbBusinessType
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            .AutoCompleteSource = AutoCompleteSource.ListItems
            .Items.Clear()
            ' ToUpper on both sides makes the database name match without regard to case.
            If Database_Name.ToUpper = "BPartner".ToUpper Then
                ' Each ItemData pairs the shown name with the enum value as text; Set_Module later
                ' reads that id back through Val and compares it with the enum.
                .Items.Add(New ItemData("SuperMarket", CStr(Mod_EnumTypes.Relax_Business_Type.Super_Market)))                   '2
                .Items.Add(New ItemData("HyperMarket", CStr(Mod_EnumTypes.Relax_Business_Type.Hyper_Market)))                   '1
                .Items.Add(New ItemData("Apparel", CStr(Mod_EnumTypes.Relax_Business_Type.Textile)))                             '3
                .Items.Add(New ItemData("Wine Shop", CStr(Mod_EnumTypes.Relax_Business_Type.Wine_Shop)))                        '4
                .Items.Add(New ItemData("Metal Shop", CStr(Mod_EnumTypes.Relax_Business_Type.Metal_shop)))                      '5
                .Items.Add(New ItemData("Electronics", CStr(Mod_EnumTypes.Relax_Business_Type.Electronics)))                    '6
                .Items.Add(New ItemData("Restaurant", CStr(Mod_EnumTypes.Relax_Business_Type.Restaurant)))                      '7  
                .Items.Add(New ItemData("Bakery N Sweets", CStr(Mod_EnumTypes.Relax_Business_Type.BakeryNSweets)))              '15
                .Items.Add(New ItemData("Bar N Restaurant", CStr(Mod_EnumTypes.Relax_Business_Type.BarNRestaurant)))            '21
                .Items.Add(New ItemData("Hardware Electricals", CStr(Mod_EnumTypes.Relax_Business_Type.Hardware_Electricals)))  '28
                .Items.Add(New ItemData("Hardware Sanitary", CStr(Mod_EnumTypes.Relax_Business_Type.Hardware_Sanitaray)))       '35
                .Items.Add(New ItemData("Fertilizer", CStr(Mod_EnumTypes.Relax_Business_Type.Fertilizer)))                      '31
                .Items.Add(New ItemData("Footwear", CStr(Mod_EnumTypes.Relax_Business_Type.Footwear)))                          '25
                .Items.Add(New ItemData("Fruits_N_Veg", CStr(Mod_EnumTypes.Relax_Business_Type.Fruits_N_veg)))                  '13
                .Items.Add(New ItemData("Furniture", CStr(Mod_EnumTypes.Relax_Business_Type.Funrniture)))                        '32
                .Items.Add(New ItemData("Ice Cream", CStr(Mod_EnumTypes.Relax_Business_Type.Ice_Cream)))                        '17
                .Items.Add(New ItemData("Lubricants", CStr(Mod_EnumTypes.Relax_Business_Type.LubricantAndGrease)))              '30
                .Items.Add(New ItemData("Mobile", CStr(Mod_EnumTypes.Relax_Business_Type.Mobile)))                              '27
                .Items.Add(New ItemData("Music", CStr(Mod_EnumTypes.Relax_Business_Type.Music)))                                '38
                .Items.Add(New ItemData("Oil", CStr(Mod_EnumTypes.Relax_Business_Type.Oil)))                                    '12
                .Items.Add(New ItemData("Organic", CStr(Mod_EnumTypes.Relax_Business_Type.Organic)))                            '14
                .Items.Add(New ItemData("Paint", CStr(Mod_EnumTypes.Relax_Business_Type.Paint)))                                '33
                .Items.Add(New ItemData("Rice", CStr(Mod_EnumTypes.Relax_Business_Type.Rice)))                                  '11
                .Items.Add(New ItemData("Sports", CStr(Mod_EnumTypes.Relax_Business_Type.Sports)))                              '24
                .Items.Add(New ItemData("Stationary Books", CStr(Mod_EnumTypes.Relax_Business_Type.Staionary_Books)))           '26
                .Items.Add(New ItemData("Sweets_N_Savouries", CStr(Mod_EnumTypes.Relax_Business_Type.Sweets_N_Savouries)))     '16
                .Items.Add(New ItemData("Textile N Readymade", CStr(Mod_EnumTypes.Relax_Business_Type.Textile_Nreadymade)))     '9
                .Items.Add(New ItemData("Tiles N Granite", CStr(Mod_EnumTypes.Relax_Business_Type.Tiles_N_Granite)))            '34
                .Items.Add(New ItemData("Tyres N Wheels", CStr(Mod_EnumTypes.Relax_Business_Type.Tyres_N_whels)))               '37
            ElseIf Database_Name.ToUpper = "Elvilin".ToUpper Then
                .Items.Add(New ItemData("Restaurant", CStr(Mod_EnumTypes.Relax_Business_Type.Restaurant)))
            End If
            ' For BPartner this selects SuperMarket, the first entry added.
            .SelectedIndex = 0
        End With
    End Sub
    ''' <summary>
    ''' Rebuilds the edition list, leaving Basic out when the chain solution box is ticked. It then
    ''' reselects the previously chosen edition by name and refreshes the module list to match.
    ''' </summary>
    Friend Sub Set_Edition(ByVal CmbBusinessType As ComboBox, ByVal CmbEdition As ComboBox, ByVal CLModule As CheckedListBox, ByVal Chk_ChainSolution As CheckBox, ByVal Prop_Database_Name As String)
        Dim mRelax_Edition As Mod_EnumTypes.Relax_Edition = Mod_EnumTypes.Relax_Edition.Basic
        Dim Found As Boolean = False
        Dim MPresent_Edition_Name As String = ""
        With CmbEdition
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            .AutoCompleteSource = AutoCompleteSource.ListItems
            If .Items.Count > 0 Then
                ' The current name is captured before Clear so the choice survives the rebuild;
                ' whenever the list has items, one must be selected, since index -1 would throw
                ' here.
                MPresent_Edition_Name = Trim(.Items(.SelectedIndex).itemdata_name)
            End If
            ' Clearing drops the selection; the search below sets it again.
            .Items.Clear()
            If Chk_ChainSolution.Checked = False Then
                .Items.Add(New ItemData("Basic", CStr(Mod_EnumTypes.Relax_Edition.Basic)))
            End If
            .Items.Add(New ItemData("Standard", CStr(Mod_EnumTypes.Relax_Edition.Standard)))
            .Items.Add(New ItemData("Professional", CStr(Mod_EnumTypes.Relax_Edition.Professional)))
            .Items.Add(New ItemData("Ultimate", CStr(Mod_EnumTypes.Relax_Edition.Ultimate)))
            ' On a first fill, with nothing to keep, the default is Standard.
            If MPresent_Edition_Name = "" Then MPresent_Edition_Name = "Standard"
            Found = False
            For i As Integer = 0 To .Items.Count - 1
                ' The names are compared trimmed and without regard to case.
                If Trim(.Items(i).itemdata_name).ToUpper = Trim(MPresent_Edition_Name).ToUpper Then
                    .SelectedIndex = i
                    Found = True
                    Exit For
                End If
            Next
            ' There is no match when Basic was chosen and the chain box is now ticked; index 0
            ' then picks Standard, the first item in that case.
            If Found = False Then
                .SelectedIndex = 0
            End If
            ' Called last so the module list reflects the edition just selected.
            Set_Module(CmbBusinessType, CmbEdition, CLModule, Prop_Database_Name)
        End With
    End Sub
    ''' <summary>
    ''' Offers, unticked, only the modules not already bundled in the selected edition, with extra
    ''' rules by business type. Errors are passed to MyMsg.Show_Msg rather than raised, so a failure
    ''' partway leaves the list as far as it got.
    ''' </summary>
    Friend Sub Set_Module(ByVal CmbBusinessType As ComboBox, ByVal CmbEdition As ComboBox, ByVal CLModule As CheckedListBox, ByVal Prop_Database_Name As String)
        Dim MLicense As New Cls_License
        Dim mRelax_Edition As Mod_EnumTypes.Relax_Edition = Mod_EnumTypes.Relax_Edition.Basic
        Dim mRelax_Business_Type As Mod_EnumTypes.Relax_Business_Type = Mod_EnumTypes.Relax_Business_Type.Super_Market
        Dim tmodule As String = ""
        Dim Is_Textile As Boolean = False
        Dim Chit_Avl As Boolean = False
        Try
            With CmbEdition
                ' With no edition selected, or an id matching none of the four, tmodule stays
                ' empty; InStr then returns 0 for every code, and all modules are offered.
                If .SelectedIndex >= 0 Then
                    If Val(.Items(.SelectedIndex).itemdata_id) = CInt(Mod_EnumTypes.Relax_Edition.Basic) Then
                        tmodule = MLicense.Edition_Basic_ModuleList
                    ElseIf Val(.Items(.SelectedIndex).itemdata_id) = CInt(Mod_EnumTypes.Relax_Edition.Standard) Then
                        tmodule = MLicense.Edition_Standard_ModuleList
                    ElseIf Val(.Items(.SelectedIndex).itemdata_id) = CInt(Mod_EnumTypes.Relax_Edition.Professional) Then
                        tmodule = MLicense.Edition_Professional_ModuleList
                    ElseIf Val(.Items(.SelectedIndex).itemdata_id) = CInt(Mod_EnumTypes.Relax_Edition.Ultimate) Then
                        tmodule = MLicense.Edition_Ultimate_ModuleList
                    End If
                End If
            End With
            ' A business type must be selected: with index -1 the Items lookup throws, the Catch
            ' reports it, and the module list is left unchanged.
            With CmbBusinessType
                ' Both HyperMarket and Apparel (the Textile value) set Is_Textile, which hides
                ' Sales Man and Variant below.
                If Val(.Items(.SelectedIndex).itemdata_id) = CInt(Mod_EnumTypes.Relax_Business_Type.Hyper_Market) Or Val(.Items(.SelectedIndex).itemdata_id) = CInt(Mod_EnumTypes.Relax_Business_Type.Textile) Then Is_Textile = True
                ' Only SuperMarket makes Chits available.
                If Val(.Items(.SelectedIndex).itemdata_id) = CInt(Mod_EnumTypes.Relax_Business_Type.Super_Market) Then Chit_Avl = True
            End With
            With CLModule
                ' The list is rebuilt from scratch, so any ticks set earlier, for example by
                ' Fill_Module, are lost whenever this runs.
                .Items.Clear()
                ' Elvilin gets no optional modules, so the list is left empty.
                If Prop_Database_Name.ToUpper = "Elvilin".ToUpper Then
                Else
                    ' InStr returning 0 means the code is absent from the edition's list, so the
                    ' module is offered as an unticked add-on. Its ItemData id is the code itself,
                    ' which Fill_Module matches later. The test is a substring search over the
                    ' whole list text.
                    If InStr(tmodule, MLicense.Inst_Module_Estimate_Code) = 0 Then .Items.Add(New ItemData("Estimate", MLicense.Inst_Module_Estimate_Code), False)
                    If InStr(tmodule, MLicense.Inst_Module_DeliveryNote_Code) = 0 Then .Items.Add(New ItemData("Delivery Note", MLicense.Inst_Module_DeliveryNote_Code), False)
                    If InStr(tmodule, MLicense.Inst_Module_PriceLevel_Code) = 0 Then .Items.Add(New ItemData("Price Level Management", MLicense.Inst_Module_PriceLevel_Code), False)
                    If InStr(tmodule, MLicense.Inst_Module_Delivery_Code) = 0 Then .Items.Add(New ItemData("Home Delivery Module", MLicense.Inst_Module_Delivery_Code), False)
                    If InStr(tmodule, MLicense.Inst_Module_Loyalty_Code) = 0 Then .Items.Add(New ItemData("Loyalty Management", MLicense.Inst_Module_Loyalty_Code), False)
                    ' Sales Man is hidden for HyperMarket and Apparel even when the edition lacks
                    ' it.
                    If Is_Textile = False And InStr(tmodule, MLicense.Inst_Module_SalesMan_Code) = 0 Then .Items.Add(New ItemData("Sales Man", MLicense.Inst_Module_SalesMan_Code), False)
                    If InStr(tmodule, MLicense.Inst_Module_Promotion_Offers_Code) = 0 Then .Items.Add(New ItemData("Promotion and Offers", MLicense.Inst_Module_Promotion_Offers_Code), False)
                    If InStr(tmodule, MLicense.Inst_Module_Receipt_Code) = 0 Then .Items.Add(New ItemData("Customer Receipt", MLicense.Inst_Module_Receipt_Code), False)
                    If InStr(tmodule, MLicense.Inst_Module_DueReceipt_Code) = 0 Then .Items.Add(New ItemData("Customer Due Receipt", MLicense.Inst_Module_DueReceipt_Code), False)
                    If InStr(tmodule, MLicense.Inst_Module_PurchaseAcknowledgement_Code) = 0 Then .Items.Add(New ItemData("Purchase Acknowledgement", MLicense.Inst_Module_PurchaseAcknowledgement_Code), False)
                    If InStr(tmodule, MLicense.Inst_Module_ReceiptNote_Code) = 0 Then .Items.Add(New ItemData("Receipt Note", MLicense.Inst_Module_ReceiptNote_Code), False)
                    If InStr(tmodule, MLicense.Inst_Module_Price_Confirm_Code) = 0 Then .Items.Add(New ItemData("Purchase Approval Process", MLicense.Inst_Module_Price_Confirm_Code), False)
                    If InStr(tmodule, MLicense.Inst_Module_Reorder_Code) = 0 Then .Items.Add(New ItemData("Reorder", MLicense.Inst_Module_Reorder_Code), False)
                    If InStr(tmodule, MLicense.Inst_Module_BarCode) = 0 Then .Items.Add(New ItemData("BarCode Printing", MLicense.Inst_Module_BarCode), False)
                    If InStr(tmodule, MLicense.Inst_Module_Payment_Code) = 0 Then .Items.Add(New ItemData("Distributor Payment", MLicense.Inst_Module_Payment_Code), False)

                    If InStr(tmodule, MLicense.Inst_Module_SplitStock_Code) = 0 Then .Items.Add(New ItemData("Split Stock Process", MLicense.Inst_Module_SplitStock_Code), False)
                    If InStr(tmodule, MLicense.Inst_Module_ComboStock_Code) = 0 Then .Items.Add(New ItemData("Combo Stock Process", MLicense.Inst_Module_ComboStock_Code), False)
                    If InStr(tmodule, MLicense.Inst_Module_Recipe_Management_Code) = 0 Then .Items.Add(New ItemData("Recipe Management", MLicense.Inst_Module_Recipe_Management_Code), False)
                    If InStr(tmodule, MLicense.Inst_Module_Repack_Code) = 0 Then .Items.Add(New ItemData("Repack Management", MLicense.Inst_Module_Repack_Code), False)
                    If InStr(tmodule, MLicense.Inst_Module_VatReturns_Code) = 0 Then .Items.Add(New ItemData("Vat Returns", MLicense.Inst_Module_VatReturns_Code), False)
                    If InStr(tmodule, MLicense.Inst_Module_Integrated_Accounts_Code) = 0 Then .Items.Add(New ItemData("Integrated Accounts", MLicense.Inst_Module_Integrated_Accounts_Code), False)
                    If InStr(tmodule, MLicense.Inst_Module_Email_Settings_Code) = 0 Then .Items.Add(New ItemData("Integrated Email", MLicense.Inst_Module_Email_Settings_Code), False)

                    If InStr(tmodule, MLicense.Inst_Module_Weighing_Barcode_Code) = 0 Then .Items.Add(New ItemData("Weighing Scale with Barcode Process", MLicense.Inst_Module_Weighing_Barcode_Code), False)

                    If InStr(tmodule, MLicense.Inst_Module_EasyReach_Code) = 0 Then .Items.Add(New ItemData("EasyReach (SMS)", MLicense.Inst_Module_EasyReach_Code), False)
                    If InStr(tmodule, MLicense.Inst_Module_Multi_Company_Code) = 0 Then .Items.Add(New ItemData("Multiple Company", MLicense.Inst_Module_Multi_Company_Code), False)
                    If InStr(tmodule, MLicense.Inst_Module_Multi_Location_Code) = 0 Then .Items.Add(New ItemData("Multiple Location", MLicense.Inst_Module_Multi_Location_Code), False)
                    If Is_Textile = False And InStr(tmodule, MLicense.Inst_Module_Variant_Code) = 0 Then .Items.Add(New ItemData("Variant", MLicense.Inst_Module_Variant_Code), False)
                    ' Chits is added only when SuperMarket is selected and the edition lacks it.
                    If Chit_Avl = True And InStr(tmodule, MLicense.Inst_Module_Chit_Code) = 0 Then .Items.Add(New ItemData("Chits", MLicense.Inst_Module_Chit_Code), False)
                    If InStr(tmodule, MLicense.Inst_Module_Ecommerce_Code) = 0 Then .Items.Add(New ItemData("E-Commerce (Online Shopping)", MLicense.Inst_Module_Ecommerce_Code), False)
                    If InStr(tmodule, MLicense.Inst_Module_TallyBridge_Code) = 0 Then .Items.Add(New ItemData("Tally Bridge (Export to Tally)", MLicense.Inst_Module_TallyBridge_Code), False)


                    If InStr(tmodule, MLicense.Inst_Module_ServiceModule_Code) = 0 Then .Items.Add(New ItemData("Service Module", MLicense.Inst_Module_ServiceModule_Code), False)
                    If InStr(tmodule, MLicense.Inst_Module_PurgeTool_Code) = 0 Then .Items.Add(New ItemData("Purge Tool (Purge Sales Data)", MLicense.Inst_Module_PurgeTool_Code), False)

                End If
            End With
        Catch ex As Exception
            ' The caption names the module and method; the exception is not rethrown, so the
            ' caller carries on.
            MyMsg.Show_Msg(ex.Message, "Mod_License - Set_Module")
        End Try
    End Sub
    ''' <summary>
    ''' Ticks each list item whose code appears in the comma-separated Data and appends the ticked
    ''' item's name to Module_Sel. Module_Sel is passed by reference and may already hold text.
    ''' </summary>
    Friend Sub Fill_Module(ByVal Chk_ChainSolution As CheckBox, ByVal CLModule As CheckedListBox, ByVal Data As String, ByRef Module_Sel As String)
        Dim MLicense As New Cls_License
        ' Empty Data leaves the list, Module_Sel and the chain box untouched.
        If Data = String.Empty Then Exit Sub
        With CLModule
            ' The outer loop runs over codes and the inner loop over items, so a repeated code
            ' ticks the same item again and adds its name twice; a code with no item is skipped.
            For j As Integer = 0 To Split(Data, ",").Count - 1
                For i As Integer = 0 To .Items.Count - 1
                    Dim tData As Object = .Items(i)
                    Dim vData As ItemData = CType(tData, ItemData)
                    ' Both sides are trimmed, so spaces after the commas still match.
                    If Trim(vData.ItemData_Id) = Trim(Split(Data, ",").ToArray(j)) Then
                        .SetItemChecked(i, True)
                        If Module_Sel <> "" Then
                            ' Names are separated by line feeds.
                            Module_Sel += vbLf
                        End If
                        Module_Sel += Trim(vData.ItemData_Name)
                    End If
                Next
            Next
            ' Set_Module never adds the chain solution code as an item, so its presence anywhere
            ' in Data, found by substring, shows only as a tick in the checkbox.
            If InStr(Data, MLicense.Inst_Module_Chain_Solution_Code) <> 0 Then Chk_ChainSolution.Checked = True
            If Module_Sel <> "" Then
                ' Wraps all the text, including any passed in; for Estimate and Delivery Note the
                ' result is a line feed, then "(Estimate" and "Delivery Note)" on two lines.
                Module_Sel = vbLf + "(" + Module_Sel + ")"
            End If
        End With
    End Sub
End Module
