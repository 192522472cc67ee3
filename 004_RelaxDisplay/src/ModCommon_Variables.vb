Imports System.IO
Imports ZendeNo

Module ModCommon_Variables
    '-------------------------------------------------------------------------------------------------------------
    '~ * Variables 
    '-------------------------------------------------------------------------------------------------------------

    ' Display Login User Code
    Public Login_Code As Long

    ' Display Login User Id
    Public Login_Id As String

    ' Display Login User Name
    Public Login_Name As String

    ' Login Date'
    Public Login_Date As String

    ' Login Admin Rights
    Public Login_AdminRights As Boolean

    ' Login Role
    Public Login_Role As Integer

    ' Login Company
    Public Login_Comp As Integer

    ' Installation Type
    Public Instal_Type As String

    '  Server SqlServer or ServerName & DataSource
    Public Server_DataSource As String

    ' Store the Database Version
    Public Db_Version As String

    ' Store New Version Number
    Public New_Version As String

    ' New Version updates path 
    Public New_Updates_Path As String

    ' New Version Release note path 
    Public New_RelNotes_Path As String

    ' MONITOR FILENAME
    Public Monitor_FileName As String = "monitorlog.txt"

    ' Web Service Reference Error Msg With Stack Trace 
    Public RunTimeErrorMsg As String = "RunTimeErrMsg:"

    'WEB SERVICE SETTING - Is request from Web Service;
    Public is_WebService_Call As Boolean = False
    'WEB SERVICE SETTING - Monitor log switch is on;
    Public is_Monitor_Log As Boolean = False
    ''' <summary>
    ''' This writer and the Monitor_Log flag are separate from is_Monitor_Log. The message routines
    ''' check only is_Monitor_Log.
    ''' </summary>
    Public Monitor_SW As StreamWriter   ' WEB SERVICE LOG WRITE
    Public Monitor_Log As Boolean = False        ' WEB SERVICE LOG WRITE

    '-------------------------------------------------------------------------------------------------------------
    '~ * Save FormCoordinate 
    '-------------------------------------------------------------------------------------------------------------
    Public MainForm_X As Long
    Public MainForm_Y As Long
    Public MainForm_Height As Long
    Public MainForm_Width As Long

    '-------------------------------------------------------------------------------------------------------------
    '~ * Variables - Declaration
    '-------------------------------------------------------------------------------------------------------------

    ' Row Split character
    Public rowSplitter() As Char = New Char() {ControlChars.Cr, ControlChars.Lf}

    ' column Split character
    Public columnSplitter() As Char = New Char() {ControlChars.Tab}

    ''' <summary>
    ''' These are two-character strings, so they must be split with a string separator, not the
    ''' Char-array overloads used with rowSplitter and columnSplitter.
    ''' </summary>
    Public Sub_rowSplitter As String = "{}"
    Public Sub_columnSplitter As String = "[]"

    Public Search_Alias_Code_WildChar As String = ""

    ' Web Service Configuration 
    Public Cfg_Service_Charge_Perc As Double = 0
    ''' <summary>
    ''' Configuration values start at zero or False and stay that way until the web-service
    ''' configuration is loaded.
    ''' </summary>
    Public Cfg_Delivery_Charge_Perc As Double = 0
    Public Cfg_Search_IbarCode_Other_ZZ As Integer = 0
    ''' <summary>
    ''' When this is passed to Get_FinYear, False gives an exact-date condition instead of a
    ''' financial-year range.
    ''' </summary>
    Public Cfg_Check_FinYear_Wise As Boolean = False
    Public Cfg_Batch_Basedon_MRP As Boolean = False
    ''' <summary>
    ''' By default, batches are hidden on the Zero_Stock basis.
    ''' </summary>
    Public Cfg_Hide_Batch_Basedon As Mod_EnumTypes.Enum_Hide_Batch = Mod_EnumTypes.Enum_Hide_Batch.Zero_Stock
    Public Cfg_Scan_Other_Location_Barcode As Integer = 0
    Public Cfg_Book_type As Integer = 0
    Public Cfg_WebService_Console_Till As String = ""
    Public Cfg_Vat_Format As Integer = 0
    Public Cfg_Cess_Others_Label As String = ""
    '----------------------
    ' Statecode
    Public Cfg_State_code As Integer = 0
    '-------------------------------------------------------------------------------------------------------------
    '~ * Variables - Public
    '-------------------------------------------------------------------------------------------------------------

    ' Contains the sql
    Public Sql As String = ""

    ' Contains the Is it POS InstallationType
    Public Isit_Pos As Boolean = False

    Public Is_TouchPOS As Boolean = False


    '-------------------------------------------------------------------------------------------------------------
    '~ * DB variables 
    '-------------------------------------------------------------------------------------------------------------
    ' Avoid instantiating connection class- Use this public Connection variable from all classes or forms in application
    Public Con As New ClsConnection

    ' Create a new dataset to store
    Public Con_DataSet As New DataSet

    ' Create a new dataView to store retrieveed information from database 
    Public Con_DataView As DataView

    ' Define a path constant for XML
    Public Offline_XML_Path As String

    '-------------------------------------------------------------------------------------------------------------
    '~ * ColorCode variables 
    '-------------------------------------------------------------------------------------------------------------
    Public UserColourCode, UserColourImage As String

    ''' <summary>
    ''' Colour fields start as Color.Empty until a theme assigns them.
    ''' </summary>
    Public UserColourBackColor, UserColourCommandBackColor, UserColourTextBackColor, UserColourTextForeColor As Color
    Public UserColourTextFocusBackColor, UserColourTextFocusForeColor As Color
    Public UserColourCheckBoxBackColor, UserColourCheckBoxForeColor As Color
    Public UserColourOptionButtonBackColor, UserColourOptionButtonForeColor As Color

    Public UserColourListViewBackColor, UserColourListViewForeColor As Color
    Public UserColourLabelBackColor, UserColourLabelForeColor As Color
    Public UserColourBoldBackColor, UserColourBoldForeColor As Color
    Public UserColourListBackColor, UserColourListForeColor As Color

    Public UserColourGridBackColor As Color
    Public UserColourGridBackGroundColor As Color
    Public UserColourGridBackFixedColor As Color
    Public UserColourGridBackSelectColor As Color
    Public UserColourGridForeColor As Color
    Public UserColourGridForeFixedColor As Color
    Public UserColourGridForeSelectColor As Color
    Public UserColourGridLineColor As Color
    Public UserColourGridLineFixedColor As Color
    Public UserColourGridAlternateRow1Color As Color
    Public UserColourGridAlternateRow2Color As Color
    Public UserColourGridInvBackFixedColor As Color
    Public UserColourGridInvForeFixedColor As Color

    Public UserColourStatusBarBackColor As Color
    Public UserColourStatusBarForeColor As Color

    Public Def_MyColour As Cls_ColorTheme.Color_Theme = Cls_ColorTheme.Color_Theme.BLACK_BLUE
    ''' <summary>
    ''' The theme is copied from Def_MyColour once, at module initialisation. Later changes to
    ''' Def_MyColour do not affect Color_Theme.
    ''' </summary>
    Public Color_Theme As Cls_ColorTheme.Color_Theme = Def_MyColour

    ' Public variables to show confirmation prompt
    Public Confirm_yesno As MsgBoxResult

    '-------------------------------------------------------------------------------------------------------------
    '~ * TOCK ERP - User Rights Validation variables 
    '-------------------------------------------------------------------------------------------------------------

    ' User rights veiw to store rights information from Role_Rights table
    Public Role_Rights_Dv As DataView

    ' Menu Rights view to store Menu Rights 
    Public Menu_Rights_Dv As DataView

    ' merchant
    Public Variant_Type_Brand_Name As String = "Brand"
    ''' <summary>
    ''' Variant captions are variables, not constants, so they can be renamed at run time without
    ''' recompiling.
    ''' </summary>
    Public Variant_Type_Style_Name As String = "Style"
    Public Variant_Type_Colour_Name As String = "Colour"
    Public Variant_Type_Size_Name As String = "Size"

    ' Other
    Public Variant_Type_Design_Name As String = "Design"
    Public Variant_Type_Gender_Name As String = "Gender"
    Public Variant_Type_Material_Name As String = "Material"


    '-------------------------------------------------------------------------------------------------------------
    '~* TOCK ERP - General Declaration Section
    '-------------------------------------------------------------------------------------------------------------

    ' Decimal places for general purpose
    Public Const Decimal_Place_Paise As Integer = 2
    ''' <summary>
    ''' Costs use four decimals to match Format_AmtWithCosting "#0.0000". Amounts use two to match
    ''' "#0.00".
    ''' </summary>
    Public Const Decimal_Place_Paise_Cost As Integer = 4
    ''' <summary>
    ''' The currency captions are variables, so they can be replaced at run time.
    ''' </summary>
    Public Currency_Symbol_Rs As String = "Rs."
    Public Currency_Symbol_Paise As String = "Paise"

    ''' <summary>
    ''' "#0" rounds away the paise, so 12.60 formats as "13".
    ''' </summary>
    Public Const Format_AmtWithoutPaise As String = "#0"
    Public Const Format_AmtWithPaise As String = "#0.00"
    Public Const Format_AmtWithComma As String = "#,##,##,###.00"
    Public Const Format_AmtWithCosting As String = "#0.0000"
    Public Const Format_AmtWithPercentage As String = "#0.00"
    ''' <summary>
    ''' Item prices default to whole rupees. Assigning Format_AmtWithPaise here switches every user
    ''' of this variable to two decimals.
    ''' </summary>
    Public Format_ItemPrice As String = Format_AmtWithoutPaise


    ''' <summary>
    ''' The column and row separators are four characters long and share no character, so either one
    ''' can be split first without affecting the other.
    ''' </summary>
    Public Const SeperatorColumn As String = "!#%&"
    Public Const SeperatorRow As String = "@$^*"

    Public Const SGST_Perc As Double = 0.5


    ' DEFAULT EXIT SCREEN
    Public Default_Exit_Screen As Integer = 2

    ' LOCK TIME OUT ERROR MSG
    Public Const Lock_Timeout_Req_Errmsg As String = "System resource is busy - Please try again later." & vbNewLine & "Transaction locked by another user. Press enter to continue ..."

    'Table Management Warning Msg
    Public Const PartialTenderErrMsg As String = "<FONT=Verdana><SIZE=18><COLOR=Red>Bill cannot be saved</COLOR></SIZE></FONT>" + vbLf + vbLf + vbLf + "Tender collection amount should be <B>GREATER THAN</B> or <B>EQUAL TO</B> bill amount," + vbLf + "Please <B>clear the tender</B> or <B>complete the tender collections</B> to continue ..."

    ''' <summary>
    ''' Lines here are separated by vbLf alone, unlike the vbNewLine in Lock_Timeout_Req_Errmsg.
    ''' </summary>
    Public Const WithoutKOTTenderErrMsg As String = "<FONT=Verdana><SIZE=18><COLOR=Red>Bill cannot be saved</COLOR></SIZE></FONT>" + vbLf + vbLf + vbLf + "Tender collection amount should not be <B>EMPTY</B>" + vbLf + "Please <B>collect the tender</B> to continue ..."

    ' General - Point of Sale Function key declaration
    Public Const Func_Key_AddTicket_Name As String = "F2"
    ''' <summary>
    ''' These captions must name the same keys as the Keys constants below. Change a pair together
    ''' or the on-screen hint will not match the key.
    ''' </summary>
    Public Const Func_Key_Print_Name As String = "F7"
    Public Const Func_Key_Clear_Name As String = "F4" ' 26-aug-2011
    Public Const Func_Key_Settle_Name As String = "F10"
    Public Const Func_Key_Update_Name As String = "F6"
    Public Const Func_Key_Exit_Name As String = "F12"

    Public Const Func_Key_Tender_Cash_Name As String = "F8"
    Public Const Func_Key_Tender_CrCard_Name As String = "F9"

    ''' <summary>
    ''' Each Keys constant must stay in step with its *_Name caption above.
    ''' </summary>
    Public Const Func_Key_AddTicket As System.Windows.Forms.Keys = System.Windows.Forms.Keys.F2
    Public Const Func_Key_Print As System.Windows.Forms.Keys = System.Windows.Forms.Keys.F7
    Public Const Func_Key_Clear As System.Windows.Forms.Keys = System.Windows.Forms.Keys.F4 ' 26-aug-2011
    Public Const Func_Key_Settle As System.Windows.Forms.Keys = System.Windows.Forms.Keys.F10
    Public Const Func_Key_Update As System.Windows.Forms.Keys = System.Windows.Forms.Keys.F6
    Public Const Func_Key_Exit As System.Windows.Forms.Keys = System.Windows.Forms.Keys.F12
    Public Const Func_Key_Tender_Cash As System.Windows.Forms.Keys = System.Windows.Forms.Keys.F8
    Public Const Func_Key_Tender_CrCard As System.Windows.Forms.Keys = System.Windows.Forms.Keys.F9


End Module
