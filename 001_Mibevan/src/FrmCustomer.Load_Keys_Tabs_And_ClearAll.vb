' Sets up the customer entry screen, sends function keys and tab clicks to their actions, and
' resets the form for a new customer. Load fills the lookup combos from the master tables, adds
' the fixed sales types, configures the customer list, and then calls ClearAll(True) so the form
' opens blank. Picking a row in the list loads it through Fill_Cust_Control and switches to the
' General tab. ClearAll is also handed to Master_Key_Action as the reset action. ScreenCode is set
' in Load and read by Design_Function_Key and Master_Key_Action, so Load must run before any key
' is handled.
Partial Public Class FrmCustomer

    Private ScreenCode As Integer

#Region "Load"
    ''' <summary>
    ''' Fills the lists the save reads (sales types by the codes Fill_Cust_Control maps), lays out
    ''' the function keys and the customer list, then starts a new customer.
    ''' </summary>
    Private Sub FrmCustomer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ScreenCode = 1009
            Design_Function_Key(Me, GrpFuncKey, ScreenCode)
            Fill_Combo_ItemData(CmbCustGroups, "Select Cust_Group_Code, Cust_Group_Name from Mast_Cust_Groups order by Cust_Group_Name")
            Fill_Combo_ItemData(CmbCustType, "Select Cust_Type_Code, Cust_Type_Name from Mast_Cust_Type order by Cust_Type_Name")
            Fill_Combo_ItemData(CmbCustAreaCode, "Select Area_Code, Area_Name from Mast_Area where Area_Status = 1 order by Area_Name")
            Fill_Combo_ItemData(CmbCustPriceLevel, "Select Pl_Code, Pl_Name from Mast_Price_Level where Pl_Status = 1 order by Pl_Code")
            Fill_Combo_ItemData(CmbCustDiscount, "Select Dis_Code, Dis_Name from Mast_Discount where Dis_Status = 1 order by Dis_Name")
            Fill_Combo_ItemData(CmbState, "Select State_Code, State_Name from Mast_State order by State_Name")
            ' Each entry is "code|name". Index 1 is the caption and index 0 the value, so "5|SEZ"
            ' becomes ItemData("SEZ", "5"). Codes 3 and 4 are not offered.
            For Each Sales_Type As String In {"1|Local", "2|Inter State", "5|SEZ", "6|Export", "7|Export with bond"}
                Cmb_Custsales_Type.Items.Add(New ItemData(Sales_Type.Split("|")(1), Sales_Type.Split("|")(0)))
            Next
            AddHandler Cmb_Custsales_Type.SelectedIndexChanged, AddressOf Cmb_Custsales_Type_SelectedIndexChanged
            ' The query selects 37 columns. The captions are 5 names plus 32 empty entries, and
            ' the widths are 5 values plus 32 ", 0" entries, so both lists have 37 entries. Only
            ' Id, Name, Mobile and City show (0.15 + 0.45 + 0.2 + 0.2 = 1.0).
            Set_Lov(Cust_Lov, "Cust_Lov", "Select Cust_Code, Cust_Id, Cust_Name, Cust_Mobile, Cust_City, Cust_Title, Cust_Type_Name, Cust_Status, Area_Name as Cust_Area_Name" &
                    ", Cust_Address_1, Cust_Address_2, Cust_Address_3, Cust_Place, Cust_PinCode, State_Name, Pl_Name as Cust_PriceLevel_Name, Dis_Name" &
                    ", Cust_Credit_Allowed, Cust_Credit_Limit, Cust_Credit_Days, Cust_HomeDeliv_Allowed, Cust_Discount_Allowed, Cust_Loyalty_Allowed" &
                    ", Cust_Offer_Allowed, Cust_Group_Name, Cust_DOB, Cust_MD, Cust_Emotion_Remark, Cust_Phone_Res, Cust_Tin_Number, Cust_Email" &
                    ", Cust_Gst_Number, Cust_Bond_No, Cust_Bond_From, Cust_Bond_To, Cust_Sales_Type, Cust_Tcs_Perc from Mast_Customer" &
                    " left outer join Mast_Cust_Type on Cust_Type_Code = Cust_Type left outer join Mast_Area on Area_Code = Cust_Area_Code" &
                    " left outer join Mast_State on State_Code = Cust_State_Code left outer join Mast_Price_Level on Pl_Code = Cust_Price_Level" &
                    " left outer join Mast_Discount on Dis_Code = Cust_Dis_Code left outer join Mast_Cust_Groups on Cust_Group_Code = Cust_Groups",
                "Code, Id, Name, Mobile, City" & StrDup(32, ","), "0, 0.15, 0.45, 0.2, 0.2" & Replace(StrDup(32, ","), ",", ", 0"), "Cust_Name")
            ' True skips the FromMaster close in ClearAll, so the form is not closed while it is
            ' still loading.
            ClearAll(True)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmCustomer_Load", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Keys and tabs"
    ''' <summary>F1 to F12, or a function key's button: its action.</summary>
    Private Sub FuncKey_Press(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.KeyDown, FuncKey_1.Click, FuncKey_2.Click, FuncKey_3.Click, FuncKey_4.Click, FuncKey_5.Click, FuncKey_6.Click, FuncKey_7.Click, FuncKey_8.Click, FuncKey_9.Click, FuncKey_10.Click, FuncKey_11.Click, FuncKey_12.Click
        ' The lambda calls ClearAll with From_Form_Load left False, so a reset key closes the form
        ' when FromMaster is set.
        Master_Key_Action(Me, GrpFuncKey, ScreenCode, sender, e, Ts_Tab_Search, AddressOf UpdateData, Sub() ClearAll())
    End Sub

    ''' <summary>Search shows the customer list, General the entry fields.</summary>
    Private Sub Ts_Tab_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ts_Tab_Search.Click, Ts_Tab_General.Click
        ' True when the Search tab was clicked, False for General.
        Show_Lov_Tab(Cust_Lov, sender Is Ts_Tab_Search)
    End Sub

    ''' <summary>A customer picked in the list is loaded for editing.</summary>
    Private Sub Cust_Lov_Selected(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cust_Lov.Selected
        Fill_Cust_Control(sender)
        ' Goes through Ts_Tab_Click with the General tab as sender, so the list is hidden again.
        Ts_Tab_General.PerformClick()
    End Sub

    ''' <summary>Starts a new customer: empty fields, no dates, the first entry of each list, active.</summary>
    Private Sub ClearAll(Optional ByVal From_Form_Load As Boolean = False)
        Try
            ' When opened from another master, a reset outside Load closes the form instead of
            ' clearing it.
            If FromMaster And Not From_Form_Load Then Me.Close() : Exit Sub
            ActionType = ""
            Set_FormHead_Text(Lblformhead, ActionType, 1, Mod_EnumTypes.Enum_Purchase_Type.PT_Local, ClsTransaction.FromTransaction.Nt_None, False, "")
            ' CmbCustTitle is cleared through Text here, not SelectedIndex, so a typed title is
            ' wiped as well.
            For Each Txt As Control In New Control() {TxtCustCode, TxtCustId, TxtCustName, TxtCustMobile, TxtCustPhoneRes, TxtCustAddr1, TxtCustAddr2, TxtCustAddr3, TxtCustPlace,
                                                     TxtCustCity, TxtCustPin, TxtCustRemark, TxtCustTin, TxtCustCreditLimit, TxtCustCreditDays, TxtCustEmail, TxtCustGstNo, TxtTcsPerc, TxtBondno, CmbCustTitle}
                Txt.Text = ""
            Next
            For Each Cmb As ComboBox In New ComboBox() {CmbCustGroups, CmbCustType, CmbCustAreaCode, CmbCustPriceLevel, Cmb_Custsales_Type, CmbCustDiscount, CmbState}
                ' An empty combo gets -1, because setting index 0 on an empty list would throw.
                Cmb.SelectedIndex = If(Cmb.Items.Count > 0, 0, -1)
            Next
            ' 1/1/1900 stands for no birth or marriage date. Bond dates start at today.
            DtpDOB.Value = #1/1/1900# : DtpMD.Value = #1/1/1900# : DtpBondFrom.Value = Today : DtpBondTo.Value = Today
            ChkCustStatus.Checked = True
            For Each Chk As CheckBox In New CheckBox() {ChkCustAllowCredit, ChkCustAllowDelivery, ChkCustAllowLoyalty, ChkCustAllowDiscount, ChkCustAllowScheme}
                Chk.Checked = False
            Next
            Ts_Tab_General.PerformClick()
            ' Focus is asked for only when the name box can take it.
            If TxtCustName.Visible And TxtCustName.Enabled Then TxtCustName.Focus()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "ClearAll", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

End Class
