' Holds program-wide state as public module fields that any code can read or replace: version and
' update paths, a log writer, text-splitting delimiters, the shared connection and dataset,
' settings, the logged-in session, number formats, function keys, report choices, colour theme and
' role-rights views. The values given here are only starting defaults. There is no locking, so an
' assignment anywhere changes what every other caller sees. The fields are initialized the first
' time any member of the module is used.
Imports ZendeNo.Cls_ColorTheme
Module ModCommon_Variables
    Public Db_Version As String
    Public Db_Cloud_Version As String = String.Empty
    Public New_Version As String
    Public New_Updates_Path As String
    Public New_RelNotes_Path As String
    Public is_WebService_Call As Boolean = False
    Public Monitor_SW As IO.StreamWriter
    Public Monitor_FileName As String = "monitorlog.txt"
    Public RunTimeErrorMsg As String = "RunTimeErrMsg:"
    Public is_Monitor_Log As Boolean = False
    Public Monitor_Log As Boolean = False

    'SplitterString INTO DataTable
    Public rowSplitter As Char() = {vbCr, vbLf}
    ''' <summary>
    ''' With rowSplitter, text such as A&lt;tab&gt;B&lt;CR&gt;&lt;LF&gt;C&lt;tab&gt;D splits into
    ''' rows at CR or LF and into columns at tab. Because CR and LF split separately, each CRLF
    ''' break leaves an empty row between them unless empty entries are removed.
    ''' </summary>
    Public columnSplitter As Char() = {vbTab}
    ''' <summary>
    ''' These are two-character delimiters, so splitting by them needs the String.Split overload
    ''' that takes strings; passing them as characters would split at each brace or bracket on its
    ''' own.
    ''' </summary>
    Public Sub_rowSplitter As String = "{}"
    Public Sub_columnSplitter As String = "[]"
    Public Sql As String = ""
    Public Isit_Pos As Boolean = False 'Find the Bill screen is POS or normal
    Public Is_TouchPOS As Boolean = False 'Find the Bill screen is POS or normal
    Public Con As New ZendeNo.ClsConnection
    Public Con_DataSet As New DataSet
    Public ElvilinCon As New ZendeNo.ClsConnection
    Public Con_DataView As DataView

    Public Default_Exit_Screen As Integer = 2

    Public Offline_XML_Path As String
    Public Offline_Label As String = ""

    Public Search_Alias_Code_WildChar As String = ""
    Public Cfg_UPI_ID As String = ""
    Public Cfg_Service_Charge_Perc As Double = 0.0
    Public Cfg_Packing_Charge_Perc As Double = 0.0
    Public Cfg_Delivery_Charge_Perc As Double = 0.0
    Public Cfg_Search_IbarCode_Other_ZZ As Integer = 0
    Public Cfg_Batch_Basedon_MRP As Boolean = False
    ''' <summary>
    ''' An enum field set to the literal 0 takes whichever member has the value 0, or an unnamed
    ''' value if the enum defines none.
    ''' </summary>
    Public Cfg_Hide_Batch_Basedon As Mod_EnumTypes.Enum_Hide_Batch = 0
    Public Cfg_Varaint_Batch_Basedon As Mod_EnumTypes.Enum_Variant_Batch = 0
    Public Cfg_Centralized_Distributor As Boolean = False
    Public Cfg_Scan_Other_Location_Barcode As Integer = 0
    Public Cfg_Book_type As Integer = 0
    Public Cfg_WebService_Console_Till As String = ""
    Public Cfg_Vat_Format As Integer = 0
    Public Cfg_Cess_Others_Label As String = ""
    Public Cfg_State_code As Integer = 0
    Public Cfg_Check_FinYear_Wise As Boolean = False
    Public Cfg_Centralized_Loyalty As Boolean = False
    Public Cfg_Expiry_Checking As Integer = 0
    Public Cfg_Expiry_Days As Integer = 0
    Public Cfg_Profit_percentage_by_NetSales As Integer = 0
    Public Cfg_Commission_Slab As Integer = 0
    Public Cfg_Brand_Breakup As Integer = 0
    Public Cfg_ShortName As Integer = 0
    Public Cfg_Shipping_Address As Integer = 1
    Public Cfg_Central_collection As Integer = 0
    Public Cfg_CompFssai As String = ""
    Public Cfg_Report_Date As Integer = 0
    Public Cfg_Dist_Name_Display_Type As Integer = 0
    Public Cfg_Variance_Based_selling As Integer = 0
    Public Cfg_Stock_Without_TAg As Integer = 0
    Public Cfg_show_Short_Name As Integer = 0
    Public Cfg_Collection_Management As Integer = 0

    Public Variant_Type_Brand_Name As String = "Brand"
    Public Variant_Type_Style_Name As String = "Style"
    Public Variant_Type_Colour_Name As String = "Colour"
    Public Variant_Type_Size_Name As String = "Size"
    Public Variant_Type_Design_Name As String = "Design"
    Public Variant_Type_Gender_Name As String = "Gender"
    Public Variant_Type_Material_Name As String = "Material"

    ''' <summary>
    ''' The session fields have no initializer, so until they are assigned the strings are Nothing,
    ''' the numbers 0 and the flag False.
    ''' </summary>
    Public Login_Code As Long
    Public Login_Id As String
    Public Login_Name As String
    Public Login_Date As String
    Public Login_AdminRights As Boolean
    Public Login_Role As Integer
    Public Login_Comp As Integer
    Public Instal_Type As String
    Public MainForm_X As Long
    Public MainForm_Y As Long
    Public MainForm_Height As Long
    Public MainForm_Width As Long
    Public Server_DataSource As String

    ''' <summary>
    ''' Decimal_Place_Paise and Format_AmtWithPaise are variables and can change at runtime, while
    ''' the costing pair are constants. Keep the digits after the point in a format equal to its
    ''' decimal count: "#0.00" has 2 and "#0.0000" has 4.
    ''' </summary>
    Public Decimal_Place_Paise As Integer = 2
    Public Const Decimal_Place_Paise_Cost As Integer = 4

    'Format
    Public Const Format_AmtWithoutPaise As String = "#0"
    ''' <summary>
    ''' Custom numeric formats round away from zero at the midpoint, so with "#0" above, 12.5 shows
    ''' as "13".
    ''' </summary>
    Public Format_AmtWithPaise As String = "#0.00"
    ''' <summary>
    ''' A custom format groups digits by the current culture's group sizes, not by the comma
    ''' positions written here. So 12345678 shows as 1,23,45,678.00 under a culture that groups by 3
    ''' then 2, and as 12,345,678.00 under one that groups by 3. With no 0 before the point, 0.5
    ''' shows as ".50".
    ''' </summary>
    Public Const Format_AmtWithComma As String = "#,##,##,###.00"
    Public Const Format_AmtWithCosting As String = "#0.0000"
    Public Const Format_AmtWithPercentage As String = "#0.00"
    Public Format_ItemPrice As String = "#0"

    'Const
    Public Const SeperatorColumn As String = "!#%&"
    Public Const SeperatorRow As String = "@$^*"

    Public Currency_Symbol_Rs As String = "Rs."
    Public Currency_Symbol_Paise As String = "Paise"

    Public Const SGST_Perc As Double = 0.5

    Public Const Lock_Timeout_Req_Errmsg As String = "System resource is busy - Please try again later." & vbCrLf & "Transaction locked by another user. Press enter to continue ..."
    ''' <summary>
    ''' These messages carry HTML-like tags for font, size, colour and bold, so they need a display
    ''' that interprets those tags; a plain MsgBox would show the tags as literal text.
    ''' </summary>
    Public Const PartialTenderErrMsg As String = "<FONT=Verdana><SIZE=18><COLOR=Red>Bill cannot be saved</COLOR></SIZE></FONT>" & vbLf & vbLf & vbLf & "Tender collection amount should be <B>GREATER THAN</B> or <B>EQUAL TO</B> bill amount," & vbLf & "Please <B>clear the tender</B> or <B>complete the tender collections</B> to continue ..."
    Public Const WithoutKOTTenderErrMsg As String = "<FONT=Verdana><SIZE=18><COLOR=Red>Bill cannot be saved</COLOR></SIZE></FONT>" & vbLf & vbLf & vbLf & "Tender collection amount should not be <B>EMPTY</B>" & vbLf & "Please <B>collect the tender</B> to continue ..."

    'Function keys
    Public Const Func_Key_AddTicket_Name As String = "F2"
    Public Const Func_Key_Print_Name As String = "F7"
    Public Const Func_Key_Clear_Name As String = "F4"
    Public Const Func_Key_Settle_Name As String = "F10"
    Public Const Func_Key_Update_Name As String = "F6"
    Public Const Func_Key_Exit_Name As String = "F12"
    Public Const Func_Key_Tender_Cash_Name As String = "F8"
    Public Const Func_Key_Tender_CrCard_Name As String = "F9"
    ''' <summary>
    ''' Each Keys constant matches the name string with the same suffix above, such as Keys.F2 for
    ''' "F2". Change both together, or the displayed key names will not match the keys handled.
    ''' </summary>
    Public Const Func_Key_AddTicket As Keys = Keys.F2
    Public Const Func_Key_Print As Keys = Keys.F7
    Public Const Func_Key_Clear As Keys = Keys.F4
    Public Const Func_Key_Settle As Keys = Keys.F10
    Public Const Func_Key_Update As Keys = Keys.F6
    Public Const Func_Key_Exit As Keys = Keys.F12
    Public Const Func_Key_Tender_Cash As Keys = Keys.F8
    Public Const Func_Key_Tender_CrCard As Keys = Keys.F9

    'Reports
    Public Enum Rep_Stock_Display_By
        Product_Summary = 1
        Batch_Summary = 2
    End Enum
    ''' <summary>
    ''' This field is left uninitialized, so it holds 0 until assigned, and 0 is none of the enum's
    ''' members because they start at 1. The same holds for Cfg_Stock_Value_By.
    ''' </summary>
    Public Cfg_Stock_Display_By As Rep_Stock_Display_By

    Public Enum Rep_Stock_Value_By
        Cost_without_Tax = 1
        Cost_with_Tax = 2
        LatestCost_without_Tax = 3
        LatestCost_with_Tax = 4
        LatestMRP = 5
        LatestSelling = 6
    End Enum
    Public Cfg_Stock_Value_By As Rep_Stock_Value_By

    ''' <summary>
    ''' In a VB.NET declaration list every name takes the type written at the end. So UserColourCode
    ''' is a String, and each colour field below is a Color that starts as Color.Empty.
    ''' </summary>
    Public UserColourCode, UserColourImage As String
    Public UserColourBackColor, UserColourCommandBackColor, UserColourTextBackColor As Color
    Public UserColourTextForeColor, UserColourTextFocusBackColor, UserColourTextFocusForeColor As Color
    Public UserColourCheckBoxBackColor, UserColourCheckBoxForeColor As Color
    Public UserColourOptionButtonBackColor, UserColourOptionButtonForeColor, UserColourListViewBackColor, UserColourListViewForeColor As Color
    Public UserColourLabelBackColor, UserColourLabelForeColor, UserColourBoldBackColor, UserColourBoldForeColor As Color
    Public UserColourListBackColor, UserColourListForeColor As Color
    Public UserColourGridBackColor, UserColourGridBackGroundColor, UserColourGridBackSelectColor, UserColourGridBackFixedColor As Color
    Public UserColourGridForeColor, UserColourGridForeSelectColor, UserColourGridForeFixedColor As Color
    Public UserColourGridLineColor, UserColourGridLineFixedColor, UserColourGridAlternateRow1Color, UserColourGridAlternateRow2Color As Color
    Public UserColourGridInvBackFixedColor, UserColourGridInvForeFixedColor As Color
    Public UserColourStatusBarBackColor, UserColourStatusBarForeColor As Color

    Public Def_MyColour As Color_Theme = 0
    ''' <summary>
    ''' Color_Theme is set from Def_MyColour once, at initialization. An enum value is copied, so
    ''' later changes to Def_MyColour do not update it.
    ''' </summary>
    Public Color_Theme As Color_Theme = Def_MyColour

    Public Confirm_yesno As MsgBoxResult

    'Role Rights
    Public Role_Rights_Dv, Menu_Rights_Dv As DataView
End Module
