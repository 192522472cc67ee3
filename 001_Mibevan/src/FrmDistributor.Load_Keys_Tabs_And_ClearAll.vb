' Sets up the supplier master screen and brings it back to a blank entry state. On load it fills
' the lookup lists and the searchable supplier list, then calls ClearAll(True) so a new supplier
' is ready to type. Function keys and their buttons go through Master_Key_Action, which is handed
' UpdateData to save and ClearAll to reset. Picking a row in the list fills the fields through
' Fill_Dist_Control and then shows the General tab. ClearAll and Fill_Dist_Control share
' ActionType: ClearAll sets it to "" for a new supplier, and a pick sets it to "Edit".
Partial Public Class FrmDistributor

#Region "Load"
    ''' <summary>
    ''' Fills the lists the save reads, lays out the function keys and the supplier list, then
    ''' starts a new supplier.
    ''' </summary>
    Private Sub FrmDistributor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' ScreenCode has to be set before Design_Function_Key reads it, and FuncKey_Press
            ' passes it on to Master_Key_Action later.
            ScreenCode = 1008
            Design_Function_Key(Me, GrpFuncKey, ScreenCode)
            Fill_Combo_ItemData(CmbPurcType, "Select Purc_Type_Code, Purc_Type_Name from Mast_Purc_Type order by Purc_Type_Code")
            Fill_Combo_ItemData(CmbDistDefPayment, "Select Dist_Paym_Code, Dist_Paym_Name from Mast_Dist_Paym order by Dist_Paym_Code")
            Fill_Combo_ItemData(CmbDistType, "Select Dist_Type_Code, Dist_Type_Name from Mast_Dist_Type where Dist_Type_Status = 1 order by Dist_Type_Name")
            Fill_Combo_ItemData(CmbDistArea, "Select Dist_Area_Code, Dist_Area_Name from Mast_Dist_Area where Dist_Area_Status = 1 order by Dist_Area_Name")
            Fill_Combo_ItemData(CmbState, "Select State_Code, State_Name from Mast_State order by State_Name")
            Fill_Combo_with_binding(CmbCstTax, "Mast_Tax", "Tax_Name", "Tax_Code")
            ' Fill_Dist_Control reads every column of this query by name, so each one it reads
            ' must stay in the select. The left joins keep suppliers with no type, area or state,
            ' whose names then come back empty. There are 37 columns: 5 captions plus 32 commas
            ' give 37 captions, and the 32 widths of ", 0" make 37 widths. Code and every later
            ' column get width 0, and Id, Name, City and Mobile share 0.15 + 0.45 + 0.2 + 0.2 = 1.
            Set_Lov(Dist_Lov, "Dist_Lov", "Select Dist_Code, Dist_Id, Dist_Name, Dist_City, Dist_Mobile_1, Dist_Payable_Name, Dist_Credit_Days, Dist_Lead_Days" &
                    ", Purc_Type_Name, Dist_Type_Name, Dist_Area_Name, Dist_Paym_Name, State_Name, Dist_Status, Dist_IsConsignee, Dist_Cst_Tax_Code" &
                    ", Dist_Cform, Dist_Tin_Number, Dist_CST_Number, Dist_Formula, Dist_Address_1, Dist_Address_2, Dist_Address_3, Dist_Place" &
                    ", Dist_PinCode, Dist_Cont_Person, Dist_Phone_1, Dist_Phone_2, Dist_Mobile_2, Dist_Email, Dist_Gst_Number, Dist_With_PO" &
                    ", Dist_Reorder_Days, Dist_Order_Days, Dist_Tcs_Perc, Dist_ODays, Dist_PDays from Mast_Distributor" &
                    " left outer join Mast_Purc_Type on Purc_Type_Code = Dist_Purc_Type left outer join Mast_Dist_Type on Dist_Type_Code = Dist_Type" &
                    " left outer join Mast_Dist_Area on Dist_Area_Code = Dist_Area left outer join Mast_Dist_Paym on Dist_Paym_Code = Dist_Payment_Mode" &
                    " left outer join Mast_State on State_Code = Dist_State",
                "Code, Id, Name, City, Mobile" & StrDup(32, ","), "0, 0.15, 0.45, 0.2, 0.2" & Replace(StrDup(32, ","), ",", ", 0"), "Dist_Name")
            ' True gets past the Prop_FromMaster check in ClearAll, so a form opened from another
            ' master is not closed while it loads.
            ClearAll(True)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmDistributor_Load", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Keys and tabs"
    ''' <summary>F1 to F12, or a function key's button: its action.</summary>
    Private Sub FuncKey_Press(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.KeyDown, FuncKey_1.Click, FuncKey_2.Click, FuncKey_3.Click, FuncKey_4.Click, FuncKey_5.Click, FuncKey_6.Click, FuncKey_7.Click, FuncKey_8.Click, FuncKey_9.Click, FuncKey_10.Click, FuncKey_11.Click, FuncKey_12.Click
        ' The lambda calls ClearAll with From_Form_Load False, so a reset from a key closes a form
        ' opened from another master.
        Master_Key_Action(Me, GrpFuncKey, ScreenCode, sender, e, Ts_Tab_Search, AddressOf UpdateData, Sub() ClearAll())
    End Sub

    ''' <summary>Search shows the supplier list, General the entry fields.</summary>
    Private Sub Ts_Tab_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ts_Tab_Search.Click, Ts_Tab_General.Click
        ' The flag is True only for the Search tab, so a click on General passes False.
        Show_Lov_Tab(Dist_Lov, sender Is Ts_Tab_Search, Panel_Tab_General)
    End Sub

    ''' <summary>A supplier picked in the list is loaded for editing.</summary>
    Private Sub Dist_Lov_Selected(ByVal sender As Object, ByVal e As System.EventArgs) Handles Dist_Lov.Selected
        ' The fields are filled before the tab switches. In audit mode Fill_Dist_Control has
        ' already clicked General, and this click repeats it.
        Fill_Dist_Control(sender)
        Ts_Tab_General.PerformClick()
    End Sub

    ''' <summary>Starts a new supplier: empty fields, the first entry of each list, active.</summary>
    Private Sub ClearAll(Optional ByVal From_Form_Load As Boolean = False)
        Try
            ' Only the call from load passes this check when Prop_FromMaster is set. Every other
            ' reset closes the form instead of clearing it.
            If Prop_FromMaster And Not From_Form_Load Then Me.Close() : Exit Sub
            ' An empty ActionType marks a new supplier. Only a pick sets "Edit", and
            ' Fill_Dist_Control writes audit data only in that case.
            ActionType = ""
            Set_FormHead_Text(Lblformhead, ActionType, 1, Mod_EnumTypes.Enum_Purchase_Type.PT_Local, ClsTransaction.FromTransaction.Nt_None, False, "")
            For Each Txt As Control In New Control() {TxtDistCode, TxtDistId, TxtDistName, TxtDistPayName, TxtDistCreditDays, TxtDistLeadDays, TxtDistTin, TxtDistCst, TxtDistFormula,
                                                     TxtDistAddr1, TxtDistAddr2, TxtDistAddr3, TxtDistPlace, TxtDistCity, TxtDistPin, TxtDistContName, TxtDistPhone1, TxtDistPhone2,
                                                     TxtDistMobile1, TxtDistMobile2, TxtDistEmail, TxtDistGstno, TxtreorderDays, TxtOrderDays, TxtTcsPerc}
                ' An empty code box gives Val("") = 0, so the duplicate-id check in
                ' Validateall_DistMast, "Dist_Code <> 0", compares the id against every stored
                ' supplier.
                Txt.Text = ""
            Next
            For Each Cmb As ComboBox In New ComboBox() {CmbPurcType, CmbDistDefPayment, CmbDistType, CmbDistArea, CmbState}
                ' An empty list gets -1, because setting SelectedIndex to 0 on an empty ComboBox
                ' throws.
                Cmb.SelectedIndex = If(Cmb.Items.Count > 0, 0, -1)
            Next
            ChkDistStatus.Checked = True : ChkIsConsigne.Checked = False : ChkCform.Checked = False : ChkDistPo.Checked = False
            ' With an empty string, Split gives {""}, which matches no day number, so all seven
            ' days are listed unticked.
            Fill_WeekDays(ClbPurOrdDays, "") : Fill_WeekDays(ClbPaymColDays, "")
            ' The contact grid is refilled only when a supplier is picked, so a new supplier must
            ' start with no rows.
            Dgv_Contact.Rows.Clear()
            Ts_Tab_General.PerformClick()
            If TxtDistName.Visible And TxtDistName.Enabled Then TxtDistName.Focus()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "ClearAll", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

End Class
